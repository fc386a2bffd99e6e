' Stand-in for System.DirectoryServices.DirectorySearcher: walks the stand-in host's directory tree (see
' HostState.vb) below an entry; each result has the property "name".
Imports System.Xml

Namespace System.DirectoryServices

    Public Class DirectorySearcher
        Inherits ComponentModel.Component

        Private ReadOnly m_root As DirectoryEntry

        Public Sub New(ByVal searchRoot As DirectoryEntry)
            m_root = searchRoot
        End Sub

        Public Property SearchScope As SearchScope = SearchScope.Subtree

        Public Function FindAll() As SearchResultCollection
            Dim doc As XmlDocument = HostState.Load()
            Dim results As New List(Of SearchResult)
            Dim level As New List(Of DirectoryNode)
            level.Add(m_root.Node)
            If SearchScope <> SearchScope.OneLevel Then results.Add(New SearchResult(m_root.Node))
            Dim depth As Integer = 0
            While level.Count > 0 AndAlso SearchScope <> SearchScope.Base AndAlso (depth = 0 OrElse SearchScope = SearchScope.Subtree)
                Dim nextLevel As New List(Of DirectoryNode)
                For Each n As DirectoryNode In level
                    For Each c As DirectoryNode In n.Children(doc)
                        results.Add(New SearchResult(c))
                        nextLevel.Add(c)
                    Next
                Next
                level = nextLevel
                depth += 1
            End While
            Return New SearchResultCollection(results)
        End Function
    End Class

    Public Class SearchResultCollection
        Inherits ObjectModel.ReadOnlyCollection(Of SearchResult)
        Implements IDisposable

        Friend Sub New(ByVal list As IList(Of SearchResult))
            MyBase.New(list)
        End Sub

        ''' <summary>
        ''' Dispose does nothing in this stub, while the real collection releases the unmanaged
        ''' search handle it holds.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SearchResult
        Private ReadOnly m_properties As New ResultPropertyCollection

        Friend Sub New(ByVal node As DirectoryNode)
            ' Only "name" is filled in this stub, whereas real results also carry "adspath" for
            ' every entry found.
            m_properties.Values("name") = New ResultPropertyValueCollection(New Object() {node.Name})
        End Sub

        Public ReadOnly Property Properties As ResultPropertyCollection
            Get
                Return m_properties
            End Get
        End Property
    End Class

    Public Class ResultPropertyCollection
        Friend ReadOnly Values As New Dictionary(Of String, ResultPropertyValueCollection)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>A property the result does not have is an empty collection.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As ResultPropertyValueCollection
            Get
                If Values.ContainsKey(name) Then Return Values(name)
                Return New ResultPropertyValueCollection(New Object() {})
            End Get
        End Property
    End Class

    Public Class ResultPropertyValueCollection
        Inherits ObjectModel.ReadOnlyCollection(Of Object)

        Friend Sub New(ByVal values As IList(Of Object))
            MyBase.New(values)
        End Sub
    End Class

End Namespace
