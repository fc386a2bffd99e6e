' Stand-in for the Windows service control manager (the framework's System.ServiceProcess.ServiceController),
' which Mono does not have. Built under the assembly name System.ServiceProcess and copied beside the program,
' it answers from the host state that stubs/System.Management reads (STANDIN_HOST): the services of this
' machine (the first machine) are its Win32_Service instances, its drivers its Win32_SystemDriver instances.
' ServiceName is Name, Status is State, CanStop is AcceptStop, CanPauseAndContinue is AcceptPause and
' CanShutdown is AcceptShutdown (absent: False). Start, Stop, Pause and Continue write the new State into the
' file. Only the types and members that the suite's parts call are here.
Imports System.Collections.Generic
Imports System.Management
Imports System.Xml

Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    <Flags>
    Public Enum ServiceType
        KernelDriver = 1
        FileSystemDriver = 2
        Adapter = 4
        RecognizerDriver = 8
        Win32OwnProcess = 16
        Win32ShareProcess = 32
        InteractiveProcess = 256
    End Enum

    Public Class ServiceController

        ' The WMI words for State and ServiceType, in the order of the enums' values.
        Private Shared ReadOnly StateWords As String() = {"Stopped", "Start Pending", "Stop Pending", "Running", "Continue Pending", "Pause Pending", "Paused"}
        Private Shared ReadOnly TypeWords As String() = {"Kernel Driver", "File System Driver", "Adapter", "Recognizer Driver", "Own Process", "Share Process"}

        Private ReadOnly className As String
        Private ReadOnly values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Private Sub New(ByVal className As String, ByVal obj As XmlElement)
            Me.className = className
            For Each p As XmlElement In obj.SelectNodes("property")
                values(p.GetAttribute("name")) = HostState.ReadValue(p)
            Next
        End Sub

        Public Shared Function GetServices() As ServiceController()
            Return Read("Win32_Service")
        End Function

        Public Shared Function GetDevices() As ServiceController()
            Return Read("Win32_SystemDriver")
        End Function

        Private Shared Function Read(ByVal className As String) As ServiceController()
            Dim doc As XmlDocument = HostState.Load()
            Dim list As New List(Of ServiceController)
            For Each obj As XmlElement In Objects(doc, className)
                list.Add(New ServiceController(className, obj))
            Next
            Return list.ToArray()
        End Function

        Private Shared Function Objects(ByVal doc As XmlDocument, ByVal className As String) As List(Of XmlElement)
            Dim list As New List(Of XmlElement)
            For Each obj As XmlElement In HostState.Machine(doc, "").SelectNodes("object")
                If HostState.Eq(obj.GetAttribute("class"), className) AndAlso obj.GetAttribute("namespace") = "" Then list.Add(obj)
            Next
            Return list
        End Function

        Private Function Value(ByVal name As String) As Object
            Dim v As Object = Nothing
            values.TryGetValue(name, v)
            Return v
        End Function

        Private Function Flag(ByVal name As String) As Boolean
            Return Value(name) IsNot Nothing AndAlso CBool(Value(name))
        End Function

        Public ReadOnly Property ServiceName() As String
            Get
                Return CStr(Value("Name"))
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return CStr(If(Value("DisplayName"), Value("Name")))
            End Get
        End Property

        Public ReadOnly Property Status() As ServiceControllerStatus
            Get
                Dim i As Integer = Array.FindIndex(StateWords, Function(w) HostState.Eq(w, CStr(Value("State"))))
                If i < 0 Then Throw New InvalidOperationException("Service " & ServiceName & " has no known state")
                Return CType(i + 1, ServiceControllerStatus)
            End Get
        End Property

        Public ReadOnly Property ServiceType() As ServiceType
            Get
                Dim i As Integer = Array.FindIndex(TypeWords, Function(w) HostState.Eq(w, CStr(Value("ServiceType"))))
                If i < 0 Then Throw New InvalidOperationException("Service " & ServiceName & " has no known type")
                ' This gives one flag per type word, so InteractiveProcess never appears. The
                ' framework class can report it together with Win32OwnProcess or
                ' Win32ShareProcess.
                Return CType(1 << i, ServiceType)
            End Get
        End Property

        Public ReadOnly Property CanStop() As Boolean
            Get
                Return Flag("AcceptStop") AndAlso Status <> ServiceControllerStatus.Stopped
            End Get
        End Property

        Public ReadOnly Property CanPauseAndContinue() As Boolean
            Get
                Return Flag("AcceptPause") AndAlso Status <> ServiceControllerStatus.Stopped
            End Get
        End Property

        Public ReadOnly Property CanShutdown() As Boolean
            Get
                Return Flag("AcceptShutdown")
            End Get
        End Property

        Public Sub Start()
            If Status <> ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("Cannot start service " & ServiceName & ": an instance of the service is already running.")
            ' The framework's Start returns once the request is sent, and the service then passes
            ' through StartPending. Here Running is written at once, and Stop, Pause and Continue
            ' likewise write their final state directly.
            SetState(ServiceControllerStatus.Running)
        End Sub

        Public Sub [Stop]()
            If Not CanStop Then Throw New InvalidOperationException("Cannot stop service " & ServiceName & ".")
            ' The framework's Stop first stops the dependent services. This one changes only this
            ' service's State and Started.
            SetState(ServiceControllerStatus.Stopped)
        End Sub

        Public Sub Pause()
            If Not CanPauseAndContinue OrElse Status <> ServiceControllerStatus.Running Then Throw New InvalidOperationException("Cannot pause service " & ServiceName & ".")
            SetState(ServiceControllerStatus.Paused)
        End Sub

        Public Sub [Continue]()
            If Not CanPauseAndContinue OrElse Status <> ServiceControllerStatus.Paused Then Throw New InvalidOperationException("Cannot resume service " & ServiceName & ".")
            SetState(ServiceControllerStatus.Running)
        End Sub

        ''' <summary>Writes the new State (and Started) of this service into the host state file.</summary>
        Private Sub SetState(ByVal state As ServiceControllerStatus)
            Dim doc As XmlDocument = HostState.Load()
            Dim obj As XmlElement = Objects(doc, className).Find(Function(o) HostState.Eq(CStr(HostState.ReadValue(CType(o.SelectSingleNode("property[@name='Name']"), XmlElement))), ServiceName))
            If obj Is Nothing Then Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '.'.")
            For Each name As String In {"State", "Started"}
                Dim p As XmlElement = CType(obj.SelectSingleNode("property[@name='" & name & "']"), XmlElement)
                Dim v As Object = If(name = "State", CObj(StateWords(state - 1)), CObj(state <> ServiceControllerStatus.Stopped))
                If p Is Nothing Then obj.AppendChild(HostState.WriteValue(doc, name, v)) Else obj.ReplaceChild(HostState.WriteValue(doc, name, v), p)
                values(name) = v
            Next
            HostState.Save(doc)
        End Sub

    End Class

End Namespace
