' Gathers basic machine details when the main form loads and arranges the form's controls on
' resize. Load starts the UsageCMC thread, then fills the shared fields sysDir, MainDisk,
' OSPlatform, HostName and IP, which later code reads. The first Resize sizes and centres the
' window once, and every Resize lays out the controls. Closing aborts the thread and ends the
' process. The helper functions read wininet's connection flags, and IPFormat pads address parts
' for display.
Imports System.ServiceProcess
Imports System.IO
Imports System.Management
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Threading.Thread


Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents TreeHS As System.Windows.Forms.TreeView
    Friend WithEvents UniBut As System.Windows.Forms.Button

    Private sysDir As String
    Private Started As Boolean
    Private UsageCMC As System.Threading.Thread

    ''' <summary>
    ''' UsageCMC must already hold a thread that has not been started, since Start throws on a
    ''' second call.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        UsageCMC.Priority = Threading.ThreadPriority.AboveNormal
        UsageCMC.Start()

        sysDir = Environment.SystemDirectory
        ' Mono has no system directory: the folder that SystemDrive names stands for the system drive ("/" when unset).
        If sysDir = "" Then sysDir = Environment.GetEnvironmentVariable("SystemDrive") & "/"

        Dim MainD As New DirectoryInfo(sysDir)

        ' On Windows the root of the system directory is kept, so "C:\Windows\system32" gives
        ' "C:\". Without a system directory, the full path of the fallback folder is kept.
        MainDisk = If(Environment.SystemDirectory = "", MainD.FullName, MainD.Root.ToString)

        OSPlatform = Environment.OSVersion.Platform.ToString

        HostName = Net.Dns.GetHostName()
        ' Only the first address that DNS returns for the host name is kept.
        IP = Net.Dns.GetHostByName(HostName).AddressList(0).ToString

    End Sub

    Private Sub ResizeForm()

        If Started = False Then
            Me.Width = 770
            Me.Height = 500
            ' Centring example: a virtual screen 1080 high and a form 500 high give Top = 540 -
            ' 250 = 290.
            Me.Top = (SystemInformation.VirtualScreen.Height.ToString / 2) - (Me.Height / 2)
            Me.Left = (SystemInformation.VirtualScreen.Width.ToString / 2) - (Me.Width / 2)
        End If

    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Started is set after the first pass, so later resizes keep the user's size and position
        ' and only rerun the layout below.
        If Started = False Then
            ResizeForm()
            Started = True
        End If

        TreeHS.Width = 250
        TreeHS.Top = 0
        ' The progress bar sits 3 pixels above the status bar, and the tree and list fill the
        ' height above it.
        ProBar.Top = (StatusBar.Top - (ProBar.Height + 3))
        ProBar.Left = 3
        TreeHS.Height = ProBar.Top - 3
        TreeHS.Left = 0
        ListW.Height = TreeHS.Height
        ListW.Width = Width - (TreeHS.Width + 10)
        ListW.Top = 0
        ListW.Left = TreeHS.Width + 4
        ButLoad.Top = ProBar.Top
        BBut.Top = ProBar.Top
        FindDes.Top = ProBar.Top + 4
        UniBut.Top = ProBar.Top
        PathTex.Top = ProBar.Top + 1
        ' The bottom-row controls are chained left to right by adding the widths of the controls
        ' before them.
        FindDes.Left = 6 + ProBar.Width
        UniBut.Left = 8 + ProBar.Width
        PathTex.Left = 7 + ProBar.Width + FindDes.Width
        ButLoad.Left = 12 + ProBar.Width + FindDes.Width + PathTex.Width
        BBut.Left = 16 + ProBar.Width + FindDes.Width + PathTex.Width + ButLoad.Width
    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Abort stops the background thread, and End then ends the whole application rather than
        ' only this form.
        UsageCMC.Abort()
        End
    End Sub

    ' lpdwFlags receives the connection flags: 1 modem, 2 LAN, 4 proxy, &H10 RAS installed.
    Private Declare Function InternetGetConnectedState Lib "wininet.dll" (ByRef lpdwFlags As Integer, ByVal dwReserved As Integer) As Boolean

    ''' <summary>
    ''' The call's own return value is ignored, so only the flag bit decides the result.
    ''' </summary>
    Private Function LanConnection() As Boolean
        Dim dwFlags As Integer
        Const LAN_FLAG As Integer = 2
        InternetGetConnectedState(dwFlags, 0)
        Return (dwFlags And LAN_FLAG) <> 0
    End Function
    Private Function ModemConnection() As Boolean
        Dim dwFlags As Integer
        Const MODEM_FLAG As Integer = &H1
        InternetGetConnectedState(dwFlags, 0)
        ModemConnection = ((dwFlags And MODEM_FLAG) <> 0)
    End Function
    ''' <summary>
    ''' Here the flags are ignored, and the API's own connected result is returned.
    ''' </summary>
    Private Function InternetConnection() As Boolean
        Const NO_FLAG As Integer = 0
        Dim dwFlags As Integer = NO_FLAG
        Return InternetGetConnectedState(dwFlags, 0)
    End Function
    Private Function ProxyConnection() As Boolean
        Dim dwFlags As Integer
        Const PROXY_FLAG As Integer = 4
        InternetGetConnectedState(dwFlags, 0)
        Return (dwFlags And PROXY_FLAG) <> 0
    End Function
    Private Function RasInstalled() As Boolean
        Dim dwFlags As Integer
        Const RAS_FLAG As Integer = &H10
        InternetGetConnectedState(dwFlags, 0)
        Return (dwFlags And RAS_FLAG) <> 0
    End Function
    Private Function IPFormat(ByVal IP As Object) As String
        Dim i As Integer
        Dim IPEx() As String
        Try
            ' WMI gives the address lists as string arrays: each address is formatted, joined by ", ".
            If IsArray(IP) Then Return String.Join(", ", Array.ConvertAll(CType(IP, String()), Function(one) IPFormat(one)))
            IPEx = Split(IP, ".")
            For i = 0 To IPEx.Length - 1
                IPFormat = IPFormat & CInt(IPEx(i)).ToString("000")
                If i < IPEx.Length - 1 Then IPFormat = IPFormat & "."
            Next
            Return IPFormat
        Catch ex As Exception
            ' A part that is no number (an IPv6 address, say): the address is shown as given.
            Return IP
        End Try

    End Function
End Class
