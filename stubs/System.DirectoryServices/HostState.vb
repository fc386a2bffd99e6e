' Stand-in for the directory (ADSI: WinNT:// and LDAP:// providers, DirectorySearcher, ActiveDirectory.Domain)
' of a Windows host, which Mono does not have. Built as System.DirectoryServices so that the parts compile and
' run unchanged. It reads the stand-in host state, the XML file named by STANDIN_HOST (empty host without it):
' a machine's children are its own Win32_UserAccount (User) and Win32_Group (Group) objects (IsOwnAccount), a
' domain's children are the machines whose Win32_ComputerSystem names that Domain (Computer).
Imports System.Xml

Friend Module HostState

    ''' <summary>The host state as it is in the file now (other stand-ins write it).</summary>
    Function Load() As XmlDocument
        Dim doc As New XmlDocument()
        Dim path As String = Environment.GetEnvironmentVariable("STANDIN_HOST")
        If String.IsNullOrEmpty(path) OrElse Not IO.File.Exists(path) Then doc.LoadXml("<host/>") Else doc.Load(path)
        Return doc
    End Function

    Function Machines(ByVal doc As XmlDocument) As List(Of XmlElement)
        Dim list As New List(Of XmlElement)
        For Each m As XmlElement In doc.SelectNodes("/host/machine")
            list.Add(m)
        Next
        Return list
    End Function

    ''' <summary>The machine a name means: its own name, or this machine (".", localhost, MachineName).</summary>
    Function FindMachine(ByVal doc As XmlDocument, ByVal name As String) As XmlElement
        Dim all As List(Of XmlElement) = Machines(doc)
        For Each m As XmlElement In all
            If String.Equals(m.GetAttribute("name"), name, StringComparison.OrdinalIgnoreCase) Then Return m
        Next
        If all.Count > 0 AndAlso (name = "" OrElse name = "." OrElse String.Equals(name, "localhost", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(name, Environment.MachineName, StringComparison.OrdinalIgnoreCase)) Then Return all(0)
        Return Nothing
    End Function

    ''' <summary>The objects of a WMI class (namespace root\cimv2) on a machine.</summary>
    Function Objects(ByVal machine As XmlElement, ByVal className As String) As List(Of XmlElement)
        Dim list As New List(Of XmlElement)
        For Each o As XmlElement In machine.SelectNodes("object")
            Dim ns As String = o.GetAttribute("namespace")
            If String.Equals(o.GetAttribute("class"), className, StringComparison.OrdinalIgnoreCase) AndAlso
               (ns = "" OrElse String.Equals(ns, "root\cimv2", StringComparison.OrdinalIgnoreCase)) Then list.Add(o)
        Next
        Return list
    End Function

    ''' <summary>A property's text, or "" where it is not there.</summary>
    Function Prop(ByVal obj As XmlElement, ByVal name As String) As String
        If obj Is Nothing Then Return ""
        For Each p As XmlElement In obj.SelectNodes("property")
            If String.Equals(p.GetAttribute("name"), name, StringComparison.OrdinalIgnoreCase) Then Return p.InnerText.Trim()
        Next
        Return ""
    End Function

    ''' <summary>A property of a machine's Win32_ComputerSystem (Domain, DomainRole).</summary>
    Function SystemProp(ByVal machine As XmlElement, ByVal name As String) As String
        Dim cs As List(Of XmlElement) = Objects(machine, "Win32_ComputerSystem")
        Return If(cs.Count = 0, "", Prop(cs(0), name))
    End Function

    Function DomainOf(ByVal machine As XmlElement) As String
        Return SystemProp(machine, "Domain")
    End Function

    Function IsDomainController(ByVal machine As XmlElement) As Boolean
        Dim role As String = SystemProp(machine, "DomainRole")
        Return role = "4" OrElse role = "5"
    End Function

    ''' <summary>
    ''' An account (Win32_UserAccount, Win32_Group) that the machine holds itself: its Domain is the machine, or
    ''' not given, or on a domain controller the domain. WMI lists the domain's accounts on a member too; WinNT
    ''' does not.
    ''' </summary>
    Function IsOwnAccount(ByVal machine As XmlElement, ByVal account As XmlElement) As Boolean
        Dim domain As String = Prop(account, "Domain")
        Return domain = "" OrElse String.Equals(domain, machine.GetAttribute("name"), StringComparison.OrdinalIgnoreCase) _
            OrElse (IsDomainController(machine) AndAlso SameDomain(domain, DomainOf(machine)))
    End Function

    ''' <summary>A DNS name (lab.example) and its first label (LAB, as WinNT names it) are one domain.</summary>
    Function SameDomain(ByVal a As String, ByVal b As String) As Boolean
        Return String.Equals(a.Split("."c)(0), b.Split("."c)(0), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The machines of a domain, in file order.</summary>
    Function DomainMachines(ByVal doc As XmlDocument, ByVal domain As String) As List(Of XmlElement)
        Dim list As New List(Of XmlElement)
        For Each m As XmlElement In Machines(doc)
            If domain <> "" AndAlso SameDomain(DomainOf(m), domain) Then list.Add(m)
        Next
        Return list
    End Function

End Module
