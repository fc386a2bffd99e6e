Imports System.Runtime.InteropServices

''' <summary>
''' Wraps one native tooltips_class32 window in tracking mode, with a single tool whose stem
''' points at the parent control. The native window exists only between Show and Hide. Most
''' properties are read when Show builds it, so changes reach the screen on the next Show.
''' </summary>
Public Class xpBalloonTip
    Implements IDisposable

#Region "Events"
    Public Event tipShow(ByVal iParent As Control)
    Public Event tipPop(ByVal iParent As Control)
    Public Event tipLinkClick(ByVal iParent As Control)
#End Region

#Region "Enumerations"
    Public Enum BalloonAlignment
        TopLeft
        TopMiddle
        TopRight

        LeftMiddle
        RightMiddle

        BottomLeft
        BottomMiddle
        BottomRight
    End Enum

    Public Enum BalloonPosition
        Absolute
        Track
    End Enum

    ''' <summary>
    ''' Keep this order: the values 0 to 3 are passed as the icon argument of TTM_SETTITLE,
    ''' where 0 is no icon, 1 info, 2 warning and 3 error.
    ''' </summary>
    Public Enum TooltipIcon
        None
        Info
        Warning
        [Error]
    End Enum
#End Region

#Region "Windows Declarations"

    'Window class name for tooltips
    Private Const TOOLTIPS_CLASS As String = "tooltips_class32"
    Private Const WS_POPUP As Integer = &H80000000I
    ''' <summary>
    ''' The S suffix makes this a Short; it widens to 1024 when added below.
    ''' </summary>
    Private Const WM_USER As Integer = &H400S

    'Place on top of all other topmost windows
    ReadOnly HWND_TOPMOST As New System.IntPtr(-1)

    'Define SetWindowPos flags
    Private Const SWP_NOSIZE As Integer = &H1
    Private Const SWP_NOMOVE As Integer = &H2
    Private Const SWP_NOACTIVATE As Integer = &H10
    Private Const SWP_NOZORDER As Integer = &H4

    'Define tooltip style constants
    Private Const TTS_ALWAYSTIP As Integer = &H1
    Private Const TTS_NOPREFIX As Integer = &H2
    Private Const TTS_BALLOON As Integer = &H40
    Private Const TTS_CLOSE As Integer = &H80

    'Define tooltip messages
    Private Const TTM_TRACKPOSITION As Integer = WM_USER + 18
    Private Const TTM_SETMAXTIPWIDTH As Integer = WM_USER + 24
    Private Const TTM_TRACKACTIVATE As Integer = WM_USER + 17
    Private Const TTM_ADDTOOL As Integer = WM_USER + 50
    Private Const TTM_SETTITLE As Integer = WM_USER + 33
    Private Const TTM_SETTIPBKCOLOR As Integer = WM_USER + 19
    Private Const TTM_SETTIPTEXTCOLOR As Integer = WM_USER + 20
    Private Const TTM_RELAYEVENT As Integer = WM_USER + 7

    'Define Tooltip flags
    Private Const TTF_IDISHWND As Integer = &H1
    Private Const TTF_SUBCLASS As Integer = &H10
    Private Const TTF_TRACK As Integer = &H20
    Private Const TTF_ABSOLUTE As Integer = &H80
    Private Const TTF_TRANSPARENT As Integer = &H100
    Private Const TTF_CENTERTIP As Integer = &H2
    Private Const TTF_PARSELINKS As Integer = &H1000

#End Region

