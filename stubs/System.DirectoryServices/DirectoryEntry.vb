' Stand-in for System.DirectoryServices.DirectoryEntry over the stand-in host state (see HostState.vb).
Imports System.Xml
Imports System.Runtime.InteropServices

Namespace System.DirectoryServices

    Public Enum AuthenticationTypes
        None = 0
        Secure = 1
    End Enum

    Public Enum SearchScope
        Base = 0
        OneLevel = 1
        Subtree = 2
    End Enum

    ''' <summary>An object of the host's directory: a domain, a computer, a user or a group.</summary>
    Friend Class DirectoryNode
        Public SchemaClassName As String
        Public Name As String
        Public Machine As XmlElement

        Public Sub New(ByVal schemaClassName As String, ByVal name As String, ByVal machine As XmlElement)
            Me.SchemaClassName = schemaClassName
            Me.Name = name
            Me.Machine = machine
        End Sub

        Public Function Children(ByVal doc As XmlDocument) As List(Of DirectoryNode)
            Dim list As New List(Of DirectoryNode)
            If SchemaClassName = "Domain" Then
                ' A domain lists only its computers here; under the real WinNT provider it also
                ' holds users and groups.
                For Each m As XmlElement In HostState.DomainMachines(doc, Name)
                    list.Add(New DirectoryNode("Computer", m.GetAttribute("name"), m))
                Next
            ElseIf SchemaClassName = "Computer" Then
                ' A computer lists only its users and groups here; the real WinNT provider also
                ' gives its services and other objects.
                For Each u As XmlElement In HostState.Objects(Machine, "Win32_UserAccount")
                    If HostState.IsOwnAccount(Machine, u) Then list.Add(New DirectoryNode("User", HostState.Prop(u, "Name"), Machine))
                Next
                For Each g As XmlElement In HostState.Objects(Machine, "Win32_Group")
                    If HostState.IsOwnAccount(Machine, g) Then list.Add(New DirectoryNode("Group", HostState.Prop(g, "Name"), Machine))
                Next
            End If
            Return list
        End Function

        ''' <summary>
        ''' The object a path names. WinNT://A/B/C: A is a domain or a machine, B and C its children by name.
        ''' LDAP://[server/]CN=x,DC=a,DC=b: the domain a(.b), then the CN names from the right. An empty path,
        ''' or LDAP:// alone, is this machine's domain.
        ''' </summary>
        Public Shared Function Resolve(ByVal doc As XmlDocument, ByVal path As String) As DirectoryNode
            Dim rest As String = If(path, "")
            Dim i As Integer = rest.IndexOf("://")
            If i >= 0 Then rest = rest.Substring(i + 3)
            Dim names As New List(Of String)
            If rest.Contains("=") Then
                If rest.Contains("/") Then rest = rest.Substring(rest.LastIndexOf("/"c) + 1)
                Dim dcs As New List(Of String)
                For Each rdn As String In rest.Split(","c)
                    Dim kv() As String = rdn.Split("="c)
                    If kv(0).Trim().ToUpperInvariant() = "DC" Then dcs.Add(kv(1).Trim()) Else names.Insert(0, kv(1).Trim())
                Next
                names.Insert(0, String.Join(".", dcs.ToArray()))
            Else
                For Each s As String In rest.Split("/"c)
                    If s <> "" Then names.Add(s.Split(","c)(0))
                Next
            End If
            Dim all As List(Of XmlElement) = HostState.Machines(doc)
            If names.Count = 0 OrElse names(0) = "" Then
                If all.Count = 0 Then Throw New COMException("The specified domain either does not exist or could not be contacted.", &H8007054B)
                names.Insert(0, HostState.DomainOf(all(0)))
                If names.Count > 1 AndAlso names(1) = "" Then names.RemoveAt(1)
            End If
            Dim node As DirectoryNode
            If HostState.DomainMachines(doc, names(0)).Count > 0 Then
                node = New DirectoryNode("Domain", HostState.DomainOf(HostState.DomainMachines(doc, names(0))(0)), Nothing)
            Else
                Dim m As XmlElement = HostState.FindMachine(doc, names(0))
                If m Is Nothing Then Throw New COMException("The network path was not found.", &H80070035)
                node = New DirectoryNode("Computer", m.GetAttribute("name"), m)
            End If
            For k As Integer = 1 To names.Count - 1
                Dim found As DirectoryNode = Nothing
                For Each c As DirectoryNode In node.Children(doc)
                    If String.Equals(c.Name, names(k), StringComparison.OrdinalIgnoreCase) Then found = c : Exit For
                Next
                If found Is Nothing Then Throw New COMException("There is no such object on the server.", &H80072030)
                node = found
            Next
            Return node
        End Function
    End Class

    Public Class DirectoryEntry
        Inherits ComponentModel.Component

        Private ReadOnly m_path As String
        Private ReadOnly m_authenticationType As AuthenticationTypes
        Private m_node As DirectoryNode

        Public Sub New(ByVal path As String)
            Me.New(path, Nothing, Nothing, AuthenticationTypes.Secure)
        End Sub

        Public Sub New(ByVal path As String, ByVal username As String, ByVal password As String)
            Me.New(path, username, password, AuthenticationTypes.Secure)
        End Sub

        ''' <summary>
        ''' The user name and password are dropped, and the authentication type is only passed on to
        ''' children; the real class binds with them.
        ''' </summary>
        Public Sub New(ByVal path As String, ByVal username As String, ByVal password As String, ByVal authenticationType As AuthenticationTypes)
            m_path = path
            m_authenticationType = authenticationType
        End Sub

        Friend Sub New(ByVal node As DirectoryNode, ByVal authenticationType As AuthenticationTypes)
            m_node = node
            m_authenticationType = authenticationType
        End Sub

        ''' <summary>Binds on first use, as ADSI does: an unknown path throws then.</summary>
        Friend ReadOnly Property Node As DirectoryNode
            Get
                If m_node Is Nothing Then m_node = DirectoryNode.Resolve(HostState.Load(), m_path)
                Return m_node
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                ' Gives the bare name for any path, where the real class gives an LDAP entry's
                ' relative name, such as CN=x.
                Return Node.Name
            End Get
        End Property

        Public ReadOnly Property SchemaClassName As String
            Get
                Return Node.SchemaClassName
            End Get
        End Property

        Public ReadOnly Property AuthenticationType As AuthenticationTypes
            Get
                Return m_authenticationType
            End Get
        End Property

        ''' <summary>
        ''' Stored but never read in this stub; in the real class it controls property caching.
        ''' </summary>
        Public Property UsePropertyCache As Boolean = True

        ''' <summary>Kept with the entry, as ADSI keeps a container's filter: each Children shares it.</summary>
        Friend ReadOnly SchemaFilter As New SchemaNameCollection

        Public ReadOnly Property Children As DirectoryEntries
            Get
                Return New DirectoryEntries(Me)
            End Get
        End Property
    End Class

    ''' <summary>The schema classes that DirectoryEntries lists; empty lists all.</summary>
    Public Class SchemaNameCollection
        Inherits ObjectModel.Collection(Of String)
    End Class

    Public Class DirectoryEntries
        Implements IEnumerable

        Private ReadOnly m_parent As DirectoryEntry

        Friend Sub New(ByVal parent As DirectoryEntry)
            m_parent = parent
        End Sub

        Public ReadOnly Property SchemaFilter As SchemaNameCollection
            Get
                Return m_parent.SchemaFilter
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of DirectoryEntry)
            For Each c As DirectoryNode In m_parent.Node.Children(HostState.Load())
                Dim wanted As Boolean = SchemaFilter.Count = 0
                For Each s As String In SchemaFilter
                    If String.Equals(s, c.SchemaClassName, StringComparison.OrdinalIgnoreCase) Then wanted = True
                Next
                If wanted Then list.Add(New DirectoryEntry(c, m_parent.AuthenticationType))
            Next
            Return list.GetEnumerator()
        End Function
    End Class

End Namespace
