' Stand-in for WMI (the framework's System.Management), which does not run under Mono. Built under the
' assembly name System.Management and copied beside the program, it answers from the host state: the
' XML file named by the environment variable STANDIN_HOST (no file: an empty host). Each <machine> holds
' <object class="..."> instances with typed <property> values; the first machine is this machine.
' Queries read the file; a method call is written into it as <call method="..."> with its in-parameters
' (under the object, or under the machine for a class method) and returns ReturnValue 0. Only the
' types and members that the suite's parts call are here.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace System.Management

    ''' <summary>Reads and writes the host state file and answers queries from it.</summary>
    Friend NotInheritable Class HostState

        Friend Const DefaultNamespace As String = "root\cimv2"

        Private Shared ReadOnly CimTypes As String() = {"String", "Boolean", "UInt8", "UInt16", "UInt32", "UInt64", "SInt8", "SInt16", "SInt32", "SInt64", "Real32", "Real64"}
        Private Shared ReadOnly ClrTypes As Type() = {GetType(String), GetType(Boolean), GetType(Byte), GetType(UInt16), GetType(UInt32), GetType(UInt64), GetType(SByte), GetType(Int16), GetType(Int32), GetType(Int64), GetType(Single), GetType(Double)}

        Private Shared Function FilePath() As String
            Return Environment.GetEnvironmentVariable("STANDIN_HOST")
        End Function

        Friend Shared Function Load() As XmlDocument
            Dim doc As New XmlDocument
            If String.IsNullOrEmpty(FilePath()) OrElse Not IO.File.Exists(FilePath()) Then
                doc.LoadXml("<host/>")
            Else
                doc.Load(FilePath())
            End If
            Return doc
        End Function

        Friend Shared Sub Save(ByVal doc As XmlDocument)
            If String.IsNullOrEmpty(FilePath()) Then Return
            Dim settings As New XmlWriterSettings With {.Indent = True, .Encoding = New Text.UTF8Encoding(False)}
            Using w As XmlWriter = XmlWriter.Create(FilePath(), settings)
                doc.Save(w)
            End Using
        End Sub

        ''' <summary>Splits "\\NAME\root\cimv2" into machine and namespace; no machine means this one.</summary>
        Friend Shared Sub SplitScope(ByVal scope As String, ByRef machine As String, ByRef ns As String)
            machine = ""
            ns = If(scope, "")
            If ns.StartsWith("\\") OrElse ns.StartsWith("//") Then
                Dim cut As Integer = ns.IndexOfAny(New Char() {"\"c, "/"c}, 2)
                If cut < 0 Then cut = ns.Length
                machine = ns.Substring(2, cut - 2)
                ns = ns.Substring(Math.Min(cut + 1, ns.Length))
            End If
            If ns = "" Then ns = DefaultNamespace
        End Sub

        Friend Shared Function Machine(ByVal doc As XmlDocument, ByVal name As String) As XmlElement
            Dim all As XmlNodeList = doc.DocumentElement.SelectNodes("machine")
            If all.Count = 0 Then Throw New ManagementException("The host state holds no machine")
            Dim first As XmlElement = CType(all(0), XmlElement)
            If name = "" OrElse name = "." OrElse Eq(name, "localhost") OrElse Eq(name, Environment.MachineName) Then Return first
            For Each m As XmlElement In all
                If Eq(m.GetAttribute("name"), name) Then Return m
            Next
            Throw New ManagementException("The RPC server is unavailable: " & name)
        End Function

        Friend Shared Function Eq(ByVal a As String, ByVal b As String) As Boolean
            Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function IsOf(ByVal obj As XmlElement, ByVal className As String, ByVal ns As String) As Boolean
            Dim objNs As String = obj.GetAttribute("namespace")
            Return Eq(obj.GetAttribute("class"), className) AndAlso Eq(If(objNs = "", DefaultNamespace, objNs), ns)
        End Function

        ''' <summary>The machine's instances of a class; a class that no machine has is unknown.</summary>
        Friend Shared Function Instances(ByVal doc As XmlDocument, ByVal scope As String, ByVal className As String) As List(Of ManagementObject)
            Dim machineName As String = Nothing, ns As String = Nothing
            SplitScope(scope, machineName, ns)
            Dim m As XmlElement = Machine(doc, machineName)
            Dim found As New List(Of ManagementObject)
            Dim known As Boolean = False
            For Each obj As XmlElement In doc.DocumentElement.SelectNodes("machine/object")
                If IsOf(obj, className, ns) Then
                    known = True
                    If obj.ParentNode Is m Then found.Add(New ManagementObject(m, obj))
                End If
            Next
            If Not known Then Throw New ManagementException("Invalid class " & className)
            Return found
        End Function

        ''' <summary>Runs "SELECT ... FROM Class [WHERE Prop = literal | Prop LIKE 'pattern' [AND ...]]".</summary>
        Friend Shared Function Query(ByVal scope As String, ByVal wql As String) As List(Of ManagementObject)
            Dim q As Match = Regex.Match(wql, "^\s*SELECT\s+.+?\s+FROM\s+(\w+)(?:\s+WHERE\s+(.+?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not q.Success Then Throw New ManagementException("Invalid query")
            Dim conditions As New List(Of String())
            If q.Groups(2).Success Then
                Dim pos As Integer = 0
                Dim c As Match = Regex.Match(q.Groups(2).Value, "\G\s*(\w+)\s*(=|LIKE\b)\s*('(?:\\.|[^'\\])*'|""(?:\\.|[^""\\])*""|[^\s'""]+)\s*(?:AND\s+|$)", RegexOptions.IgnoreCase)
                Do While c.Success AndAlso c.Length > 0
                    Dim literal As String = c.Groups(3).Value
                    If literal.StartsWith("'") OrElse literal.StartsWith("""") Then
                        literal = Regex.Replace(literal.Substring(1, literal.Length - 2), "\\(.)", "$1")
                    End If
                    conditions.Add(New String() {c.Groups(1).Value, c.Groups(2).Value.ToUpperInvariant(), literal})
                    pos = c.Index + c.Length
                    c = c.NextMatch()
                Loop
                If pos <> q.Groups(2).Value.Length Then Throw New ManagementException("Invalid query")
            End If
            Dim result As New List(Of ManagementObject)
            For Each mo As ManagementObject In Instances(Load(), scope, q.Groups(1).Value)
                If conditions.TrueForAll(Function(cond) Matches(mo(cond(0)), cond(1), cond(2))) Then result.Add(mo)
            Next
            Return result
        End Function

        Private Shared Function Matches(ByVal value As Object, ByVal op As String, ByVal literal As String) As Boolean
            If value Is Nothing OrElse TypeOf value Is Array Then Return False
            Dim text As String = Convert.ToString(value, CultureInfo.InvariantCulture)
            If op = "=" Then Return Eq(text, literal)
            Dim pattern As String = "^" & Regex.Escape(literal).Replace("%", ".*").Replace("_", ".") & "$"
            Return Regex.IsMatch(text, pattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function

        ''' <summary>The value of a &lt;property&gt;: its type attribute is a CIM type name, "[]" an array of &lt;value&gt;s.</summary>
        Friend Shared Function ReadValue(ByVal p As XmlElement) As Object
            Dim cim As String = p.GetAttribute("type")
            If cim = "" Then cim = "String"
            Dim isArray As Boolean = cim.EndsWith("[]")
            Dim i As Integer = Array.FindIndex(CimTypes, Function(t) Eq(t, cim.TrimEnd("["c, "]"c)))
            If i < 0 Then Throw New ManagementException("Type mismatch: " & cim)
            If Not isArray Then Return Convert.ChangeType(p.InnerText, ClrTypes(i), CultureInfo.InvariantCulture)
            Dim values As XmlNodeList = p.SelectNodes("value")
            Dim arr As Array = Array.CreateInstance(ClrTypes(i), values.Count)
            For v As Integer = 0 To values.Count - 1
                arr.SetValue(Convert.ChangeType(values(v).InnerText, ClrTypes(i), CultureInfo.InvariantCulture), v)
            Next
            Return arr
        End Function

        ''' <summary>A &lt;property&gt; element holding a value, in the form ReadValue reads.</summary>
        Friend Shared Function WriteValue(ByVal doc As XmlDocument, ByVal name As String, ByVal value As Object) As XmlElement
            Dim p As XmlElement = doc.CreateElement("property")
            p.SetAttribute("name", name)
            Dim t As Type = value.GetType()
            Dim i As Integer = Array.IndexOf(ClrTypes, If(t.IsArray, t.GetElementType(), t))
            Dim cim As String = If(i < 0, "String", CimTypes(i)) & If(t.IsArray, "[]", "")
            If cim <> "String" Then p.SetAttribute("type", cim)
            If t.IsArray Then
                For Each item As Object In CType(value, Array)
                    p.AppendChild(doc.CreateElement("value")).InnerText = Convert.ToString(item, CultureInfo.InvariantCulture)
                Next
            Else
                p.InnerText = Convert.ToString(value, CultureInfo.InvariantCulture)
            End If
            Return p
        End Function

    End Class

    ''' <summary>The error WMI raises: unknown machine, class, query or object.</summary>
    Public Class ManagementException
        Inherits SystemException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

    End Class

    ''' <summary>Passed as Nothing by the callers.</summary>
    Public Class ObjectGetOptions
    End Class

    ''' <summary>Passed as Nothing by the callers.</summary>
    Public Class InvokeMethodOptions
    End Class

End Namespace
