' Fills the form's one shared ListView with system details: Automatic Updates settings from the
' registry, installed hotfixes, computer settings from WMI, local users or groups, and the OS
' version. Each filler first shows the list and clears its rows and columns, then adds its own
' columns. It sets a wait cursor, steps the shared progress bar and appends rows through LWL. At
' the end it sets the bar to its maximum and restores the cursor. The button handlers pick their
' action from WListSTR, which names the view on show, and call other routines of the form.
Option Strict Off
Option Explicit On 
Imports System
Imports System.IO
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Environment
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Net.Dns
Imports System.Xml.Serialization
Imports System.Management
Imports ASI.ASInventory
Imports System.DirectoryServices
Imports System.Security.Cryptography
Imports System.Math


Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    Private OSPlatform As String
    ''' <summary>
    ''' Names the view on show, such as "FileInfo", "Shares" or "Drivers"; each button handler
    ''' selects its action by matching this exact string.
    ''' </summary>
    Private WListSTR As String
    ''' <summary>
    ''' Holds the row added last, so the next SubItems.Add calls fill that row's later columns.
    ''' </summary>
    Private LWL As ListViewItem
    ''' <summary>
    ''' Both path buttons reset this to Nothing before acting.
    ''' </summary>
    Private CurrentPath As String

    Friend WithEvents ListW As System.Windows.Forms.ListView
    Friend WithEvents PathTex As System.Windows.Forms.TextBox
    Friend WithEvents ProBar As System.Windows.Forms.ProgressBar


#End Region

#Region "Control responders"


#End Region

#Region "Update"


    'Automatic Updates settings
    Public Sub AutoUpdate()
        Dim RegAU As RegistryKey
        Dim RegWU As RegistryKey
        Dim RegAUState As RegistryKey

        Dim AUAC As Boolean
        Dim AUAO As Integer
        Dim AUSchedInDay As String
        ' There are six rows and each adds one step, so the bar ends full.
        Const MaxAU As Integer = 6
        Me.Cursor = Cursors.WaitCursor
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 270, HorizontalAlignment.Left)

        ProBar.Value = 0
        ProBar.Maximum = MaxAU
        ' All three keys are opened read-only; the first two are policy keys that need not exist.
        RegAU = Registry.LocalMachine.OpenSubKey("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate\AU", False)
        RegWU = Registry.LocalMachine.OpenSubKey("SOFTWARE\Policies\Microsoft\Windows\WindowsUpdate", False)
        RegAUState = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\Auto Update", False)
        ' Without the Auto Update state key (which is also the fallback below) there is nothing to list.
        If RegAUState Is Nothing Then
            ProBar.Value = ProBar.Maximum
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' If a policy key is absent, its values are read from the state key, and GetValue defaults
        ' cover whatever is missing there.
        If RegAU Is Nothing Then RegAU = RegAUState
        If RegWU Is Nothing Then RegWU = RegAUState
        LWL = ListW.Items.Add("Auto Update Activated", 106)
        ' A missing NoAutoUpdate reads as 0, so updates show as activated unless the value is set
        ' to nonzero. Option Strict Off converts the Object to Integer.
        AUAO = RegAU.GetValue("NoAutoUpdate", 0)
        If AUAO = 0 Then
            AUAC = True
        Else
            AUAC = False
        End If
        LWL.SubItems.Add(AUAC.ToString)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Auto Update Options", 106)
        AUAO = RegAU.GetValue("AUOptions", 0)
        ' Choose is 1-based, hence AUAO + 1; for example AUOptions 3 gives index 4, "Download".
        ' Choose returns Nothing for an index outside 1 to 5.
        LWL.SubItems.Add(Choose(AUAO + 1, "Unknown", "Disabled", "Notify Only", "Download", "Auto Install"))
        ProBar.Value += 1


        LWL = ListW.Items.Add("Auto Update State", 106)
        ' The default 9 becomes index 10, so a missing AUState shows "Error"; for example 8 gives
        ' "Reboot Pending".
        AUAO = RegAUState.GetValue("AUState", 9)
        LWL.SubItems.Add(Choose(AUAO + 1, "Initializing", _
                                       "Wizard", "Detect Pending", "Download Pending", "Download in Progress", _
                                       "Install Pending", "Install in Progress", "Disabled", _
                                       "Reboot Pending", "Error"))
        ProBar.Value += 1

        LWL = ListW.Items.Add("Auto Update Next Run", 106)
        ' "Null" is the shown text when LastWaitTimeout is absent.
        AUSchedInDay = RegAUState.GetValue("LastWaitTimeout", "Null")
        ' An absent value shows as the placeholder; a date is shown in this culture's form.
        If IsDate(AUSchedInDay) Then AUSchedInDay = CStr(CDate(AUSchedInDay))
        LWL.SubItems.Add(AUSchedInDay)

        ProBar.Value += 1

        LWL = ListW.Items.Add("Use WU Server", 106)
        AUAO = RegAU.GetValue("UseWUServer", 0)
        ' Any nonzero UseWUServer shows as True.
        LWL.SubItems.Add((AUAO <> 0).ToString)
        ProBar.Value += 1

        LWL = ListW.Items.Add("WU Server", 106)
        ' An absent WUServer shows as an empty cell.
        LWL.SubItems.Add(RegWU.GetValue("WUServer", ""))
        ProBar.Value += 1

        ProBar.Value = ProBar.Maximum
        Me.Cursor = Cursors.Default
    End Sub

    'the QFE updates

    Public Sub QFEUpdates()

        Dim QFEKey As RegistryKey
        Dim QFESubKey As RegistryKey
        Dim KeyName As String


        Me.Cursor = Cursors.WaitCursor
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("QFE Update", 250, HorizontalAlignment.Left)
        ListW.Columns.Add("Category", 150, HorizontalAlignment.Left)

        ' The bar is reset before Maximum is set, so an early exit fills whatever maximum the
        ' previous view left.
        ProBar.Value = 0
        ' here (Windows 2000+ only) you can get information about installed updates and patches
        QFEKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\HotFix", False)
        ' Newer systems keep no HotFix key: then the list stays empty.
        If QFEKey Is Nothing Then
            ProBar.Value = ProBar.Maximum
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' One step per subkey, matching the one increment in each loop pass.
        ProBar.Maximum = QFEKey.SubKeyCount
        For Each KeyName In QFEKey.GetSubKeyNames()
            ProBar.Value += 1
            QFESubKey = QFEKey.OpenSubKey(KeyName, False)
            ' With Option Strict Off, a missing value (Nothing) compares equal to "", so subkeys
            ' without a description add no row.
            If QFESubKey.GetValue("Fix Description") <> "" Then
                LWL = ListW.Items.Add(CStr(QFESubKey.GetValue("Fix Description")), 107)
                LWL.SubItems.Add("Update")
            End If
        Next
        ProBar.Value = ProBar.Maximum
        Me.Cursor = Cursors.Default
    End Sub

