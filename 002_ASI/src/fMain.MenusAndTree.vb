' Event handlers for the main form, built around one tree and one shared list view. Selecting a
' tree node resets the list and its buttons, stores a mode string in WListSTR, attaches a context
' menu and calls that view's loader. The double-click, UNi, SeSt, MenuItem2 and RefBut2 handlers
' all branch on WListSTR, so they only work once a tree node has set the mode. Menu handlers check
' and uncheck related items by hand, then pass the choice to NewPriority, NewPriBoost or
' NewPriRaEve. The file items act on the file in CurrentPath and then call CheckAttribute, and
' their errors are caught by On Error and shown in a message box.
Imports System.IO

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        ' The menu item passes no arguments, so everything about the output is decided inside
        ' WrittingToFile.
        WrittingToFile()
    End Sub

    ''' <summary>
    ''' End stops the program at once, so FormClosing and FormClosed handlers do not run on this
    ''' path, and any cleanup they do is skipped.
    ''' </summary>
    Private Sub ItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemExit.Click
        End
    End Sub

    Private Sub P1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P1.Click
        ' The six priority handlers work as a radio group kept by hand. Each checks its own item,
        ' clears the other five and passes one ProcessPriorityClass to NewPriority. Adding another
        ' level means editing every handler.
        P1.Checked = True
        P2.Checked = False
        P3.Checked = False
        P4.Checked = False
        P5.Checked = False
        P6.Checked = False
        NewPriority(ProcessPriorityClass.RealTime)
    End Sub

    Private Sub P2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P2.Click
        P1.Checked = False
        P2.Checked = True
        P3.Checked = False
        P4.Checked = False
        P5.Checked = False
        P6.Checked = False
        NewPriority(ProcessPriorityClass.High)
    End Sub

    Private Sub P3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P3.Click
        P1.Checked = False
        P2.Checked = False
        P3.Checked = True
        P4.Checked = False
        P5.Checked = False
        P6.Checked = False
        NewPriority(ProcessPriorityClass.AboveNormal)
    End Sub

    Private Sub P4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P4.Click
        P1.Checked = False
        P2.Checked = False
        P3.Checked = False
        P4.Checked = True
        P5.Checked = False
        P6.Checked = False
        NewPriority(ProcessPriorityClass.Normal)
    End Sub

    Private Sub P5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P5.Click
        P1.Checked = False
        P2.Checked = False
        P3.Checked = False
        P4.Checked = False
        P5.Checked = True
        P6.Checked = False
        NewPriority(ProcessPriorityClass.BelowNormal)
    End Sub

    Private Sub P6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P6.Click
        P1.Checked = False
        P2.Checked = False
        P3.Checked = False
        P4.Checked = False
        P5.Checked = False
        P6.Checked = True
        NewPriority(ProcessPriorityClass.Idle)
    End Sub

    Private Sub P7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P7.Click
        ' The boost pair follows the same pattern with two items: the clicked one is checked, the
        ' other cleared, and NewPriBoost gets True here and False in P8_Click.
        P7.Checked = True
        P8.Checked = False
        NewPriBoost(True)
    End Sub

    Private Sub P8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P8.Click
        P7.Checked = False
        P8.Checked = True
        NewPriBoost(False)
    End Sub

    Private Sub P9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P9.Click
        ' Same two-item pattern as the boost pair, passing True or False to NewPriRaEve.
        P9.Checked = True
        P10.Checked = False
        NewPriRaEve(True)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        P9.Checked = False
        P10.Checked = True
        NewPriRaEve(False)
    End Sub

    Private Sub UniBut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UniBut1.Click
        ' Any error jumps to L0, and the handler then ends without a message. Errors here include
        ' no selected row, where SelectedItems(0) throws, or a row with fewer than eight columns.
        On Error GoTo L0
        Dim strMes As String
        ' The button's caption decides the action. A caption other than these two does nothing.
        Select Case UniBut1.Text
            Case "Show Message"
                ' SubItems(7) is the eighth column of the selected row. The event views must put
                ' the message text there for this box to show it.
                strMes = ListW.SelectedItems(0).SubItems(7).Text
                MsgBox(strMes, MsgBoxStyle.Information, "Event Message")
            Case "Show Printer Details"
                Dim R As New frmMore
                R.Width = 300
                R.Height = 250
                ' Each click opens a new details window. The selected row's first column is used
                ' both as the key passed to PrinterDetails and in the title.
                R.PrinterDetails(ListW.SelectedItems(0).Text)
                R.Text = ListW.SelectedItems(0).Text & " Details"
                R.Show()
        End Select