#Region "Windows API"

    <DllImport("User32", SetLastError:=True)> _
    Private Shared Function SetWindowPos(ByVal hWnd As System.IntPtr, ByVal hWndInsertAfter As System.IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Integer
    End Function

    <DllImport("User32", SetLastError:=True)> _
    Private Shared Function GetClientRect(ByVal hWnd As System.IntPtr, ByRef lpRect As RECT) As Integer
    End Function

    <DllImport("User32", SetLastError:=True)> _
    Private Shared Function ClientToScreen(ByVal hWnd As System.IntPtr, ByRef lpRect As RECT) As Integer
    End Function

    <DllImport("User32", SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As System.IntPtr) As Integer
    End Function
#End Region

#Region "API Structures"
    Private Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    ''' <summary>
    ''' Field order and sizes follow the native TOOLINFO layout. cbSize is taken from
    ''' Marshal.SizeOf so the control can tell which layout it received.
    ''' </summary>
    Private Structure TOOLINFO
        Public cbSize As Integer
        Public uFlags As Integer

        Public hwnd As System.IntPtr
        Public uId As System.IntPtr

        Public rect As RECT
        Public hinst As IntPtr

        <MarshalAs(UnmanagedType.LPTStr)> Public lpszText As String
        Public lParam As UInteger
    End Structure
#End Region

#Region "Object Members"
    Private WithEvents cTPMParentMessages As toolTipParentMessages
    Private cNWwTipMessages As NativeWindow

    Private cCtlParent As Control

    Private cTIoInfo As TOOLINFO

    ''' <summary>
    ''' Sent as the maximum tip width in pixels when the tool is created; longer lines wrap.
    ''' </summary>
    Private cIntMaxWith As Integer
    Private cStrText As String
    Private cStrTitle As String

    Private cTTIIcon As TooltipIcon
    Private cBAtAlignment As BalloonAlignment

    Private cBlnAbsPos As Boolean
    Private cBlnCentreStem As Boolean
    Private cBlnParseLinks As Boolean
    Private cBlnCloseOnLinkClick As Boolean

    Private cClrBackColour As Color
    Private cClrTextColour As Color

    Private cObjTag As Object

    Private cBlnAutoPop As Boolean
    Private WithEvents cTimAutoPop As System.Timers.Timer

    Private disposed As Boolean
#End Region

#Region "Properties"
    Public Property title() As String
        Get
            Return cStrTitle
        End Get
        Set(ByVal Value As String)
            cStrTitle = Value
        End Set
    End Property
    Public Property titleIcon() As TooltipIcon
        Get
            Return cTTIIcon
        End Get
        Set(ByVal Value As TooltipIcon)
            cTTIIcon = Value
        End Set
    End Property
    Public Property text() As String
        Get
            Return cStrText
        End Get
        Set(ByVal Value As String)
            cStrText = Value
        End Set
    End Property
    Public Property parent() As Control
        Get
            Return cCtlParent
        End Get
        Set(ByVal Value As Control)
            cCtlParent = Value
        End Set
    End Property

    Public Property align() As BalloonAlignment
        Get
            Return cBAtAlignment
        End Get
        Set(ByVal Value As BalloonAlignment)
            cBAtAlignment = Value
        End Set
    End Property
    Public Property useAbsolutePositioning() As Boolean
        Get
            Return cBlnAbsPos
        End Get
        Set(ByVal Value As Boolean)
            cBlnAbsPos = Value
        End Set
    End Property
    Public Property centerStem() As Boolean
        Get
            Return cBlnCentreStem
        End Get
        Set(ByVal Value As Boolean)
            cBlnCentreStem = Value
        End Set
    End Property
    Public Property parseLinks() As Boolean
        Get
            Return cBlnParseLinks
        End Get
        Set(ByVal Value As Boolean)
            cBlnParseLinks = Value
        End Set
    End Property
    Public Property closeOnLinkClick() As Boolean
        Get
            Return cBlnCloseOnLinkClick
        End Get
        Set(ByVal Value As Boolean)
            cBlnCloseOnLinkClick = Value
        End Set
    End Property
    Public Property backColour() As Color
        Get
            Return cClrBackColour
        End Get
        Set(ByVal Value As Color)

            cClrBackColour = Value

            ' The native window may not exist yet. display sends both colours again on every
            ' show, so a value set before Show still applies.
            setToolTipBackColor()

        End Set
    End Property
    Public Property textColour() As Color
        Get
            Return cClrTextColour
        End Get
        Set(ByVal Value As Color)

            cClrTextColour = Value

            setToolTipTextColor()
        End Set
    End Property
    Public Property tag() As Object
        Get
            Return cObjTag
        End Get
        Set(ByVal Value As Object)
            cObjTag = Value
        End Set
    End Property
    Public Property autoPop() As Boolean
        Get
            Return cBlnAutoPop
        End Get
        Set(ByVal Value As Boolean)
            cBlnAutoPop = Value
        End Set
    End Property
    ''' <summary>
    ''' Milliseconds. System.Timers.Timer rejects zero or negative intervals with an
    ''' ArgumentException.
    ''' </summary>
    Public Property autoPopInterval() As Double
        Get
            Return cTimAutoPop.Interval
        End Get
        Set(ByVal Value As Double)
            cTimAutoPop.Interval() = Value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub New(ByVal iParent As Control)
        cCtlParent = iParent
        cNWwTipMessages = New NativeWindow
        cTPMParentMessages = New toolTipParentMessages(iParent)
        cTimAutoPop = New System.Timers.Timer(5000)
        cTimAutoPop.SynchronizingObject = iParent
        cIntMaxWith = 250
        cClrBackColour = SystemColors.Info
        cClrTextColour = SystemColors.InfoText
    End Sub
    ''' <summary>
    ''' Disposing only hides the tip, which also destroys the native tooltip window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Must run after createMsgTool, because uId is the tooltip window's own handle and that
    ''' handle exists only once the window is created.
    ''' </summary>
    Private Sub setupToolInfo()

        ' Create the necessary data structure for the current tooltip
        cTIoInfo = New TOOLINFO

        cTIoInfo.cbSize = Marshal.SizeOf(cTIoInfo)
        ' TTF_TRACK lets TTM_TRACKPOSITION and TTM_TRACKACTIVATE place and show the tip by
        ' hand. TTF_IDISHWND marks uId as a window handle rather than an application-defined
        ' ID.
        cTIoInfo.uFlags = TTF_IDISHWND Or TTF_SUBCLASS Or TTF_TRACK

        If cBlnParseLinks = True Then
            ' Lets the control turn <a> tags in the text into clickable links.
            cTIoInfo.uFlags = cTIoInfo.uFlags Or TTF_PARSELINKS
        End If

        If cBlnAbsPos Then
            ' With TTF_ABSOLUTE the tip is placed at exactly the coordinates sent by
            ' TTM_TRACKPOSITION.
            cTIoInfo.uFlags = (cTIoInfo.uFlags Or TTF_ABSOLUTE)
        End If

        If cBlnCentreStem Then
            cTIoInfo.uFlags = (cTIoInfo.uFlags Or TTF_CENTERTIP)
        End If

        cTIoInfo.uId = cNWwTipMessages.Handle
        cTIoInfo.lpszText = cStrText
        ' Reading Control.Handle creates the control's window if it has none yet.
        cTIoInfo.hwnd = cCtlParent.Handle

    End Sub
    Private Sub createMsgTool()

        Dim cpParams As New CreateParams()

        ' Create the window class and associate settings
        With cpParams
            .ClassName = TOOLTIPS_CLASS
            .Caption = String.Empty
            .Style = (WS_POPUP Or TTS_NOPREFIX Or TTS_ALWAYSTIP Or _
                                    TTS_BALLOON Or TTS_CLOSE)
        End With

        ' Generate a handle to this window. The 
        ' handle windows class is specified by the 
        ' "tooltips_class32" string.  For more info
        ' refer to: http://msdn.microsoft.com/library/en-us/commctl/userex_19g3.asp
        ' Snippet reads:
        ' "When creating the tooltip window, ensure that you specify the 
        ' TOOLTIPS_CLASS for the window class, as shown in the following code example. 
        ' The TOOLTIPS_CLASS is the class name for a tooltip 
        ' control defined by the common controls. You must always use TOOLTIPS_CLASS 
        ' instead of TOOLTIPS_CLASS32 to ensure correct operation across multiple platforms."
        cNWwTipMessages.CreateHandle(cpParams)

    End Sub
    ''' <summary>
    ''' Order matters. The window is created before the tool info that names its handle. The
    ''' rectangle is converted to screen space before positioning. The unmanaged blocks are
    ''' freed only after the last message that reads them.
    ''' </summary>
    Private Sub createTool()

        Dim iLngOrigPointer As IntPtr

        Dim pTooltipInfo As System.IntPtr
        Dim iLngParentHandle As System.IntPtr

        'Get the parent's handle
        iLngParentHandle = cCtlParent.Handle

        'If the parent's handle is 0 
        'the tooltip won't be shown.
        If iLngParentHandle.Equals(IntPtr.Zero) Then
            Throw New Exception("The parent handle has not been set.")
        End If

        createMsgTool()
        setupToolInfo()

        ' Get the dimensions of the parent.
        GetClientRect(cCtlParent.Handle, cTIoInfo.rect)

        ' ClientToScreen converts a single point, so only left and top become screen
        ' coordinates. GetClientRect always returns 0 for those, which leaves right and bottom
        ' as the client width and height. setBalloonPosition relies on this.
        ClientToScreen(cCtlParent.Handle, cTIoInfo.rect)

        ' Set the tooltip window's posistion.
        SetWindowPos(cNWwTipMessages.Handle, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE Or SWP_NOACTIVATE)

        pTooltipInfo = Marshal.AllocHGlobal(Marshal.SizeOf(cTIoInfo))
        Marshal.StructureToPtr(cTIoInfo, pTooltipInfo, False)

        'Add the tooltip to the message pump
        SendMessage(cNWwTipMessages.Handle, TTM_ADDTOOL, 0, pTooltipInfo)

        'store the tooltip in the class object
        cTIoInfo = Marshal.PtrToStructure(pTooltipInfo, GetType(TOOLINFO))

        ' Set the max width of the tooltip.
        SendMessage(cNWwTipMessages.Handle, TTM_SETMAXTIPWIDTH, 0, New IntPtr(cIntMaxWith))

        ' StringToHGlobalAuto returns IntPtr.Zero for a Nothing title. The block is freed at
        ' the end of this method, after SendMessage has returned from TTM_SETTITLE.
        iLngOrigPointer = Marshal.StringToHGlobalAuto(cStrTitle)

        ' Set the Title of the tooltip
        SendMessage(cNWwTipMessages.Handle, TTM_SETTITLE, cTTIIcon, iLngOrigPointer)

        ' Set the alignment
        setBalloonPosition(cTIoInfo.rect)

        ' Free the allocated memory for the tooltip.
        Marshal.FreeHGlobal(pTooltipInfo)
        Marshal.FreeHGlobal(iLngOrigPointer)

    End Sub
    ''' <summary>
    ''' rect holds the screen origin in left and top and the size in right and bottom. For a
    ''' control at 100,40 sized 200 by 30, TopMiddle gives X = 100 + 200 / 2 = 200 and Y = 40,
    ''' and BottomRight gives 300, 70.
    ''' </summary>
    Private Sub setBalloonPosition(ByVal rect As RECT)

        Dim iLngCoord As Integer
        Dim iIntTipX As Integer
        Dim iIntTipY As Integer

        ' There is no Case Else, so a value outside BalloonAlignment leaves X and Y at 0.
        Select Case cBAtAlignment
            Case BalloonAlignment.TopLeft
                iIntTipX = rect.left
                iIntTipY = rect.top

            Case BalloonAlignment.TopMiddle
                ' The division yields a Double, and CInt rounds halves to even. An odd width
                ' of 201 gives 100 + 100.5 = 200.5, so X = 200.
                iIntTipX = CInt(rect.left + rect.right / 2)
                iIntTipY = rect.top

            Case BalloonAlignment.TopRight
                iIntTipX = rect.left + rect.right
                iIntTipY = rect.top

            Case BalloonAlignment.LeftMiddle
                iIntTipX = rect.left
                iIntTipY = CInt(rect.top + rect.bottom / 2)

            Case BalloonAlignment.RightMiddle
                iIntTipX = rect.left + rect.right
                iIntTipY = CInt(rect.top + rect.bottom / 2)

            Case BalloonAlignment.BottomLeft
                iIntTipX = rect.left
                iIntTipY = rect.top + rect.bottom

            Case BalloonAlignment.BottomMiddle
                iIntTipX = CInt(rect.left + rect.right / 2)
                iIntTipY = rect.top + rect.bottom

            Case BalloonAlignment.BottomRight
                iIntTipX = rect.left + rect.right
                iIntTipY = rect.top + rect.bottom

        End Select

        ' Make the coordinate to pass in to the function.
        iLngCoord = CInt(makeLong(iIntTipX, iIntTipY))
        SendMessage(cNWwTipMessages.Handle, TTM_TRACKPOSITION, 0, New IntPtr(iLngCoord))

    End Sub
    Private Sub setToolTipBackColor()
        ' Set the background color of the balloon. Note the
        ' conversions are required to be compatible with Win API
        ' color value. RGB is the default in .NET
        Dim iIntColour As Integer = System.Drawing.ColorTranslator.ToWin32(backColour)

        ' ToWin32 yields a COLORREF with red in the low byte and drops alpha. Color.Red
        ' becomes 255 and Color.Blue becomes 16711680.
        SendMessage(cNWwTipMessages.Handle, TTM_SETTIPBKCOLOR, iIntColour, System.IntPtr.Zero)
    End Sub
    Private Sub setToolTipTextColor()
        ' Set the text color of the balloon. Note the
        ' conversions are required to be compatible with Win API
        ' color value. RGB is the default in .NET
        Dim iIntColour As Integer = System.Drawing.ColorTranslator.ToWin32(textColour)

        SendMessage(cNWwTipMessages.Handle, TTM_SETTIPTEXTCOLOR, iIntColour, System.IntPtr.Zero)
    End Sub
    ''' <summary>
    ''' Each call marshals a fresh copy of cTIoInfo and frees it once SendMessage returns. iShow
    ''' is -1 from Show and 0 from Hide.
    ''' </summary>
    Private Sub display(ByVal iShow As Integer)

        Dim iLngInfo As IntPtr

        ' Alloc memory for the tooltip structure.
        iLngInfo = Marshal.AllocHGlobal(Marshal.SizeOf(cTIoInfo))

        ' Convert the structure to a pointer.
        Marshal.StructureToPtr(cTIoInfo, iLngInfo, False)

        setToolTipBackColor()
        setToolTipTextColor()

        ' Send the ShowTooltip message, using the info
        ' pointer. nonzero to show, zero to hide
        SendMessage(cNWwTipMessages.Handle, TTM_TRACKACTIVATE, iShow, iLngInfo)

        ' Free the allocated memory block
        Marshal.FreeHGlobal(iLngInfo)

    End Sub
    Private Function makeLong(ByVal iLow As Integer, ByVal iHigh As Integer) As Long

        ' loWord keeps both halves within -32768 to 32767, so 65536 * loWord(iHigh) stays
        ' inside Integer range. The low word is masked, so a negative X does not set the high bits.
        Return (loWord(iLow) And &HFFFF&) Or 65536 * loWord(iHigh)

    End Function
    ''' <summary>
    ''' Keeps the low 16 bits as a signed value. 70000 gives 4464, and 40000, with bit 15 set,
    ''' gives -25536.
    ''' </summary>
    Private Function loWord(ByVal iWord As Long) As Integer

        If iWord And &H8000& Then
            Return CInt(iWord Or &HFFFF0000)
        Else
            Return CInt((iWord And &HFFFF&))
        End If

    End Function

    Public Sub Hide()

        ' Stopped first so no further Elapsed is raised for a tip that is being hidden.
        cTimAutoPop.Stop()

        display(0)

        ' Lets go of the window, which stays hidden. Mono's WinForms cannot destroy a window that
        ' no control owns (DestroyHandle throws InvalidCastException there).
        ' NOTE: Also need this in the Form's dispose method
        cNWwTipMessages.ReleaseHandle()

    End Sub
    ''' <summary>
    ''' Hide runs first, so every Show destroys any previous native window and builds a new one
    ''' from the current text, title, icon, flags and alignment.
    ''' </summary>
    Public Sub Show()

        cTimAutoPop.Stop()

        Me.Hide()

        '	Creates a tooltip.
        createTool()

        display(-1)

        ' The timer starts only after the tip is visible, so the interval counts from display.
        If autoPop = True Then
            cTimAutoPop.Start()
        End If

    End Sub
#End Region

#Region "Event Handlers"
    Private Sub cTPMParentMessages_show() Handles cTPMParentMessages.show

        RaiseEvent tipShow(Me.parent)

    End Sub
    Private Sub cTPMParentMessages_pop() Handles cTPMParentMessages.pop

        RaiseEvent tipPop(Me.parent)

    End Sub
    Private Sub cTPMParentMessages_linkClick() Handles cTPMParentMessages.linkClick

        ' Hiding before the event is raised means handlers already see the tip closed.
        If closeOnLinkClick Then
            Me.Hide()
        End If

        RaiseEvent tipLinkClick(Me.parent)

    End Sub
    Private Sub cTPMParentMessages_move() Handles cTPMParentMessages.hide
        Me.Hide()
    End Sub
    Private Sub cTimAutoPop_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles cTimAutoPop.Elapsed
        Me.Hide()
    End Sub
#End Region

End Class