#End Region

    '///////////////////////////////////////////////////////////////////////////////
#Region "My Computer"

    Public Sub PCConfiguration()
        Dim ClassObj As ManagementClass
        Dim InstanceObj As ManagementObject
        Dim InstanceCol As ManagementObjectCollection
        Dim Instance As ManagementObjectCollection.ManagementObjectEnumerator
        Dim Counter As Integer

        Me.Cursor = Cursors.WaitCursor
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 400, HorizontalAlignment.Left)
        ' Nine increments follow, and the last line sets the bar to full.
        ProBar.Maximum = 10
        ProBar.Value = 0

        'Current Time Zone
        ClassObj = New ManagementClass("Win32_ComputerSystem")
        InstanceCol = ClassObj.GetInstances()
        Instance = InstanceCol.GetEnumerator()
        ' The result of MoveNext is not checked; the values are read from the first
        ' Win32_ComputerSystem instance.
        Instance.MoveNext()
        ProBar.Value += 1
        LWL = ListW.Items.Add("Current Time Zone", 9)
        ' The offset is shown just as WMI reports it, with no conversion.
        LWL.SubItems.Add(Instance.Current.Properties("CurrentTimeZone").Value.ToString)
        ProBar.Value += 1
        LWL = ListW.Items.Add("Daylight In Effect", 9)
        LWL.SubItems.Add(Instance.Current.Properties("DaylightInEffect").Value.ToString)
        ProBar.Value += 1

        'desktop count
        ClassObj = New ManagementClass("Win32_Desktop")
        InstanceCol = ClassObj.GetInstances()
        Counter = 0
        ProBar.Value += 1
        ' The instances are only counted; none of their properties are read.
        For Each InstanceObj In InstanceCol
            Counter += 1
        Next
        ProBar.Value += 1
        LWL = ListW.Items.Add("User Count", 9)
        ' Option Strict Off turns the Integer count into the cell's text.
        LWL.SubItems.Add(Counter)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Computer", 9)
        LWL.SubItems.Add(SystemInformation.ComputerName)
        ProBar.Value += 1
        LWL = ListW.Items.Add("Domain", 9)
        LWL.SubItems.Add(SystemInformation.UserDomainName)
        ProBar.Value += 1
        LWL = ListW.Items.Add("Monitor Count", 9)
        LWL.SubItems.Add(SystemInformation.MonitorCount)
        ProBar.Value += 1

        ProBar.Value = ProBar.Maximum
        Me.Cursor = Cursors.Default
    End Sub