L0:
    End Sub

    ''' <summary>
    ''' Each attribute handler below up to Dev_Click assigns Attributes outright. That replaces every
    ''' flag on the file with the single one chosen, rather than adding to the existing set.
    ''' </summary>
    Private Sub Nor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nor.Click
        On Error GoTo L0
        ' CurrentPath holds the path of the selected file. An empty or invalid path throws here and leads
        ' to the error box.
        Dim MysysFileInfo As New System.IO.FileInfo(CurrentPath)
        MysysFileInfo.Attributes = FileAttributes.Normal
        ' CheckAttribute runs only after the assignment succeeded. An exception jumps past it
        ' straight to the error box.
        CheckAttribute()
        ' Exit Sub stops the success path from falling through into the message under L0.
        Exit Sub
L0:
        MsgBox("Could not set Attribute for this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    Private Sub ReOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReOn.Click
        On Error GoTo L0
        Dim MysysFileInfo As New System.IO.FileInfo(CurrentPath)
        ' While ReadOnly is set, anything that opens this file for writing fails, including the
        ' ReadWrite open in Comp_Click. It keeps failing until Nor or another item replaces the
        ' attribute.
        MysysFileInfo.Attributes = FileAttributes.ReadOnly
        CheckAttribute()
        Exit Sub
L0:
        MsgBox("Could not set Attribute for this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    Private Sub Hidd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hidd.Click
        On Error GoTo L0
        Dim MysysFileInfo As New System.IO.FileInfo(CurrentPath)
        MysysFileInfo.Attributes = FileAttributes.Hidden
        CheckAttribute()
        Exit Sub
L0:
        MsgBox("Could not set Attribute for this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    Private Sub Sys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys.Click
        On Error GoTo L0
        Dim MysysFileInfo As New System.IO.FileInfo(CurrentPath)
        MysysFileInfo.Attributes = FileAttributes.System
        CheckAttribute()
        Exit Sub
L0:
        MsgBox("Could not set Attribute for this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    Private Sub Offl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Offl.Click
        On Error GoTo L0
        Dim MysysFileInfo As New System.IO.FileInfo(CurrentPath)
        MysysFileInfo.Attributes = FileAttributes.Offline
        CheckAttribute()
        Exit Sub
L0:
        MsgBox("Could not set Attribute for this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    Private Sub Temff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Temff.Click
        On Error GoTo L0
        Dim MysysFileInfo As New System.IO.FileInfo(CurrentPath)
        MysysFileInfo.Attributes = FileAttributes.Temporary
        CheckAttribute()
        Exit Sub
L0:
        MsgBox("Could not set Attribute for this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    Private Sub Dev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Dev.Click
        On Error GoTo L0
        Dim MysysFileInfo As New System.IO.FileInfo(CurrentPath)
        MysysFileInfo.Attributes = FileAttributes.Device
        CheckAttribute()
        Exit Sub
L0:
        MsgBox("Could not set Attribute for this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    ''' <summary>
    ''' Declared for Comp_Click to send a control code to an open file handle. lpInBuffer is passed
    ''' ByRef as a Short, which gives the two-byte input that nInBufferSize describes.
    ''' </summary>
    Private Declare Function DeviceIoControl Lib "kernel32.dll" (ByVal hDevice As Microsoft.Win32.SafeHandles.SafeFileHandle, ByVal dwIoControlCode As Integer, ByRef lpInBuffer As Short, ByVal nInBufferSize As Integer, ByVal lpOutBuffer As IntPtr, ByVal nOutBufferSize As Integer, ByRef lpBytesReturned As Integer, ByVal lpOverlapped As IntPtr) As Boolean

    ''' <summary>
    ''' Windows sets neither Compressed nor Encrypted as an attribute: these two ask the file system to
    ''' compress or encrypt the file, which keeps its other flags. Where it cannot, the error box shows.
    ''' </summary>
    Private Sub Comp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comp.Click
        On Error GoTo L0
        ' FSCTL_SET_COMPRESSION (&H9C040) with COMPRESSION_FORMAT_DEFAULT (1).
        Dim MysysFile As New FileStream(CurrentPath, FileMode.Open, FileAccess.ReadWrite)
        ' The arguments are the handle and control code, then the value 1 as the two-byte input
        ' with size 2. No output buffer is given, and a literal 0 takes the returned count.
        ' IntPtr.Zero for overlapped makes the call complete before returning.
        Dim Done As Boolean = DeviceIoControl(MysysFile.SafeFileHandle, &H9C040, 1, 2, IntPtr.Zero, 0, 0, IntPtr.Zero)
        ' The stream is closed before the result is tested, so the handle is released whether the
        ' call succeeded or not.
        MysysFile.Close()
        ' A False result goes to the same error box as a thrown exception.
        If Not Done Then GoTo L0
        CheckAttribute()
        Exit Sub
L0:
        MsgBox("Could not Compress this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    Private Sub Enc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Enc.Click
        On Error GoTo L0
        Dim MysysFileInfo As New System.IO.FileInfo(CurrentPath)
        ' Encrypt works through the file system's encryption for the current account. Where that
        ' is not supported it throws, which leads to the box.
        MysysFileInfo.Encrypt()
        CheckAttribute()
        Exit Sub
L0:
        MsgBox("Could not encrypt this file!", _
                     MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
                     "Critical error!")
    End Sub

    Private Sub UNi1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UNi1.Click
        Dim Name As String
        Dim Hive As String
        Dim RunType As String
        ' The click acts only in the Shares and FromRegistry views and does nothing in every other
        ' mode. The three locals are used only by the FromRegistry branch.
        Select Case WListSTR
            Case "Shares"
                FindFolderToShare()
            Case "FromRegistry"
                ' This depends on the StartUp list layout: name in the first column, hive in
                ' column 1, run type in column 2. Note the argument order DeleteStartUp
                ' expects: hive, run type, name. With no row selected there is nothing to delete.
                If ListW.SelectedItems.Count = 0 Then Exit Sub
                Hive = ListW.SelectedItems(0).SubItems(1).Text
                RunType = ListW.SelectedItems(0).SubItems(2).Text
                Name = ListW.SelectedItems(0).Text
                DeleteStartUp(Hive, RunType, Name)
        End Select
    End Sub

    Private Sub UNi2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UNi2.Click
        ' AddStartUp is reached only in the StartUp view. Other modes ignore this click.
        Select Case WListSTR
            Case "FromRegistry"
                AddStartUp()
        End Select
    End Sub

    Private Sub UNi3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UNi3.Click
        ' In the Shares view this runs the same ShareFolders call the tree node uses.
        Select Case WListSTR
            Case "Shares"
                ShareFolders()
        End Select
    End Sub

    Private Sub AddBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBut.Click
        ' The list is reloaded after AddRemoveStart so it shows the change. Swapping the two calls
        ' would show the state from before.
        AddRemoveStart()
        RefresfTheProgramList()
    End Sub

    Private Sub RefBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefBut.Click
        RefresfTheProgramList()
    End Sub

    Private Sub TreeHS_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeHS.AfterSelect
        ' Every selection first returns the panel to a neutral state. Extra buttons are hidden
        ' with empty captions, and their widths go back to 57, 87 and 80. A view that resized or
        ' relabelled them therefore leaves nothing behind for the next.
        FindDes.Visible = False
        PathTex.Visible = False
        ButLoad.Visible = False
        UniBut.Visible = False
        BBut.Visible = False
        FindDes.Text = Nothing
        PathTex.Text = Nothing
        ButLoad.Text = Nothing
        UniBut.Text = Nothing
        ButLoad.Width = 57
        BBut.Width = 87
        UniBut.Width = 80
        BBut.Text = Nothing
        ' FFB1 and FFB2 are shown while the SPC and UNi controls are hidden. A view that needs
        ' them has to turn them back on after this reset.
        FFB1.Visible = True
        FFB2.Visible = True
        SPC1.Visible = False
        SPC2.Visible = False
        UNi1.Visible = False
        UNi2.Visible = False
        UNi3.Visible = False
        ' The menu, items and columns are all cleared, so each loader builds its own columns.
        ' Cases below that assign no menu leave the list with none.
        ListW.ContextMenu = Nothing
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Visible = False
        ListW.View = View.Details
        UniBut1.Visible = True
        ' The timer is stopped on every selection, so any view that uses it must start it again
        ' itself.
        Timer.Stop()
        Timer.Enabled = False
        ' Matching is on the node's display text, so renaming a node without changing its Case
        ' leaves it doing nothing. An unmatched node keeps the earlier WListSTR while the list
        ' stays cleared and hidden.
        Select Case e.Node.Text
            Case "Using OS"
                ' Four nodes share the OSInfo mode and differ only in the loader called.
                WListSTR = "OSInfo"
                UsingOS()
            Case "OS Info"
                WListSTR = "OSInfo"
                OSInfo()
            Case "System Info"
                WListSTR = "OSInfo"
                systInfo()
            Case "Visit Web for Update"
                WListSTR = "OSInfo"
                siteUpdate()

                'Services And Drivers
            Case "Services Control"
                WListSTR = "ServicesControl"
                ' Services and drivers share ConMenu2, whose four captions are rewritten for each
                ' view. The SeSt handlers choose the service or driver routine by WListSTR.
                ListW.ContextMenu = ConMenu2
                SeSt1.Text = "Start Service"
                SeSt2.Text = "Stop Service"
                SeSt3.Text = "Pause Service"
                SeSt4.Text = "Continue Service"
                LoadServices()
            Case "Drivers"
                WListSTR = "Drivers"
                ListW.ContextMenu = ConMenu2
                SeSt1.Text = "Start Driver"
                SeSt2.Text = "Stop Driver"
                SeSt3.Text = "Pause Driver"
                SeSt4.Text = "Continue Driver"
                LoadDrivers()

                'Event Viewers
            Case "General"
                WListSTR = "EventViGen"
                ListW.ContextMenu = UniConMenu
                LoadEventsGen()
            Case "Application"
                ' Application, System and Security call the same LoadEvents with no argument. The
                ' WListSTR value set just before is the only thing that differs between them.
                WListSTR = "ApplicationVi"
                ListW.ContextMenu = UniConMenu
                LoadEvents()
            Case "System"
                WListSTR = "SystemVi"
                ListW.ContextMenu = UniConMenu
                LoadEvents()
            Case "Security"
                WListSTR = "SecurityVi"
                ListW.ContextMenu = UniConMenu
                LoadEvents()

                'Proceses and Programs
            Case "Processes"
                WListSTR = "Processes"
                ListW.ContextMenu = ConMenu1
                LoadProcesses()
            Case "Installed Programs"
                WListSTR = "InstalledPrograms"
                ' RefresfTheProgramList is also what AddBut and RefBut call, so this view and
                ' those buttons fill the list the same way.
                RefresfTheProgramList()
                ListW.ContextMenu = ConMenu5

                'Registry
            Case "Control Panel"
                WListSTR = "Control Panel"
                ConPanel()

                'Folder
            Case "Common"
                WListSTR = "SysFolders"
                ' The three folder nodes share the SysFolders mode and pass a group name to
                ' sysFolder. Double-clicking a row in this mode goes to OpenFolder.
                sysFolder("Common")
            Case "User"
                WListSTR = "SysFolders"
                sysFolder("User")
            Case "Other"
                WListSTR = "SysFolders"
                sysFolder("Other")

                'Drives
            Case "Region Info"
                WListSTR = "RegionInfo"
                RegionInfo()
            Case "Culture Info"
                WListSTR = "CultureInfo"
                CultureInfo()
            Case "Time Zone"
                WListSTR = "TimeZoneInfo"
                TimeZoneInfo()
            Case "File Info"
                WListSTR = "FileInfo"
                ' File Info and Folder Info are both called with True and an empty string. They
                ' share ConMenu3, which is attached after the list is filled.
                FileInfo(True, "")
                ListW.ContextMenu = ConMenu3
            Case "Folder Info"
                WListSTR = "FolderInfo"
                FolderInfo(True, "")
                ListW.ContextMenu = ConMenu3
            Case "Logical Drives"
                WListSTR = "LogicalDrives"
                LoadDrives()

                'Start Up
            Case "StartUp"
                ' The StartUp view uses mode FromRegistry, which UNi1 and UNi2 test before
                ' deleting or adding entries.
                WListSTR = "FromRegistry"
                ListW.ContextMenu = UniConMenuX
                StartUp()

                'Hardware
            Case "BIOS"
                WListSTR = "BIOS"
                Management("BIOS", 5)
            Case "Components"
                WListSTR = "Components"
                LoadKom()
            Case "Shares"
                WListSTR = "Shares"
                ' Shares uses UniConMenuX like StartUp, but in this mode UNi1 runs
                ' FindFolderToShare and UNi3 reloads. A double-click opens the folder.
                ListW.ContextMenu = UniConMenuX
                ShareFolders()
            Case "CPU"
                WListSTR = "CPU"
                Processor()
            Case "Hardware System"
                WListSTR = "HardwareSystem"
                HardSys()
            Case "Motherboard Info"
                WListSTR = "MotherboardInfo"
                MotherboardInfo()
            Case "Ports"
                WListSTR = "Ports"
                Ports()
            Case "Memory - RAM"
                WListSTR = "MemoryRAM"
                MemoryRAM()
            Case "Physical Drives"
                WListSTR = "PhysicalDrives"
                PhysicalDrives()
            Case "Optical Drives"
                WListSTR = "OpticalDrive"
                OpticalDrives()
            Case "Pointing Device"
                WListSTR = "PointingDevice"
                MouseInfo()
            Case "Printers"
                WListSTR = "Printers"
                PrinterInfo()
            Case "Video Card"
                WListSTR = "VideoCard"
                VideoCard()
            Case "OS Platform"
                WListSTR = "OSPlatform"
                SYSPlatform()
            Case "Add New Hardware"
                WListSTR = "AddNewHardware"
                AddNewHardware()
            Case "Fonts"
                WListSTR = "Fonts"
                Fonts()
            Case "Groups"
                WListSTR = "Groups"
                ' Groups and Users both go through LoadGroups and are told apart by the first
                ' argument. Users sets the mode Local Accounts, which is not its node's text.
                LoadGroups("Group", 122)
            Case "Users"
                WListSTR = "Local Accounts"
                LoadGroups("User", 68)
            Case "Monitor"
                WListSTR = "Monitor"
                MonitorInfo()
            Case "PC Configuration"
                WListSTR = "PCConfiguration"
                PCConfiguration()
            Case "Sound Card"
                WListSTR = "SoundCard"
                SoundCard()
            Case "Keyboard"
                WListSTR = "Keyboard"
                Keyboard()
            Case "Devices"
                WListSTR = "Devices"
                DeviceManager()
            Case "Auto Update"
                WListSTR = "AutoUpdate"
                AutoUpdate()
            Case "QFE - Updates"
                WListSTR = "QFEUpdates"
                QFEUpdates()

                'Network
            Case "Global Network Info"
                WListSTR = "Global Network Info"
                GlobalNetworkInfo()
            Case "Floppy Drive"
                WListSTR = "FloppyDrive"
                FloppyInfo()
            Case "Network Connections Info"
                WListSTR = "NetworkConnections"
                NetworkConnections()
            Case "Modem"
                WListSTR = "Modem"
                Modem()
            Case "Network Cards"
                WListSTR = "NetworkCard"
                NetworkCard()
            Case "Network Configuration"
                WListSTR = "NetworkConfig"
                NetworkConfig()

                'Software Info
            Case "File Types"
                WListSTR = "File Types"
                LoadFileTypes()
        End Select
    End Sub

    Private Sub ListW_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListW.DoubleClick
        Dim StrColumn As String
        ' The first Select opens the clicked folder in the SysFolders and Shares views. The second
        ' Select runs in every mode and checks the row text, so both can act on one double-click.
        Select Case WListSTR
            Case "SysFolders"
                OpenFolder()
            Case "Shares"
                OpenFolder()
        End Select
        ' SelectedItems(0) needs a selected row to exist.
        StrColumn = ListW.SelectedItems(0).Text
        Select Case StrColumn
            Case "Control Panel"
                ' A Control Panel row switches the mode to ControlPanel, written without a space.
                ' That differs from the Control Panel value the tree node sets, so later handlers
                ' see a new mode.
                WListSTR = "ControlPanel"
                OpenConPanel()
            Case "Visit Web for Update"
                ' For example, a row reading Visit Web for Update sets the mode to ViWeFoUp and
                ' calls StartUpdate. An Add New Hardware row calls ANH and leaves the mode as it
                ' was.
                WListSTR = "ViWeFoUp"
                StartUpdate()
            Case "Add New Hardware"
                ANH()
        End Select
    End Sub

    Private Sub ListW_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListW.SelectedIndexChanged

        ' SetPriority runs only in the Processes view. ListView raises this event on deselection
        ' as well as selection, so it can run with no row selected.
        Select Case WListSTR
            Case "Processes"
                SetPriority()
        End Select
    End Sub

    Private Sub But1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles But1.Click
        ' The five process buttons call their routines directly without testing WListSTR, so they
        ' act whatever view is open.
        NewProcess()
    End Sub

    Private Sub But2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles But2.Click
        KillProcess()
    End Sub

    Private Sub But3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles But3.Click
        MoreProcess()
    End Sub

    Private Sub But4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles But4.Click
        PrcThreads()
    End Sub

    Private Sub But5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles But5.Click
        PrcModules()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Opens details for a service or a driver according to the mode, and does nothing in any
        ' other view.
        Select Case WListSTR
            Case "ServicesControl"
                MoreService()
            Case "Drivers"
                MoreDriver()
        End Select
    End Sub

    Private Sub SeSt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeSt1.Click
        ' Start, stop and pause all follow this pattern, matching the captions set when the
        ' Services Control or Drivers node was chosen.
        Select Case WListSTR
            Case "ServicesControl"
                Startservice()
            Case "Drivers"
                StartDriver()
        End Select
    End Sub

    Private Sub SeSt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeSt2.Click
        Select Case WListSTR
            Case "ServicesControl"
                StopService()
            Case "Drivers"
                StopDriver()
        End Select
    End Sub

    Private Sub SeSt3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeSt3.Click
        Select Case WListSTR
            Case "ServicesControl"
                PauseService()
            Case "Drivers"
                PauseDriver()
        End Select
    End Sub
    Private Sub RefBut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefBut1.Click
        ' RefBut1 reloads processes without testing WListSTR. RefBut2 below reloads services or
        ' drivers according to the mode and does nothing elsewhere.
        LoadProcesses()
    End Sub

    Private Sub RefBut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefBut2.Click
        Select Case WListSTR
            Case "ServicesControl"
                LoadServices()
            Case "Drivers"
                LoadDrivers()
        End Select
    End Sub

End Class
