' Fills the shared list view with live system data (uptime, network state, event logs, processes,
' services and drivers) and acts on the selected row. Each Load method clears the list's rows and
' columns and rebuilds them from a fresh snapshot. LoadProcesses, LoadServices and LoadDrivers
' also refill Colection with the objects behind the rows. The action methods read a key back from
' a fixed subitem of the selected row: the process ID in subitem 5, or a 1-based position in
' subitem 4 for services and drivers. They fetch the object from Colection, act on it and reload
' the list, so the matching Load method must run before its actions, or the key finds the wrong
' object or none. Most routines end by setting the progress bar to its maximum and restoring the
' default cursor.
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Context menu entries for the selected process. SetPriority checks P1 to P6 for RealTime,
    ''' High, AboveNormal, Normal, BelowNormal and Idle, P7 or P8 for priority boost on or off, and
    ''' P9 or P10 for EnableRaisingEvents True or False.
    ''' </summary>
    Friend WithEvents P1 As System.Windows.Forms.MenuItem
    Friend WithEvents P2 As System.Windows.Forms.MenuItem
    Friend WithEvents P3 As System.Windows.Forms.MenuItem
    Friend WithEvents P4 As System.Windows.Forms.MenuItem
    Friend WithEvents P5 As System.Windows.Forms.MenuItem
    Friend WithEvents P6 As System.Windows.Forms.MenuItem
    Friend WithEvents P7 As System.Windows.Forms.MenuItem
    Friend WithEvents P8 As System.Windows.Forms.MenuItem
    Friend WithEvents P9 As System.Windows.Forms.MenuItem
    Friend WithEvents P10 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' LoadEvents labels this entry "Show Message" and shows it; LoadEventsGen hides it.
    ''' </summary>
    Friend WithEvents UniBut1 As System.Windows.Forms.MenuItem

#End Region

#Region "General Declaration"

    ''' <summary>
    ''' GlobalNetworkInfo shows HostName and IP as they stand.
    ''' </summary>
    Private HostName As String
    Private IP As String
    ''' <summary>
    ''' Holds the objects behind the current list rows and is rebuilt by LoadProcesses, LoadServices
    ''' and LoadDrivers. Process objects are keyed by their ID as text; ServiceController objects
    ''' are keyed by their 1-based position. It is a VB Collection, so Item with a key it lacks
    ''' throws, which KillProcess and the service and driver actions catch.
    ''' </summary>
    Private Colection As Collection

#End Region

#Region "Other Code"

#Region "Current Up Time"

    ''' <summary>
    ''' Environment.TickCount is a signed 32-bit count of milliseconds since the system started. For
    ''' example, 90061000 ms splits into 1 day, 1 hour, 1 min and 1 sec. Past 24.9 days it turns
    ''' negative: read as unsigned, it counts on to 49.7 days.
    ''' </summary>
    Public Sub UPTime()
        Dim DayD As Long, HourH As Integer, MinuM As Integer, SecsSecs As Integer

        Dim MillSecze As Long = Environment.TickCount And &HFFFFFFFFL

        ' Int truncates, so each step keeps the whole units and subtracts them, leaving the
        ' remainder for the next smaller unit. For 3725000 ms that gives 0 days, then 1 hour
        ' (3600000 subtracted, 125000 left), then 2 min (120000 subtracted, 5000 left), then 5
        ' sec.
        DayD = Int(MillSecze / (1000 * 60 * 60 * 24))
        MillSecze -= Int(DayD * 1000 * 60 * 60 * 24)

        HourH = Int(MillSecze / (1000 * 60 * 60))
        MillSecze -= Int(HourH * 1000 * 60 * 60)

        MinuM = Int(MillSecze / (1000 * 60))
        MillSecze -= Int(MinuM * 1000 * 60)

        SecsSecs = Int(MillSecze / 1000)

        ' Row 3 of the list must already exist. Its subitems are replaced in place: the label is
        ' set again after the clear and the formatted span is added as its value.
        LWL = ListW.Items(3)
        LWL.SubItems.Clear()
        ListW.Items(3).Text = "Up Time"
        LWL.SubItems.Add(DayD.ToString + " Days," + HourH.ToString + " Hours, " + MinuM.ToString + " Min, " + SecsSecs.ToString + " Sec")
    End Sub

