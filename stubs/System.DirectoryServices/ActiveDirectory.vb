' Stand-in for System.DirectoryServices.ActiveDirectory.Domain: this machine's domain in the stand-in host state
' (see HostState.vb); its domain controllers are the machines of that domain whose DomainRole is 4 or 5.
Imports System.Xml

Namespace System.DirectoryServices.ActiveDirectory

    Public Class Domain
        Implements IDisposable

        Private ReadOnly m_name As String

        Private Sub New(ByVal name As String)
            m_name = name
        End Sub

        Public Shared Function GetCurrentDomain() As Domain
            ' Takes the domain of the first machine in the host state, where the real class uses
            ' the caller's security context.
            Dim all As List(Of XmlElement) = HostState.Machines(HostState.Load())
            If all.Count = 0 OrElse HostState.DomainOf(all(0)) = "" Then
                Throw New ActiveDirectoryOperationException("Current security context is not associated with an Active Directory domain or forest.")
            End If
            Return New Domain(HostState.DomainOf(all(0)))
        End Function

        Public Function FindAllDomainControllers() As DomainControllerCollection
            Dim list As New List(Of DomainController)
            For Each m As XmlElement In HostState.DomainMachines(HostState.Load(), m_name)
                If HostState.IsDomainController(m) Then list.Add(New DomainController(m.GetAttribute("name")))
            Next
            Return New DomainControllerCollection(list)
        End Function

        ''' <summary>
        ''' Empty here; the real Domain releases its directory objects.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class DomainController
        Implements IDisposable

        Private ReadOnly m_name As String

        Friend Sub New(ByVal name As String)
            m_name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_name
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class DomainControllerCollection
        Inherits ObjectModel.ReadOnlyCollection(Of DomainController)

        Friend Sub New(ByVal list As IList(Of DomainController))
            MyBase.New(list)
        End Sub
    End Class

    Public Class ActiveDirectoryOperationException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
