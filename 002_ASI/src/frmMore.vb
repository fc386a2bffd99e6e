' Fills the ListM list view with one detail view at a time: a process's properties, its loaded
' modules, its threads, a service's or driver's capabilities, a file's attributes, or a printer's
' settings. Each public method clears the rows and rebuilds the columns itself, so any one can be
' called after construction and the last call decides what is shown. The process, service and
' driver views take a fresh snapshot from the system into the shared Colection and then pick one
' entry from it. Processes are picked by their ID as a string key; services and drivers are picked
' by 1-based position. The file and printer views read their data directly, without Colection.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Threading
Imports System.Management
Imports System.ServiceProcess
Public Class frmMore

    ''' <summary>
    ''' Refilled by each process, service and driver view. Keys are process IDs for processes and
    ''' positions 1, 2, 3… for services and drivers, so one entry can be found by ID string or by
    ''' position.
    ''' </summary>
    Dim Colection As New Collection
    ''' <summary>
    ''' Holds the row added last. Each SubItems.Add appends the next column to that row, so a row's
    ''' label must be added before its values.
    ''' </summary>
    Dim LWL As ListViewItem

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Index is a process ID as text, for example "1234". If no process in the new snapshot has
    ''' that ID, the lookup throws before any row is added.
    ''' </summary>
    Public Sub LoadProcess(ByVal Index As String)

        Dim Item As System.Diagnostics.Process
        Dim A As System.Diagnostics.Process
        Dim I As Integer
        Dim Pr() As Process = Process.GetProcesses
        ' Removing item 1 Count times empties the Collection, because each removal shifts the rest
        ' down. Count is read once, when the loop starts.
        If Colection.Count > 0 Then
            For I = 1 To Colection.Count
                Colection.Remove(1)
            Next
        End If
        ListM.Items.Clear()
        ListM.Columns.Clear()
        ListM.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListM.Columns.Add("Value", 280, HorizontalAlignment.Left)
        For Each Item In Pr
            Colection.Add(Item, Item.Id)
        Next
        ' With a String argument the Collection looks up by key, so "42" means process ID 42, not
        ' the 42nd process.
        A = Colection(Index)

        Me.Text = "More about Process: " & A.ProcessName

        ' A system or protected process (Idle, System) denies access to its module, priority,
        ' handle and times: such a row is left without its value and the next one is read.
        On Error Resume Next
        ' Resume Next stays in force to the end of the sub, so every later row is still added
        ' after an earlier read fails.
        LWL = ListM.Items.Add("Main Module")
        LWL.SubItems.Add(A.MainModule.ModuleName)
        LWL = ListM.Items.Add("Priority Class")
        LWL.SubItems.Add(A.PriorityClass.ToString)
        LWL = ListM.Items.Add("Priority Boost")
        LWL.SubItems.Add(A.PriorityBoostEnabled)
        LWL = ListM.Items.Add("Base Priority")
        LWL.SubItems.Add(A.BasePriority)
        LWL = ListM.Items.Add("Raising Events")
        LWL.SubItems.Add(A.EnableRaisingEvents)
        LWL = ListM.Items.Add("Running On")
        LWL.SubItems.Add(A.MachineName)
        LWL = ListM.Items.Add("Private Memory Size")
        LWL.SubItems.Add(A.PrivateMemorySize.ToString)
        LWL = ListM.Items.Add("Peak Paged Memory Size")
        LWL.SubItems.Add(A.PeakPagedMemorySize.ToString)
        LWL = ListM.Items.Add("Paged Memory Size")
        LWL.SubItems.Add(A.PagedMemorySize.ToString)
        LWL = ListM.Items.Add("Paged System Memory Size")
        LWL.SubItems.Add(A.PagedSystemMemorySize.ToString)
        LWL = ListM.Items.Add("Nonpaged System Memory Size")
        LWL.SubItems.Add(A.NonpagedSystemMemorySize.ToString)
        LWL = ListM.Items.Add("Peak Virtual Memory Size")
        LWL.SubItems.Add(A.PeakVirtualMemorySize.ToString)
        LWL = ListM.Items.Add("Virtual Memory Size")
        LWL.SubItems.Add(A.VirtualMemorySize.ToString)
        LWL = ListM.Items.Add("Processor Affinity")
        LWL.SubItems.Add(A.ProcessorAffinity.ToString)
        LWL = ListM.Items.Add("Processor Affinity Size")
        LWL.SubItems.Add(A.ProcessorAffinity.Size.ToString)
        LWL = ListM.Items.Add("Total Processor Time(Sec)")
        ' TotalSeconds is a Double turned into text implicitly. For example, 2.5 seconds of CPU
        ' shows as 2.5, with the current culture's decimal separator.
        LWL.SubItems.Add(A.TotalProcessorTime.TotalSeconds)
        LWL = ListM.Items.Add("User Processor Time(Sec)")
        LWL.SubItems.Add(A.UserProcessorTime.TotalSeconds)
        LWL = ListM.Items.Add("Privileged Processor Time(Sec)")
        LWL.SubItems.Add(A.PrivilegedProcessorTime.TotalSeconds)
        LWL = ListM.Items.Add("Handle")
        LWL.SubItems.Add(A.Handle.ToString)
        LWL = ListM.Items.Add("Handle Count")
        LWL.SubItems.Add(A.HandleCount.ToString)
        LWL = ListM.Items.Add("Peak Working Set")
        LWL.SubItems.Add(A.PeakWorkingSet.ToString)
        LWL = ListM.Items.Add("Working Set")
        LWL.SubItems.Add(A.WorkingSet.ToString)


    End Sub

    ''' <summary>
    ''' Uses the same snapshot and ID-string lookup as LoadProcess. Each row shows one module of the
    ''' chosen process: its name, full path, base address and size in bytes.
    ''' </summary>
    Public Sub LoadModules(ByVal Index As String)

        Dim I As Integer, Item As System.Diagnostics.Process, A As System.Diagnostics.Process, ZW As ProcessModule

        Dim Pr() As Process = Process.GetProcesses
        If Colection.Count > 0 Then
            For I = 1 To Colection.Count
                Colection.Remove(1)
            Next
        End If
        For Each Item In Pr
            Colection.Add(Item, Item.Id)
        Next

        ListM.Items.Clear()
        ListM.Columns.Clear()
        ListM.Columns.Add("Module Name", 170, HorizontalAlignment.Left)
        ListM.Columns.Add("Module Path", 340, HorizontalAlignment.Left)
        ListM.Columns.Add("Base Memory Adress", 140, HorizontalAlignment.Left)
        ListM.Columns.Add("Memory Size", 100, HorizontalAlignment.Left)

        A = Colection(Index)

        Me.Text = "Modules of: " & A.ProcessName

        ' There is no Catch and the Finally is empty, so an exception while reading Modules
        ' reaches the caller. Rows added before the exception stay in the list.
        Try

            For Each ZW In A.Modules

                LWL = ListM.Items.Add(ZW.ModuleName)
                LWL.SubItems.Add(ZW.FileName)
                ' BaseAddress is an IntPtr; ToString gives its value in decimal, not hex.
                LWL.SubItems.Add(ZW.BaseAddress.ToString)
                LWL.SubItems.Add(ZW.ModuleMemorySize.ToString)

            Next

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same ID-string lookup as LoadProcess and shows one row per thread. The ten values
    ''' in each row follow the order in which the headers are added below.
    ''' </summary>
    Public Sub LoadThreads(ByVal Index As String)

        Dim I As Integer, Item As System.Diagnostics.Process, A As System.Diagnostics.Process, ZW As ProcessThread

        Dim Pr() As Process = Process.GetProcesses
        If Colection.Count > 0 Then
            For I = 1 To Colection.Count
                Colection.Remove(1)
            Next
        End If
        For Each Item In Pr
            Colection.Add(Item, Item.Id)
        Next

        ListM.Items.Clear()
        ListM.Columns.Clear()
        ListM.Columns.Add("Thread ID", 80, HorizontalAlignment.Left)
        ListM.Columns.Add("Start Time", 120, HorizontalAlignment.Left)
        ListM.Columns.Add("Start Address", 100, HorizontalAlignment.Left)
        ListM.Columns.Add("Thread State", 100, HorizontalAlignment.Left)
        ListM.Columns.Add("Wait Reason", 110, HorizontalAlignment.Left)
        ListM.Columns.Add("Base Priority", 100, HorizontalAlignment.Left)
        ListM.Columns.Add("Priority Level", 110, HorizontalAlignment.Left)
        ListM.Columns.Add("Total Processor Time(Sec)", 180, HorizontalAlignment.Left)
        ListM.Columns.Add("User Processor Time(Sec)", 180, HorizontalAlignment.Left)
        ListM.Columns.Add("Privileged Processor Time(Sec)", 180, HorizontalAlignment.Left)

        A = Colection(Index)

        Me.Text = "Threads of: " & A.ProcessName

        ' As in LoadModules, nothing is caught: a failing thread read ends the listing, and the
        ' exception goes to the caller.
        Try

            For Each ZW In A.Threads
                ' Mono on Linux fills the collection with Nothing entries: such a thread has no details to show.
                If ZW Is Nothing Then Continue For
                LWL = ListM.Items.Add(CStr(ZW.Id))
                ' CStr of a DateTime gives text in the current culture's format.
                LWL.SubItems.Add(CStr(ZW.StartTime))
                LWL.SubItems.Add(ZW.StartAddress.ToString)
                LWL.SubItems.Add(ZW.ThreadState.ToString)
                LWL.SubItems.Add(ZW.WaitReason.ToString)
                LWL.SubItems.Add(ZW.BasePriority.ToString)
                LWL.SubItems.Add(ZW.PriorityLevel.ToString)
                LWL.SubItems.Add(CStr(ZW.TotalProcessorTime.TotalSeconds))
                LWL.SubItems.Add(CStr(ZW.UserProcessorTime.TotalSeconds))
                LWL.SubItems.Add(CStr(ZW.PrivilegedProcessorTime.TotalSeconds))
            Next
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' index is a 1-based position into the GetServices array: 3 shows SS1(2). A value outside 1 to
    ''' Length throws at the lookup.
    ''' </summary>
    Public Sub MoreService(ByVal index As Integer)

        Dim SS1() As System.ServiceProcess.ServiceController = ServiceController.GetServices
        Dim I As Integer, A As System.ServiceProcess.ServiceController
        If Colection.Count > 0 Then
            For I = 1 To Colection.Count
                Colection.Remove(1)
            Next
        End If
        ListM.Items.Clear()

        ListM.Columns.Clear()
        ListM.Columns.Add("Field", 120, HorizontalAlignment.Left)
        ListM.Columns.Add("Value", 70, HorizontalAlignment.Left)
        For I = 0 To SS1.Length - 1
            ' The key I + 1 equals the entry's position, so the key and the position name the same
            ' service.
            Colection.Add(SS1(I), I + 1)
        Next
        A = Colection(index)
        Me.Text = "More about Service: " + A.DisplayName

        ' CanPauseAndContinue is a single property, so the Can Pause and Can Continue rows always
        ' show the same value.
        LWL = ListM.Items.Add("Can Pause")
        LWL.SubItems.Add(A.CanPauseAndContinue.ToString)
        LWL = ListM.Items.Add("Can Continue")
        LWL.SubItems.Add(A.CanPauseAndContinue.ToString)
        LWL = ListM.Items.Add("Can ShutDown")
        LWL.SubItems.Add(A.CanShutdown.ToString)
        LWL = ListM.Items.Add("Can Stop")
        LWL.SubItems.Add(A.CanStop.ToString)

    End Sub

    ''' <summary>
    ''' Works the same way as MoreService but over GetDevices, the driver services. index is again
    ''' 1-based, so the caller's numbering must follow the GetDevices order.
    ''' </summary>
    Public Sub MoreDriver(ByVal index As Integer)

        Dim SS1() As System.ServiceProcess.ServiceController = ServiceController.GetDevices
        Dim I As Integer, A As System.ServiceProcess.ServiceController
        If Colection.Count > 0 Then
            For I = 1 To Colection.Count
                Colection.Remove(1)
            Next
        End If
        ListM.Items.Clear()

        ListM.Columns.Clear()
        ListM.Columns.Add("Field", 120, HorizontalAlignment.Left)
        ListM.Columns.Add("Value", 70, HorizontalAlignment.Left)
        For I = 0 To SS1.Length - 1
            Colection.Add(SS1(I), I + 1)
        Next
        A = Colection(index)
        Me.Text = "More about Service: " + A.DisplayName

        LWL = ListM.Items.Add("Can Pause")
        LWL.SubItems.Add(A.CanPauseAndContinue.ToString)
        LWL = ListM.Items.Add("Can Continue")
        LWL.SubItems.Add(A.CanPauseAndContinue.ToString)
        LWL = ListM.Items.Add("Can ShutDown")
        LWL.SubItems.Add(A.CanShutdown.ToString)
        LWL = ListM.Items.Add("Can Stop")
        LWL.SubItems.Add(A.CanStop.ToString)
    End Sub

    ''' <summary>
    ''' FilePath is a file path. Length throws if the file does not exist, after the name and directory
    ''' rows are already in the list.
    ''' </summary>
    Public Sub FileInfo(ByVal FilePath As String)

        Dim strB As String
        ListM.Items.Clear()

        ListM.Columns.Clear()
        ListM.Columns.Add("Field", 230, HorizontalAlignment.Left)
        ListM.Columns.Add("Value", 500, HorizontalAlignment.Left)

        ' Creating a FileInfo does not need the file to exist. The name, path and directory rows
        ' come from the path string alone.
        Dim F As New System.IO.FileInfo(FilePath)

        LWL = ListM.Items.Add("File Name", 40)
        LWL.SubItems.Add(F.Name)
        LWL = ListM.Items.Add("File Path", 40)
        LWL.SubItems.Add(F.FullName)
        LWL = ListM.Items.Add("Directory Name", 40)
        LWL.SubItems.Add(F.DirectoryName)
        LWL = ListM.Items.Add("File Size(Bytes)", 40)
        strB = F.Length
        LWL.SubItems.Add(strB)
        LWL = ListM.Items.Add("File Size(KB)", 40)
        ' In VB, / divides as Double, so sizes can be fractional: 1536 bytes gives 1.5 KB, and a
        ' 1048576-byte file gives 0.0009765625 GB.
        strB = F.Length / 1024
        LWL.SubItems.Add(strB)
        LWL = ListM.Items.Add("File Size(MB)", 40)
        strB = F.Length / 1048576
        LWL.SubItems.Add(strB)
        LWL = ListM.Items.Add("File Size(GB)", 40)
        strB = F.Length / 1073741824
        LWL.SubItems.Add(strB)
        LWL = ListM.Items.Add("Creation Time", 40)
        LWL.SubItems.Add(F.CreationTime.ToString)
        LWL = ListM.Items.Add("Last Access Time", 40)
        LWL.SubItems.Add(F.LastAccessTime.ToString)
        LWL = ListM.Items.Add("Last Write Time", 40)
        LWL.SubItems.Add(F.LastWriteTime.ToString)

    End Sub

    ''' <summary>
    ''' PrinterName is a printer name. Rows are added only when it exactly equals an entry of
    ''' InstalledPrinters; otherwise the list stays empty.
    ''' </summary>
    Public Sub PrinterDetails(ByVal PrinterName As String)

        ListM.Items.Clear()

        ListM.Columns.Clear()
        ListM.Columns.Add("Field", 120, HorizontalAlignment.Left)
        ListM.Columns.Add("Value", 70, HorizontalAlignment.Left)

        Dim xPrintSettings As New System.Drawing.Printing.PageSettings
        Dim Z As System.Drawing.Printing.PrinterSettings.StringCollection

        ' InstalledPrinters holds the names of the printers installed on this machine.
        Z = PrinterSettings.InstalledPrinters
        Dim xPage As New System.Drawing.Printing.PageSettings


        With xPage
            Dim A As Integer

            ' Each installed name is compared with PrinterName. On a match, the settings are
            ' pointed at that printer before any property is read, so the values shown belong to
            ' the chosen printer and not to the default one.
            For A = 0 To Z.Count - 1
                If Z(A) = PrinterName Then
                    .PrinterSettings.PrinterName = PrinterName

                    LWL = ListM.Items.Add("Can Duplex")
                    LWL.SubItems.Add(.PrinterSettings.CanDuplex.ToString)
                    LWL = ListM.Items.Add("From Page")
                    LWL.SubItems.Add(.PrinterSettings.FromPage.ToString)
                    LWL = ListM.Items.Add("Is Plotter")
                    LWL.SubItems.Add(.PrinterSettings.IsPlotter.ToString)
                    LWL = ListM.Items.Add("Is Valid")
                    LWL.SubItems.Add(.PrinterSettings.IsValid.ToString)
                    LWL = ListM.Items.Add("Landscape Angle")
                    LWL.SubItems.Add(.PrinterSettings.LandscapeAngle.ToString)
                    LWL = ListM.Items.Add("Maximum Copies")
                    LWL.SubItems.Add(.PrinterSettings.MaximumCopies.ToString)
                    LWL = ListM.Items.Add("Maximum Page")
                    LWL.SubItems.Add(.PrinterSettings.MaximumPage.ToString)
                    LWL = ListM.Items.Add("Minimum Page")
                    LWL.SubItems.Add(.PrinterSettings.MinimumPage.ToString)
                    LWL = ListM.Items.Add("Print Range")
                    LWL.SubItems.Add(.PrinterSettings.PrintRange.ToString)
                    LWL = ListM.Items.Add("Print To File")
                    LWL.SubItems.Add(.PrinterSettings.PrintToFile.ToString)
                    LWL = ListM.Items.Add("Supports Color")
                    LWL.SubItems.Add(.PrinterSettings.SupportsColor.ToString)
                    LWL = ListM.Items.Add("To Page")
                    LWL.SubItems.Add(.PrinterSettings.ToPage.ToString)

                End If
            Next
        End With
    End Sub

End Class
