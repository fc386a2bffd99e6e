' Stand-in for WMI (System.Management): the objects, classes, searches and collections that the parts
' call, over the host state (see HostState.vb).
Imports System.Collections
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace System.Management

    ''' <summary>A bag of named values: an instance's properties, or a method's parameters.</summary>
    Public Class ManagementBaseObject
        Implements IDisposable

        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Overridable Sub Bind()
        End Sub

        ''' <summary>A property that is not there reads as Nothing.</summary>
        Default Public Property Item(ByVal propertyName As String) As Object
            Get
                ' A property the object lacks reads as Nothing in this stub, unlike WMI, which
                ' raises ManagementException ("Not found") for an unknown property name.
                Bind()
                Dim value As Object = Nothing
                Values.TryGetValue(propertyName, value)
                Return value
            End Get
            Set(ByVal value As Object)
                Bind()
                Values(propertyName) = value
            End Set
        End Property

        Public ReadOnly Property Properties() As PropertyDataCollection
            Get
                Return New PropertyDataCollection(Me)
            End Get
        End Property

        ''' <summary>
        ''' Dispose does nothing in this stub, while the real object releases the COM object behind
        ''' it.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class PropertyDataCollection
        Implements IEnumerable

        Private ReadOnly owner As ManagementBaseObject

        Friend Sub New(ByVal owner As ManagementBaseObject)
            Me.owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                Return New PropertyData(owner, propertyName)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            owner.Bind()
            Dim all As New List(Of PropertyData)
            For Each name As String In owner.Values.Keys
                all.Add(New PropertyData(owner, name))
            Next
            Return all.GetEnumerator()
        End Function

    End Class

    Public Class PropertyData

        Private ReadOnly owner As ManagementBaseObject
        Private ReadOnly propertyName As String

        Friend Sub New(ByVal owner As ManagementBaseObject, ByVal propertyName As String)
            Me.owner = owner
            Me.propertyName = propertyName
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return propertyName
            End Get
        End Property

        Public Property Value() As Object
            Get
                Return owner(propertyName)
            End Get
            Set(ByVal value As Object)
                owner(propertyName) = value
            End Set
        End Property

    End Class

    ''' <summary>A WMI path: [\\server\namespace:]relative path, such as Win32_Share or Win32_Service.Name='x'.</summary>
    Public Class ManagementPath

        Private scopePart As String = ""
        Private relative As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal path As String)
            path = If(path, "")
            Dim colon As Integer = path.IndexOf(":"c)
            If colon >= 0 AndAlso (path.StartsWith("\\") OrElse path.StartsWith("//") OrElse path.IndexOf("\"c) < colon) Then
                scopePart = path.Substring(0, colon)
                relative = path.Substring(colon + 1)
            Else
                relative = path
            End If
        End Sub

        Public Property RelativePath() As String
            Get
                Return relative
            End Get
            Set(ByVal value As String)
                relative = If(value, "")
            End Set
        End Property

        Friend ReadOnly Property Scope() As String
            Get
                Return scopePart
            End Get
        End Property

        ''' <summary>The class name: the relative path up to its key list.</summary>
        Friend ReadOnly Property ClassName() As String
            Get
                Dim dot As Integer = relative.IndexOf("."c)
                Return If(dot < 0, relative, relative.Substring(0, dot))
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return If(scopePart = "", relative, scopePart & ":" & relative)
        End Function

    End Class

    ''' <summary>A machine and namespace: "\\NAME\root\cimv2", or "root\cimv2" for this machine.</summary>
    Public Class ManagementScope

        Friend ReadOnly PathString As String

        Public Sub New(ByVal path As String)
            PathString = path
        End Sub

        ''' <summary>Raises ManagementException for a machine that the host state does not hold.</summary>
        Public Sub Connect()
            Dim machine As String = Nothing, ns As String = Nothing
            HostState.SplitScope(PathString, machine, ns)
            ' The namespace part is split off but never checked here, unlike WMI, which raises
            ' ManagementException for an invalid namespace. An unknown machine raises
            ' ManagementException in this stub, while WMI fails to reach such a host with a
            ' COMException (the RPC server is unavailable).
            HostState.Machine(HostState.Load(), machine)
        End Sub

    End Class

    Public Class ObjectQuery

        Public Property QueryString() As String

        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub

    End Class

    ''' <summary>An instance: from a query, or bound by its path ("Class.Key='value'") on first use.</summary>
    Public Class ManagementObject
        Inherits ManagementBaseObject

        Protected scopeString As String
        Private objectPath As ManagementPath
        Private machineName As String
        Private ordinal As Integer = -1

        Public Sub New(ByVal scopeString As String, ByVal pathString As String, ByVal options As ObjectGetOptions)
            Me.scopeString = scopeString
            objectPath = New ManagementPath(pathString)
        End Sub

        Protected Sub New(ByVal scope As ManagementScope, ByVal path As ManagementPath)
            scopeString = If(scope Is Nothing, Nothing, scope.PathString)
            objectPath = If(path, New ManagementPath())
        End Sub

        Friend Sub New(ByVal machine As XmlElement, ByVal obj As XmlElement)
            objectPath = New ManagementPath(obj.GetAttribute("class"))
            Take(machine, obj)
        End Sub

        Private Sub Take(ByVal machine As XmlElement, ByVal obj As XmlElement)
            machineName = machine.GetAttribute("name")
            ordinal = 0
            Dim sibling As XmlNode = obj.PreviousSibling
            Do While sibling IsNot Nothing
                If sibling.Name = "object" Then ordinal += 1
                sibling = sibling.PreviousSibling
            Loop
            For Each p As XmlElement In obj.SelectNodes("property")
                Values(p.GetAttribute("name")) = HostState.ReadValue(p)
            Next
        End Sub

        Public Property Path() As ManagementPath
            Get
                Return objectPath
            End Get
            Set(ByVal value As ManagementPath)
                objectPath = value
            End Set
        End Property

        ''' <summary>The machine and namespace the object lives in; a server in the path wins over the scope.</summary>
        Friend ReadOnly Property EffectiveScope() As String
            Get
                Return If(objectPath.Scope <> "", objectPath.Scope, scopeString)
            End Get
        End Property

        ''' <summary>Finds the instance whose key properties hold the values of the path.</summary>
        Friend Overrides Sub Bind()
            If ordinal >= 0 Then Return
            Dim doc As XmlDocument = HostState.Load()
            Dim keys As MatchCollection = Regex.Matches(objectPath.RelativePath.Substring(objectPath.ClassName.Length), "(\w+)\s*=\s*(?:'((?:\\.|[^'\\])*)'|""((?:\\.|[^""\\])*)""|([^,]*))")
            For Each candidate As ManagementObject In HostState.Instances(doc, EffectiveScope, objectPath.ClassName)
                Dim all As Boolean = keys.Count > 0
                For Each k As Match In keys
                    Dim wanted As String = Regex.Replace(k.Groups(2).Value & k.Groups(3).Value & k.Groups(4).Value.Trim(), "\\(.)", "$1")
                    If Not HostState.Eq(Convert.ToString(candidate(k.Groups(1).Value), Globalization.CultureInfo.InvariantCulture), wanted) Then all = False
                Next
                If all Then
                    machineName = candidate.machineName
                    ordinal = candidate.ordinal
                    For Each kv As KeyValuePair(Of String, Object) In candidate.Values
                        If Not Values.ContainsKey(kv.Key) Then Values(kv.Key) = kv.Value
                    Next
                    Return
                End If
            Next
            Throw New ManagementException("Not found")
        End Sub

        ''' <summary>An empty bag that takes any parameter name.</summary>
        Public Function GetMethodParameters(ByVal methodName As String) As ManagementBaseObject
            ' The method name is ignored in this stub, whereas WMI builds the bag from the
            ' method's declared in-parameters and raises ManagementException for a method the
            ' class does not have.
            Return New ManagementBaseObject()
        End Function

        ''' <summary>The element a method call is recorded under.</summary>
        Friend Overridable Function CallTarget(ByVal doc As XmlDocument) As XmlElement
            Bind()
            Return CType(HostState.Machine(doc, machineName).SelectNodes("object")(ordinal), XmlElement)
        End Function

        ''' <summary>Records the call with its in-parameters in the host state; ReturnValue is 0.</summary>
        Public Function InvokeMethod(ByVal methodName As String, ByVal inParameters As ManagementBaseObject, ByVal options As InvokeMethodOptions) As ManagementBaseObject
            Dim doc As XmlDocument = HostState.Load()
            Dim target As XmlElement = CallTarget(doc)
            Dim record As XmlElement = doc.CreateElement("call")
            If TypeOf Me Is ManagementClass Then record.SetAttribute("class", objectPath.ClassName)
            record.SetAttribute("method", methodName)
            If inParameters IsNot Nothing Then
                For Each kv As KeyValuePair(Of String, Object) In inParameters.Values
                    If kv.Value IsNot Nothing Then record.AppendChild(HostState.WriteValue(doc, kv.Key, kv.Value))
                Next
            End If
            target.AppendChild(record)
            HostState.Save(doc)
            Dim result As New ManagementBaseObject()
            result.Values("ReturnValue") = 0UI
            Return result
        End Function

    End Class

    ''' <summary>A class: its instances, and its class methods (recorded under the machine).</summary>
    Public Class ManagementClass
        Inherits ManagementObject

        Public Sub New(ByVal path As String)
            MyBase.New(Nothing, New ManagementPath(path))
        End Sub

        Public Sub New(ByVal scope As ManagementScope, ByVal path As ManagementPath, ByVal options As ObjectGetOptions)
            MyBase.New(scope, path)
        End Sub

        Friend Overrides Sub Bind()
        End Sub

        Friend Overrides Function CallTarget(ByVal doc As XmlDocument) As XmlElement
            Dim machine As String = Nothing, ns As String = Nothing
            HostState.SplitScope(EffectiveScope, machine, ns)
            HostState.Instances(doc, EffectiveScope, Path.ClassName)
            Return HostState.Machine(doc, machine)
        End Function

        ''' <summary>Read when enumerated, as WMI does: an unknown class raises then.</summary>
        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(Function() HostState.Instances(HostState.Load(), EffectiveScope, Path.ClassName))
        End Function

    End Class

    Public Class ManagementObjectSearcher

        Private ReadOnly scopeString As String
        Private ReadOnly queryString As String

        Public Sub New(ByVal queryString As String)
            Me.queryString = queryString
        End Sub

        Public Sub New(ByVal scope As String, ByVal queryString As String)
            scopeString = scope
            Me.queryString = queryString
        End Sub

        Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
            scopeString = If(scope Is Nothing, Nothing, scope.PathString)
            queryString = query.QueryString
        End Sub

        ''' <summary>Runs the query when the result is enumerated or counted.</summary>
        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(Function() HostState.Query(scopeString, queryString))
        End Function

    End Class

    ''' <summary>The result of a query; each enumeration runs it again.</summary>
    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable

        Private ReadOnly run As Func(Of List(Of ManagementObject))

        Friend Sub New(ByVal run As Func(Of List(Of ManagementObject)))
            Me.run = run
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return run().Count
            End Get
        End Property

        Public Function GetEnumerator() As ManagementObjectEnumerator
            Return New ManagementObjectEnumerator(run())
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        ''' <summary>
        ''' Dispose does nothing in this stub, while the real collection releases the enumeration it
        ''' holds.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Public Class ManagementObjectEnumerator
            Implements IEnumerator, IDisposable

            Private ReadOnly items As List(Of ManagementObject)
            Private index As Integer = -1

            Friend Sub New(ByVal items As List(Of ManagementObject))
                Me.items = items
            End Sub

            Public ReadOnly Property Current() As ManagementBaseObject
                Get
                    If index < 0 OrElse index >= items.Count Then Throw New InvalidOperationException()
                    Return items(index)
                End Get
            End Property

            Private ReadOnly Property Current1() As Object Implements IEnumerator.Current
                Get
                    Return Current
                End Get
            End Property

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                If index < items.Count Then index += 1
                Return index < items.Count
            End Function

            Public Sub Reset() Implements IEnumerator.Reset
                index = -1
            End Sub

            Public Sub Dispose() Implements IDisposable.Dispose
            End Sub

        End Class

    End Class

End Namespace