#End Region


#Region "System"

    'Info about the user accounts and groups

    Public Sub LoadGroups(ByVal gu As String, ByVal ind As Integer)
        ProBar.Value = 0
        Me.Cursor = Cursors.WaitCursor
        Dim strCname As String = System.Windows.Forms.SystemInformation.ComputerName
        ' The WinNT provider bound to the local computer name lists its local accounts and groups.
        ' Empty credentials with AuthenticationTypes.None use the current user's context.
        Dim objDirEntry As New DirectoryEntry("WinNT://" & UCase(strCname), _
                  "", "", AuthenticationTypes.None)
        Dim objDirEntries As DirectoryEntries = objDirEntry.Children
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add(gu & " Name", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Authentication Type", 140, HorizontalAlignment.Left)
        ListW.Columns.Add("Use Property Cache", 140, HorizontalAlignment.Left)

        ' The loop goes through every child of the computer but keeps only those of class gu. The
        ' bar does not move until the loop ends.
        For Each objDirectoryEntry As DirectoryEntry In objDirEntries
            If objDirectoryEntry.SchemaClassName.Equals(gu) Then
                LWL = ListW.Items.Add(objDirectoryEntry.Name, ind)
                LWL.SubItems.Add(objDirectoryEntry.AuthenticationType.ToString)
                LWL.SubItems.Add(objDirectoryEntry.UsePropertyCache.ToString)
            End If
        Next
        ProBar.Value = ProBar.Maximum
        Me.Cursor = Cursors.Default
    End Sub

    'Show OS information 

    Public Sub SYSPlatform()
        ' The rows come from Environment.OSVersion. The bar is set to full without a reset.
        Me.Cursor = Cursors.WaitCursor
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 270, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 400, HorizontalAlignment.Left)
        LWL = ListW.Items.Add("OS", 65)
        LWL.SubItems.Add(Environment.OSVersion.ToString)
        LWL = ListW.Items.Add("OSPlatform", 65)
        LWL.SubItems.Add(Environment.OSVersion.Platform.ToString)
        LWL = ListW.Items.Add("OSVersion", 65)
        LWL.SubItems.Add(Environment.OSVersion.Version.ToString)
        ProBar.Value = ProBar.Maximum
        Me.Cursor = Cursors.Default
    End Sub

#End Region


    Private Sub SeSt4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeSt4.Click
        ' Other view names make this button do nothing.
        Select Case WListSTR
            Case "ServicesControl"
                ContinueServices()
            Case "Drivers"
                ContinueDriver()
        End Select
    End Sub

    Private Sub BBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BBut.Click
        ' CurrentPath is cleared before each action so a value from an earlier run is not reused.
        CurrentPath = Nothing
        ' These calls take no typed path: FileInfo and FolderInfo get True with an empty string,
        ' unlike ButLoad.
        Select Case WListSTR
            Case "FileInfo"
                FileInfo(True, "")
            Case "FolderInfo"
                FolderInfo(True, "")
            Case "Shares"
                FindFolderToShare()
        End Select
    End Sub

    Private Sub ButLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButLoad.Click

        ' The typed path is checked for existence before it is handed on, so FileInfo and
        ' FolderInfo here only get a path that exists.
        CurrentPath = Nothing

        Dim fl As System.IO.FileInfo
        Dim dr As System.IO.DirectoryInfo
        Select Case WListSTR
            Case "FileInfo"
                fl = New System.IO.FileInfo(PathTex.Text)
                If fl.Exists Then
                    FileInfo(False, PathTex.Text)
                Else
                    MsgBox("Could not find file path!", MsgBoxStyle.Critical, "Critical error!")
                End If

            Case "FolderInfo"
                dr = New System.IO.DirectoryInfo(PathTex.Text)
                If dr.Exists Then
                    FolderInfo(False, PathTex.Text)
                Else
                    MsgBox("Could not find folder path!", MsgBoxStyle.Critical, "Critical error!")
                End If
        End Select

    End Sub

    Private Sub FFB1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FFB1.Click
        Dim Pathw As String
        Select Case WListSTR

            Case "FileInfo"
                ' In the file view, the path is read from the second column of the fourth row
                ' (index 3). In the folder view it is read from the third row. The index throws if
                ' the list holds fewer rows.
                Pathw = ListW.Items(3).SubItems(1).Text
                OpenDir(Pathw)
            Case "FolderInfo"
                Pathw = ListW.Items(2).SubItems(1).Text
                OpenDir(Pathw)

        End Select

    End Sub

    Private Sub UniBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UniBut.Click
        Select Case WListSTR
        End Select
    End Sub
End Class
