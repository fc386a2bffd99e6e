Imports System.Management
Imports System.DirectoryServices

''' <summary>
''' What the forms read of the network: this computer and its domain (WMI Win32_ComputerSystem), the domain's
''' users (WMI Win32_UserAccount) and computers (the directory's WinNT provider), and a computer's services,
''' logged-on user, operating system and IP addresses (WMI on that computer).
''' </summary>
Public Class NetworkInfo

    Private m_strLocalComputerName As String = ""
    Private m_strLocalDomainName As String = ""

    ''' <summary>With load_local_info, reads this computer's name and domain at once.</summary>
    Public Sub New(ByVal load_local_info As Boolean)
        If load_local_info Then
            For Each objComputer As ManagementObject In GetComputerInfo(".")
                m_strLocalComputerName = objComputer("Name")
                m_strLocalDomainName = objComputer("Domain")
            Next
        End If
    End Sub

    Public ReadOnly Property LocalComputerName() As String
        Get
            Return m_strLocalComputerName
        End Get
    End Property

    Public ReadOnly Property LocalDomainName() As String
        Get
            Return m_strLocalDomainName
        End Get
    End Property

    ''' <summary>The accounts of the domain, with Name, Disabled and FullName.</summary>
    Public Function GetUsersInfoCollection(ByVal domain_name As String) As ManagementObjectCollection
        Dim objSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_UserAccount WHERE Domain = '" & domain_name & "'")
        Return objSearcher.Get()
    End Function

    ''' <summary>The domain's entry; its Children are the domain's computers.</summary>
    Public Function GetComputersInfoCollection(ByVal domain_name As String) As DirectoryEntry
        Dim objDomainEntry As New DirectoryEntry("WinNT://" & domain_name)
        objDomainEntry.Children.SchemaFilter.Add("Computer")
        Return objDomainEntry
    End Function

    Public Function GetServicesInfoCollection(ByVal computer_name As String) As ManagementObjectCollection
        Return Query(computer_name, "SELECT * FROM Win32_Service")
    End Function

    ''' <summary>The computer system, with UserName, the user logged on.</summary>
    Public Function GetComputerInfo(ByVal computer_name As String) As ManagementObjectCollection
        Return Query(computer_name, "SELECT * FROM Win32_ComputerSystem")
    End Function

    ''' <summary>The operating system, with Name, Version and CSName.</summary>
    Public Function GetComputerOSInfo(ByVal computer_name As String) As ManagementObjectCollection
        Return Query(computer_name, "SELECT * FROM Win32_OperatingSystem")
    End Function

    ''' <summary>The IP-enabled network adapters, with IPAddress, the adapter's addresses.</summary>
    Public Function GetComputerIPInfo(ByVal computer_name As String) As ManagementObjectCollection
        Return Query(computer_name, "SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True")
    End Function

    Private Function Query(ByVal computer_name As String, ByVal wql As String) As ManagementObjectCollection
        Dim objScope As New ManagementScope("\\" & computer_name & "\root\cimv2")
        Dim objSearcher As New ManagementObjectSearcher(objScope, New ObjectQuery(wql))
        Return objSearcher.Get()
    End Function

End Class
