/*
 * Stand-in for the four calls of the Windows User32.dll that 009_obleTecWTR's balloon tip
 * (xpBalloonTip) declares, for Mono on Linux (Mono finds libUser32.so beside the .exe for
 * "User32"). Mono's windows are not Win32 windows and there is no tooltip control here, so the
 * answers are plain: a window has no client area to measure, nothing moves, and a message to
 * the tooltip window is not handled (0). No balloon is drawn.
 */
typedef struct { int left, top, right, bottom; } RECT;

int SetWindowPos(void *hwnd, void *after, int x, int y, int cx, int cy, unsigned int flags)
{
    (void)hwnd; (void)after; (void)x; (void)y; (void)cx; (void)cy; (void)flags;
    return 1;
}

int GetClientRect(void *hwnd, RECT *rect)
{
    (void)hwnd;
    if (!rect) return 0;
    rect->left = rect->top = rect->right = rect->bottom = 0;
    return 1;
}

/* The point is in client coordinates of a window whose place on the screen is not known here:
   it is left as it is. */
int ClientToScreen(void *hwnd, RECT *point)
{
    (void)hwnd;
    return point != 0;
}

long SendMessage(void *hwnd, unsigned int msg, long wparam, void *lparam)
{
    (void)hwnd; (void)msg; (void)wparam; (void)lparam;
    return 0;
}
