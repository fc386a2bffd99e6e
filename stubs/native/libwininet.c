/* Stand-in for wininet.dll's InternetGetConnectedState, which 002_ASI calls for its status bar and its
 * network connections page. The connection is the LAN (flag 2) when a network interface other than
 * the loopback is up; otherwise there is no connection (flags 0, FALSE). There is no modem, proxy or
 * RAS here. */
#include <ifaddrs.h>
#include <net/if.h>

int InternetGetConnectedState(unsigned int *lpdwFlags, unsigned int dwReserved)
{
    struct ifaddrs *list, *a;
    int up = 0;
    (void)dwReserved;
    if (getifaddrs(&list) == 0) {
        for (a = list; a; a = a->ifa_next)
            if ((a->ifa_flags & IFF_UP) && !(a->ifa_flags & IFF_LOOPBACK))
                up = 1;
        freeifaddrs(list);
    }
    if (lpdwFlags)
        *lpdwFlags = up ? 2 : 0;
    return up;
}