#End Region

#Region "Modems"

    Public Sub Modem()
        'get MODEM information
        Management("POTSModem", 4)
    End Sub

#End Region

#Region "Network Cards"

    Public Sub NetworkCard()
        'get NETWORK_CARD information
        Management("NetworkAdapter", 0)
    End Sub

    Public Sub NetworkConfig()
        'get NETWORK_CARD information
        Management("NetworkAdapterConfiguration", 10)
    End Sub

#End Region

#Region "Network Connections"

    ''' <summary>
    ''' Builds one row per connection check. Each check is called twice: its result is compared with
    ''' True to choose the image (115 when True, otherwise 117), and it is called again to supply
    ''' the value text.
    ''' </summary>
    Public Sub NetworkConnections()
        Cursor = Cursors.WaitCursor
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 270, HorizontalAlignment.Left)

        ProBar.Value = 0
        ' Five rows, one step each.
        ProBar.Maximum = 5

        Dim ImgIndex As Integer
        If LanConnection() = True Then
            ImgIndex = 115
        Else
            ImgIndex = 117
        End If
        LWL = ListW.Items.Add("Lan Connection", ImgIndex)
        LWL.SubItems.Add(LanConnection())
        ProBar.Value += 1

        If ModemConnection() = True Then
            ImgIndex = 115
        Else
            ImgIndex = 117
        End If
        LWL = ListW.Items.Add("Modem Connection", ImgIndex)
        LWL.SubItems.Add(ModemConnection())
        ProBar.Value += 1

        If InternetConnection() = True Then
            ImgIndex = 115
        Else
            ImgIndex = 117
        End If
        LWL = ListW.Items.Add("Internet Connection", ImgIndex)
        LWL.SubItems.Add(InternetConnection())
        ProBar.Value += 1

        If ProxyConnection() = True Then
            ImgIndex = 115
        Else
            ImgIndex = 117
        End If
        LWL = ListW.Items.Add("Proxy Connection", ImgIndex)
        LWL.SubItems.Add(ProxyConnection())
        ProBar.Value += 1

        ' The RAS row uses image 116 whatever the result; only its text depends on RasInstalled.
        LWL = ListW.Items.Add("Remote Access Services", 116)
        If RasInstalled() = True Then
            LWL.SubItems.Add("Installed")
        Else
            LWL.SubItems.Add("Not Installed")
        End If
        ProBar.Value += 1

        ProBar.Value = ProBar.Maximum

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Three rows: whether a network is present, then the HostName and IP fields. The final
    ''' assignment fills the bar.
    ''' </summary>
    Public Sub GlobalNetworkInfo()
        Cursor = Cursors.WaitCursor
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 270, HorizontalAlignment.Left)

        ProBar.Value = 0
        ProBar.Maximum = 7

        LWL = ListW.Items.Add("Network Connection", 131)
        ' SystemInformation.Network is a Boolean, so the value reads "True" or "False".
        LWL.SubItems.Add(SystemInformation.Network.ToString)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Host Name", 131)
        LWL.SubItems.Add(HostName)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Local IP Address", 131)
        LWL.SubItems.Add(IP)
        ProBar.Value += 1

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Control Panel"

    ''' <summary>
    ''' Switches the list to large icons with a single "Control Panel" entry and records
    ''' "MenuSelSoftware" in WListSTR. The columns are left as they were.
    ''' </summary>
    Private Sub ConPanel()
        Cursor = Cursors.WaitCursor
        WListSTR = "MenuSelSoftware"
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.View = View.LargeIcon

        ListW.Items.Add("Control Panel", 1)

        ProBar.Value = ProBar.Maximum

        Cursor = Cursors.Default
    End Sub

    Private Sub OpenConPanel()
        Try
            ' The path is MainDisk followed by \WINDOWS\system32\control.exe, started minimized
            ' with focus. If Shell cannot start it, the full exception text is shown and the bar
            ' is still filled.
            Shell(MainDisk & "\WINDOWS\system32\control.exe", AppWinStyle.MinimizedFocus)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Critical Error")
            ProBar.Value = ProBar.Maximum
        End Try

        ProBar.Value = ProBar.Maximum
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Adds one row per event log on this machine with the number of entries it holds.
    ''' </summary>
    Public Sub LoadEventsGen()
        Cursor = Cursors.WaitCursor
        UniBut1.Visible = False
        Dim Ev As EventLog
        Dim Allevent() As EventLog
        Allevent = EventLog.GetEventLogs

        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Log Name", 150, HorizontalAlignment.Left)
        ListW.Columns.Add("Events Count", 150, HorizontalAlignment.Left)

        For Each Ev In Allevent
            LWL = ListW.Items.Add(Ev.Log, 52)
            LWL.SubItems.Add(Ev.Entries.Count.ToString)
        Next
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists every entry of the log whose name plus "Vi" equals WListSTR; for "Application" the
    ''' selection must read "ApplicationVi". If no log matches, the list keeps only its seven
    ''' columns.
    ''' </summary>
    Public Sub LoadEvents()
        Cursor = Cursors.WaitCursor
        UniBut1.Text = "Show Message"
        UniBut1.Visible = True
        Dim Allevent() As EventLog
        Dim LogView As String

        Allevent = EventLog.GetEventLogs

        ProBar.Value = 0

        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Events Type", 100, HorizontalAlignment.Left)
        ListW.Columns.Add("Generated On", 130, HorizontalAlignment.Left)
        ListW.Columns.Add("Event Source", 190, HorizontalAlignment.Left)
        ListW.Columns.Add("UserName", 190, HorizontalAlignment.Left)
        ListW.Columns.Add("Category", 160, HorizontalAlignment.Left)
        ListW.Columns.Add("Category Number", 130, HorizontalAlignment.Left)
        ListW.Columns.Add("Event ID", 90, HorizontalAlignment.Left)

        For Each Ev As EventLog In Allevent
            LogView = Ev.Log & "Vi"
            If LogView = WListSTR Then
                ' The bar starts from 0 above and steps once per entry of the matched log, so it
                ' ends at this maximum.
                ProBar.Maximum = Ev.Entries.Count
                For i As Integer = 0 To Ev.Entries.Count - 1
                    ProBar.Value += 1
                    ' Error and FailureAudit share image 63; Information and the fallback share
                    ' 85.
                    Select Case Ev.Entries.Item(i).EntryType
                        Case Is = EventLogEntryType.Error
                            LWL = ListW.Items.Add(Ev.Entries.Item(i).EntryType.ToString, 63)
                        Case Is = EventLogEntryType.FailureAudit
                            LWL = ListW.Items.Add(Ev.Entries.Item(i).EntryType.ToString, 63)
                        Case Is = EventLogEntryType.Information
                            LWL = ListW.Items.Add(Ev.Entries.Item(i).EntryType.ToString, 85)
                        Case Is = EventLogEntryType.SuccessAudit
                            LWL = ListW.Items.Add(Ev.Entries.Item(i).EntryType.ToString, 82)
                        Case Is = EventLogEntryType.Warning
                            LWL = ListW.Items.Add(Ev.Entries.Item(i).EntryType.ToString, 84)
                        ' Any other type (0 is the success type of older logs) gets a row of its own too.
                        Case Else
                            LWL = ListW.Items.Add(Ev.Entries.Item(i).EntryType.ToString, 85)
                    End Select
                    LWL.SubItems.Add(Ev.Entries.Item(i).TimeGenerated)
                    LWL.SubItems.Add(Ev.Entries.Item(i).Source)
                    LWL.SubItems.Add(Ev.Entries.Item(i).UserName)

                    ' An entry without a category reports "(0)" as its text; the cell is left
                    ' blank instead.
                    If Ev.Entries.Item(i).Category.ToString = "(0)" Then
                        LWL.SubItems.Add("")
                    Else
                        LWL.SubItems.Add(Ev.Entries.Item(i).Category.ToString)
                    End If
                    ' CategoryNumber and EventID are numbers, turned into text by the implicit
                    ' conversion Add(String) performs.
                    LWL.SubItems.Add(Ev.Entries.Item(i).CategoryNumber)
                    LWL.SubItems.Add(Ev.Entries.Item(i).EventID)
                    ' This is subitem 7. The list has seven columns, so the message is stored on
                    ' the row but has no column to show in.
                    LWL.SubItems.Add(Ev.Entries.Item(i).Message.ToString)
                Next

            End If
        Next


        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Processes"

    ''' <summary>
    ''' Lets the user pick any file and passes its path to Process.Start. The process list is
    ''' reloaded whether or not a file was chosen. Any exception, from the dialog, the start or the
    ''' reload, ends the method quietly with the default cursor.
    ''' </summary>
    Private Sub NewProcess()
        Try
            Dim FM As New OpenFileDialog
            FM.Filter = "All Files (*.*)|*.*"
            If FM.ShowDialog() = DialogResult.OK Then
                Cursor = Cursors.WaitCursor
                System.Diagnostics.Process.Start(FM.FileName)
                ProBar.Value = ProBar.Maximum
                Cursor = Cursors.Default
            End If
            LoadProcesses()
        Catch ex As Exception
            Cursor = Cursors.Default
            Return
        End Try
    End Sub

    ''' <summary>
    ''' The first Try turns an empty selection (SelectedItems(0) throws) or a PID absent from
    ''' Colection into a quiet return. The kill happens only after the user confirms, and a failure
    ''' there shows a message. Whether the kill succeeds, fails or is cancelled, the list is
    ''' reloaded, so an ended process drops out and Colection is rebuilt.
    ''' </summary>
    Private Sub KillProcess()
        Dim PID As String
        Dim PROC As Process

        Try
            ' Subitem 5 is the ID column written by LoadProcesses, which is also the Colection
            ' key.
            PID = ListW.SelectedItems(0).SubItems(5).Text
            PROC = CType(Colection.Item(PID), Process)
        Catch ex As Exception
            Cursor = Cursors.Default
            Return
        End Try

        Try
            If MsgBox("Are you sure you want to end this process?", MsgBoxStyle.OkCancel, "Ending Process") = MsgBoxResult.Ok Then
                Cursor = Cursors.WaitCursor

                PROC.Kill()

                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("Could not kill this process!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        LoadProcesses()
        ProBar.Value = ProBar.Maximum

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens a new frmMore sized 600 by 450 and hands it the PID text from the ID column. Show does
    ''' not wait, so several such windows can be open at once.
    ''' </summary>
    Private Sub MoreProcess()
        ' With no row selected there is no process to show.
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        Dim PID As String
        Dim More As New frmMore

        More.Width = 600
        More.Height = 450

        PID = ListW.SelectedItems(0).SubItems(5).Text
        More.LoadProcess(PID)
        More.Show()

        ProBar.Value = ProBar.Maximum
    End Sub

    ''' <summary>
    ''' Same pattern as MoreProcess, in a 900 by 500 window, calling LoadThreads.
    ''' </summary>
    Private Sub PrcThreads()
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        Dim PID As String
        Dim More As New frmMore

        More.Width = 900
        More.Height = 500

        PID = ListW.SelectedItems(0).SubItems(5).Text
        More.LoadThreads(PID)
        More.Show()

        ProBar.Value = ProBar.Maximum
    End Sub

    ''' <summary>
    ''' Same pattern as MoreProcess, in an 800 by 500 window, calling LoadModules.
    ''' </summary>
    Private Sub PrcModules()
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        Dim PID As String
        Dim More As New frmMore

        More.Width = 800
        More.Height = 500

        PID = ListW.SelectedItems(0).SubItems(5).Text
        More.LoadModules(PID)
        More.Show()

        ProBar.Value = ProBar.Maximum
    End Sub

    ''' <summary>
    ''' Mirrors the selected process's settings in the menu. Clearing all ten entries first leaves
    ''' exactly one entry checked in each group.
    ''' </summary>
    Private Sub SetPriority()
        Dim PID As String
        Dim PROC As Process

        ' The list also reports a change when its selected row is let go and none is selected.
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        PID = ListW.SelectedItems(0).SubItems(5).Text
        ' The PID read here must be a key in Colection, so LoadProcesses must have built the
        ' current list.
        PROC = CType(Colection.Item(PID), Process)
        ' A process that has ended since the list was read has no settings to show, nor does the
        ' Idle process or a protected one, which cannot be opened (access denied).
        Try
            If PROC.HasExited Then Exit Sub
        Catch ex As System.ComponentModel.Win32Exception
            Exit Sub
        End Try

        P1.Checked = False
        P2.Checked = False
        P3.Checked = False
        P4.Checked = False
        P5.Checked = False
        P6.Checked = False
        P7.Checked = False
        P8.Checked = False
        P9.Checked = False
        P10.Checked = False

        Select Case PROC.PriorityClass
            Case Is = ProcessPriorityClass.AboveNormal
                P3.Checked = True
            Case Is = ProcessPriorityClass.BelowNormal
                P5.Checked = True
            Case Is = ProcessPriorityClass.High
                P2.Checked = True
            Case Is = ProcessPriorityClass.Idle
                P6.Checked = True
            Case Is = ProcessPriorityClass.Normal
                P4.Checked = True
            Case Is = ProcessPriorityClass.RealTime
                P1.Checked = True
        End Select

        Select Case PROC.PriorityBoostEnabled
            Case Is = False
                P8.Checked = True
            Case Is = True
                P7.Checked = True
        End Select

        ' EnableRaisingEvents is a setting of this Process object, not of the running process, and
        ' it is False on each object GetProcesses returns until it is set.
        Select Case PROC.EnableRaisingEvents
            Case Is = False
                P10.Checked = True
            Case Is = True
                P9.Checked = True
        End Select

        ProBar.Value = ProBar.Maximum
    End Sub

    ''' <summary>
    ''' Applies Prio to the process behind the selected row. A refused change, for example on a
    ''' protected process, shows a message instead of escaping, and execution still reaches the
    ''' reload.
    ''' </summary>
    Private Sub NewPriority(ByVal Prio As ProcessPriorityClass)
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        Cursor = Cursors.WaitCursor
        Dim PID As String
        Dim PROC As Process

        PID = ListW.SelectedItems(0).SubItems(5).Text
        PROC = CType(Colection.Item(PID), Process)

        ' Setting PriorityClass changes the running process. The list is then reloaded so the
        ' snapshot reflects the new value. A process that has ended or is protected is left as it is.
        Try
            PROC.PriorityClass = Prio
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox("Could not set the priority of this process!", MsgBoxStyle.Critical, "Fatal Error")
        End Try
        ProBar.Value = ProBar.Maximum
        LoadProcesses()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same pattern as NewPriority, for the priority boost flag. A refused change shows a message,
    ''' and the list is reloaded either way.
    ''' </summary>
    Private Sub NewPriBoost(ByVal PrioBoo As Boolean)
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        Cursor = Cursors.WaitCursor
        Dim PID As String
        Dim PROC As Process

        PID = ListW.SelectedItems(0).SubItems(5).Text
        PROC = CType(Colection.Item(PID), Process)

        Try
            PROC.PriorityBoostEnabled = PrioBoo
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox("Could not set the priority boost of this process!", MsgBoxStyle.Critical, "Fatal Error")
        End Try
        ProBar.Value = ProBar.Maximum
        LoadProcesses()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets EnableRaisingEvents, which decides whether this Process object raises Exited when the
    ''' process ends, and then reloads the list.
    ''' </summary>
    Private Sub NewPriRaEve(ByVal PrioBoo As Boolean)
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        Cursor = Cursors.WaitCursor
        Dim PID As String
        Dim PROC As Process

        PID = ListW.SelectedItems(0).SubItems(5).Text
        PROC = CType(Colection.Item(PID), Process)

        PROC.EnableRaisingEvents = PrioBoo
        ProBar.Value = ProBar.Maximum
        LoadProcesses()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Takes a snapshot with GetProcesses. For each process it adds a row (name, window title,
    ''' responding, start time, memory, ID) and stores the Process object in Colection under its ID,
    ''' so the row and the object share the key the actions read from subitem 5.
    ''' </summary>
    Public Sub LoadProcesses()
        Cursor = Cursors.WaitCursor

        Dim CurProcess As System.Diagnostics.Process
        Dim AllProcess() As System.Diagnostics.Process
        Dim StrMem As String
        Dim IntMem As Integer

        AllProcess = System.Diagnostics.Process.GetProcesses()
        ListW.Visible = True
        ' A new Collection drops the objects of any earlier list, services and drivers included.
        Colection = New Collection
        ProBar.Value = 0
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Process Name", 120, HorizontalAlignment.Left)
        ListW.Columns.Add("Main Window Title", 250, HorizontalAlignment.Left)
        ListW.Columns.Add("Responding", 80, HorizontalAlignment.Left)
        ListW.Columns.Add("Start Time", 150, HorizontalAlignment.Left)
        ListW.Columns.Add("Memory Used", 120, HorizontalAlignment.Left)
        ListW.Columns.Add("ID", 70, HorizontalAlignment.Left)
        ' LongLength is narrowed to Integer for Maximum. Every process steps the bar, skipped ones
        ' too, so it reaches the maximum at the end of the loop.
        ProBar.Maximum = AllProcess.LongLength
        For Each CurProcess In AllProcess
            ProBar.Value += 1
            ' Mono reads a process's name and times when asked, not with the list: one that has ended since is left out.
            ' The Idle process and protected ones cannot be opened (access denied): they are listed without a start time.
            Try
                If CurProcess.HasExited Then Continue For
            Catch ex As System.ComponentModel.Win32Exception
            End Try
            ' Before and after are Nothing, so the object is appended. A key already present would
            ' make Add throw.
            Colection.Add(CurProcess, CStr(CurProcess.Id), Nothing, Nothing)
            LWL = ListW.Items.Add(CurProcess.ProcessName, 54)
            LWL.SubItems.Add(CurProcess.MainWindowTitle)
            LWL.SubItems.Add(CStr(CurProcess.Responding))
            Try
                LWL.SubItems.Add(CStr(CurProcess.StartTime))
            Catch ex As System.ComponentModel.Win32Exception
                LWL.SubItems.Add("")
            End Try

            ' Integer division by 1024 turns bytes into whole kilobytes. For example, a working
            ' set of 5,244,000 bytes gives 5121 K: 5121 × 1024 is 5,243,904 and the remaining 96
            ' bytes are dropped.
            IntMem = CInt(CurProcess.WorkingSet \ 1024)
            StrMem = CStr(IntMem) & " K"
            LWL.SubItems.Add(StrMem)
            LWL.SubItems.Add(CStr(CurProcess.Id))
        Next CurProcess

        ProBar.Value = ProBar.Maximum

        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Services"

    ''' <summary>
    ''' Finds the ServiceController by the position in subitem 4, asks it to start and reloads the
    ''' list. Start returns once the request is sent, without waiting, so the reloaded status may
    ''' still read StartPending. An empty selection, a missing key or a refused request all land in
    ''' the Catch with one message.
    ''' </summary>
    Private Sub Startservice()
        Dim CurService As ServiceProcess.ServiceController

        Try
            Cursor = Cursors.WaitCursor
            ' Subitem 4 has no column; LoadServices writes the position there so it can be looked
            ' up here.
            CurService = CType(Colection.Item(ListW.SelectedItems(0).SubItems(4).Text), ServiceProcess.ServiceController)

            CurService.Start()

            LoadServices()

            Cursor = Cursors.Default
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("This service could not start!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same path as Startservice with Stop. A service that cannot accept a stop makes the call
    ''' throw, which shows the message.
    ''' </summary>
    Private Sub StopService()
        Dim CurService As ServiceProcess.ServiceController

        Try
            Cursor = Cursors.WaitCursor

            CurService = CType(Colection.Item(ListW.SelectedItems(0).SubItems(4).Text), ServiceProcess.ServiceController)
            CurService.Stop()

            LoadServices()

            Cursor = Cursors.Default
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("This service could not stop!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same path with Pause. A service that does not accept pause and continue makes the call
    ''' throw, which shows the message.
    ''' </summary>
    Private Sub PauseService()
        Dim CurService As ServiceProcess.ServiceController

        Try
            Cursor = Cursors.WaitCursor

            CurService = CType(Colection.Item(ListW.SelectedItems(0).SubItems(4).Text), ServiceProcess.ServiceController)
            CurService.Pause()

            LoadServices()

            Cursor = Cursors.Default
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("This service could not pause!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same path with Continue, which resumes a paused service.
    ''' </summary>
    Private Sub ContinueServices()
        Dim CurService As ServiceProcess.ServiceController

        Try
            Cursor = Cursors.WaitCursor

            CurService = CType(Colection.Item(ListW.SelectedItems(0).SubItems(4).Text), ServiceProcess.ServiceController)
            CurService.Continue()

            LoadServices()

            Cursor = Cursors.Default
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("This service could not continue!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the services returned by GetServices, which leaves out drivers; LoadDrivers uses
    ''' GetDevices for those. Each row carries in subitem 4 the 1-based position that is also its
    ''' Colection key, and the bar steps once per service from 0.
    ''' </summary>
    Public Sub LoadServices()
        Cursor = Cursors.WaitCursor
        Dim J As Integer = 1

        Dim CurService As ServiceProcess.ServiceController
        Dim AllServices() As ServiceProcess.ServiceController
        AllServices = ServiceProcess.ServiceController.GetServices()

        ListW.Visible = True
        Colection = New Collection
        ListW.Visible = True
        ProBar.Value = 0
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Service", 315, HorizontalAlignment.Left)
        ListW.Columns.Add("Name", 175, HorizontalAlignment.Left)
        ListW.Columns.Add("Status", 100, HorizontalAlignment.Left)
        ListW.Columns.Add("Service Type", 250, HorizontalAlignment.Left)
        ProBar.Maximum = AllServices.Length
        J = 0
        For J = 0 To AllServices.Length - 1
            ProBar.Value += 1
            CurService = AllServices(J)
            ' Keys are the 1-based position of the service in this snapshot, for example "1" for
            ' AllServices(0). They are not tied to the service name.
            Colection.Add(CurService, CStr(J + 1), Nothing, Nothing)
            LWL = ListW.Items.Add(CurService.DisplayName, 83)
            LWL.SubItems.Add(CurService.ServiceName)
            LWL.SubItems.Add(CurService.Status.ToString)
            LWL.SubItems.Add(CurService.ServiceType.ToString)
            LWL.SubItems.Add(CStr(J + 1))
        Next


        ProBar.Value = ProBar.Maximum

        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Services More"

    ''' <summary>
    ''' Converts the position in subitem 4 to Integer and passes it to MoreService of a new 500 by
    ''' 130 frmMore.
    ''' </summary>
    Private Sub MoreService()
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        Dim More As New frmMore

        More.Width = 500
        More.Height = 130

        More.MoreService(CInt(ListW.SelectedItems(0).SubItems(4).Text))
        More.Show()

        ProBar.Value = ProBar.Maximum
    End Sub

    ''' <summary>
    ''' Same as MoreService but calls MoreDriver, for rows built by LoadDrivers.
    ''' </summary>
    Private Sub MoreDriver()
        If ListW.SelectedItems.Count = 0 Then Exit Sub
        Dim More As New frmMore

        More.Width = 500
        More.Height = 130

        More.MoreDriver(CInt(ListW.SelectedItems(0).SubItems(4).Text))
        More.Show()

        ProBar.Value = ProBar.Maximum
    End Sub

#End Region

#Region "Drivers"

    ''' <summary>
    ''' Same path as Startservice, but the reload is LoadDrivers, so the list and Colection stay on
    ''' drivers.
    ''' </summary>
    Private Sub StartDriver()
        Dim CurDriver As ServiceProcess.ServiceController

        Try
            Cursor = Cursors.WaitCursor
            CurDriver = CType(Colection.Item(ListW.SelectedItems(0).SubItems(4).Text), ServiceProcess.ServiceController)

            CurDriver.Start()

            LoadDrivers()

            Cursor = Cursors.Default
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("This driver could not start!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same path as StartDriver with Stop; a refused stop shows the message.
    ''' </summary>
    Private Sub StopDriver()
        Dim CurDriver As ServiceProcess.ServiceController

        Try
            Cursor = Cursors.WaitCursor

            CurDriver = CType(Colection.Item(ListW.SelectedItems(0).SubItems(4).Text), ServiceProcess.ServiceController)
            CurDriver.Stop()

            LoadDrivers()

            Cursor = Cursors.Default
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("This driver could not stop!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same path as StartDriver with Pause; a driver that does not accept pause makes the call
    ''' throw.
    ''' </summary>
    Private Sub PauseDriver()
        Dim CurDriver As ServiceProcess.ServiceController

        Try
            Cursor = Cursors.WaitCursor

            CurDriver = CType(Colection.Item(ListW.SelectedItems(0).SubItems(4).Text), ServiceProcess.ServiceController)
            CurDriver.Pause()

            LoadDrivers()

            Cursor = Cursors.Default
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("This driver could not pause!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same path as StartDriver with Continue.
    ''' </summary>
    Private Sub ContinueDriver()
        Dim CurDriver As ServiceProcess.ServiceController

        Try
            Cursor = Cursors.WaitCursor

            CurDriver = CType(Colection.Item(ListW.SelectedItems(0).SubItems(4).Text), ServiceProcess.ServiceController)
            CurDriver.Continue() ' daca e pauza da restart

            LoadDrivers()

            Cursor = Cursors.Default
        Catch ex As Exception
            ProBar.Value = ProBar.Maximum
            Cursor = Cursors.Default
            MsgBox("This driver could not continue!", MsgBoxStyle.Critical, "Fatal Error")
        End Try

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Same layout as LoadServices, filled from GetDevices, which returns the driver services;
    ''' driver rows use image 26.
    ''' </summary>
    Public Sub LoadDrivers()
        Cursor = Cursors.WaitCursor
        Dim J As Integer

        Dim CurDriver As ServiceProcess.ServiceController
        Dim AllDrivers() As ServiceProcess.ServiceController
        AllDrivers = ServiceProcess.ServiceController.GetDevices()

        ListW.Visible = True
        Colection = New Collection
        ProBar.Value = 0
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Driver", 315, HorizontalAlignment.Left)
        ListW.Columns.Add("Name", 175, HorizontalAlignment.Left)
        ListW.Columns.Add("Status", 100, HorizontalAlignment.Left)
        ListW.Columns.Add("Driver Type", 250, HorizontalAlignment.Left)
        ProBar.Maximum = AllDrivers.Length
        For J = 0 To AllDrivers.Length - 1
            ProBar.Value += 1
            CurDriver = AllDrivers(J)
            ' As in LoadServices: the 1-based position is the Colection key, kept in subitem 4,
            ' which the driver actions and MoreDriver read back.
            Colection.Add(CurDriver, CStr(J + 1), Nothing, Nothing)
            LWL = ListW.Items.Add(CurDriver.DisplayName, 26)
            LWL.SubItems.Add(CurDriver.ServiceName)
            LWL.SubItems.Add(CurDriver.Status.ToString)
            LWL.SubItems.Add(CurDriver.ServiceType.ToString)
            LWL.SubItems.Add(CStr(J + 1))
        Next

        ProBar.Value = ProBar.Maximum

        Cursor = Cursors.Default
    End Sub

#End Region

#End Region

End Class
