Imports System.IO
Imports System.Xml
Imports NUnit.Framework

<TestFixture>
Public Class ProfileTests

    ''' <summary>
    ''' Temp folder holding the child program; each Child.Start overwrites profile.ini and host.xml
    ''' in it.
    ''' </summary>
    Private dir As String

    ''' <summary>
    ''' Two IP-enabled adapters, with Index 1 as Ethernet and Index 2 as Wireless; only the wireless
    ''' one has addresses, and its gateway array starts with an empty value.
    ''' </summary>
    Private Const Host As String =
        "<host><machine name='PC01'>" &
        "<object class='Win32_NetworkAdapterConfiguration'><property name='Index' type='UInt32'>1</property>" &
        "<property name='Caption'>[00000001] Ethernet Adapter</property><property name='IPEnabled' type='Boolean'>true</property></object>" &
        "<object class='Win32_NetworkAdapterConfiguration'><property name='Index' type='UInt32'>2</property>" &
        "<property name='Caption'>[00000002] Wireless Adapter</property><property name='IPEnabled' type='Boolean'>true</property>" &
        "<property name='IPAddress' type='String[]'><value>198.51.100.23</value></property>" &
        "<property name='IPSubnet' type='String[]'><value>255.255.255.0</value></property>" &
        "<property name='DefaultIPGateway' type='String[]'><value></value><value>198.51.100.1</value></property></object>" &
        "</machine></host>"

    ''' <summary>A section with the eleven keys in the order get_profile reads them.</summary>
    Private Shared Function Profile(ByVal name As String, ByVal adapter As String, ByVal ipStatic As String, ByVal dns As String, ByVal wins As String) As String
        ' Every section gets the same fixed addresses, so tests differ only in adapter and flags;
        ' the blank line ends the section.
        Return "[" & name & "]" & vbLf & "adapter=" & adapter & vbLf & "static=" & ipStatic & vbLf & "ip=192.0.2.50" & vbLf &
            "mask=255.255.255.0" & vbLf & "gateway=192.0.2.1" & vbLf & "dns=" & dns & vbLf & "dns1=192.0.2.53" & vbLf &
            "dns2=192.0.2.54" & vbLf & "wins=" & wins & vbLf & "wins1=192.0.2.137" & vbLf & "wins2=192.0.2.138" & vbLf & vbLf
    End Function

    ''' <summary>The calls recorded under the adapter with this Index: "Method Param=v1,v2 ..." (an array), "Param='v'" (a plain value).</summary>
    Private Function Calls(ByVal index As Integer) As String()
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(dir, "host.xml"))
        Dim result As New List(Of String)
        For Each c As XmlElement In doc.SelectNodes("//object[property[@name='Index']='" & index & "']/call")
            Dim text As String = c.GetAttribute("method")
            For Each p As XmlElement In c.SelectNodes("property")
                If p.GetAttribute("type").EndsWith("[]") Then
                    text &= " " & p.GetAttribute("name") & "=" & String.Join(",", p.SelectNodes("value").Cast(Of XmlNode).Select(Function(v) v.InnerText))
                Else
                    text &= " " & p.GetAttribute("name") & "='" & p.InnerText & "'"
                End If
            Next
            result.Add(text)
        Next
        Return result.ToArray()
    End Function

    <OneTimeSetUp>
    Public Sub MakeFolder()
        dir = Child.MakeFolder()
    End Sub

    <OneTimeTearDown>
    Public Sub RemoveFolder()
        Directory.Delete(dir, True)
    End Sub

    <Test>
    Public Sub StaticProfileIsAppliedToTheAdapterNamedInIt()
        ' The Office section comes second and names "Ethernet", so all calls go to the Index 1
        ' adapter and none to the wireless one.
        Dim output As String = Child.Start(dir, Profile("Home", "Wireless", "0", "0", "0") & Profile("Office", "Ethernet", "1", "1", "1"), Host, "apply", "Office")
        Assert.That(Calls(1), [Is].EqualTo({
            "EnableStatic IPAddress=192.0.2.50 SubnetMask=255.255.255.0",
            "SetGateways DefaultIPGateway=192.0.2.1 GatewayCostMetric=1",
            "SetDNSServerSearchOrder DNSServerSearchOrder=192.0.2.53,192.0.2.54",
            "SetWINSServer WINSPrimaryServer='192.0.2.137' WINSSecondaryServer='192.0.2.138'"}))
        Assert.That(Calls(2), [Is].Empty)
        ' The closing message reports each step's return value, 0 for each of the four steps.
        Assert.That(output, Does.Contain("message: Return form set IP Addr0" & vbLf & "Default Gateway Add.0" & vbLf & "DNS Server Add.0" & vbLf & "WINS Server Add.0"))
    End Sub

    <Test>
    Public Sub DhcpProfileRenewsTheLeaseAndShowsTheAddresses()
        Dim output As String = Child.Start(dir, Profile("Home", "Wireless", "0", "0", "0"), Host, "apply", "Home")
        ' Static flag 0 runs the three DHCP calls on the wireless adapter, in order.
        Assert.That(Calls(2), [Is].EqualTo({"EnableDHCP", "ReleaseDHCPLease", "RenewDHCPLease"}))
        Assert.That(output, [Is].EqualTo("flash: Enable DHCP" & vbLf & "flash: Release DHCP" & vbLf & "flash: Renew DHCP" & vbLf &
            "message: IP Address is :198.51.100.23" & vbLf & "message: Subnet is:255.255.255.0" & vbLf &
            "message: Default Gateway is:198.51.100.1" & vbLf & "message: Already Complete Enable DHCP." & vbLf))
    End Sub

    <Test>
    Public Sub KeysAreReadByPositionNotByName()
        ' "static" comes before "adapter" and the other keys have made-up names, yet the eleven
        ' values come back in file order after the section name.
        Dim output As String = Child.Start(dir, "[Swapped]" & vbLf & "static=1" & vbLf & "adapter=Ethernet" & vbLf & "a=3" & vbLf & "b=4" & vbLf &
            "c=5" & vbLf & "d=6" & vbLf & "e=7" & vbLf & "f=8" & vbLf & "g=9" & vbLf & "h=10" & vbLf & "i=11" & vbLf, Host, "profile")
        Assert.That(output, [Is].EqualTo("Swapped|1|Ethernet|3|4|5|6|7|8|9|10|11" & vbLf))
    End Sub

    <Test>
    Public Sub FlagsChooseTheSteps()
        ' Static without DNS and WINS: only the address and the gateway are set.
        Child.Start(dir, Profile("Office", "Ethernet", "1", "0", "0"), Host, "apply", "Office")
        ' Only method names are compared; DNS and WINS flags of 0 add no calls.
        Assert.That(Calls(1).Select(Function(c) c.Split(" "c)(0)), [Is].EqualTo({"EnableStatic", "SetGateways"}))
        ' Any static flag but 1 means DHCP; the DNS flag adds the DNS servers to it.
        Child.Start(dir, Profile("Home", "Wireless", "2", "1", "0"), Host, "apply", "Home")
        Assert.That(Calls(2), [Is].EqualTo({"EnableDHCP", "ReleaseDHCPLease", "RenewDHCPLease", "SetDNSServerSearchOrder DNSServerSearchOrder=192.0.2.53,192.0.2.54"}))
    End Sub

    <Test>
    Public Sub ProfileMatchingNoAdapterCallsNothing()
        ' "Token Ring" matches no adapter caption, so the child shows a WMI "Not found" error
        ' followed by an empty message.
        Dim output As String = Child.Start(dir, Profile("Away", "Token Ring", "1", "1", "1"), Host, "apply", "Away")
        Assert.That(Calls(1).Concat(Calls(2)), [Is].Empty)
        Assert.That(output, [Is].EqualTo("message: An error occurred while trying to execute the WMI method: Not found" & vbLf & "message: " & vbLf))
    End Sub

    <Test>
    Public Sub AdapterListHoldsIPEnabledCaptionsWithoutTheIndexPrefix()
        ' Adds a caption with no bracketed prefix and an adapter with IPEnabled false, which must
        ' not appear.
        Dim hostFile As String = Path.Combine(dir, "network.xml")
        File.WriteAllText(hostFile, Host.Replace("</machine>",
            "<object class='Win32_NetworkAdapterConfiguration'><property name='Caption'>Loopback</property><property name='IPEnabled' type='Boolean'>true</property></object>" &
            "<object class='Win32_NetworkAdapterConfiguration'><property name='Caption'>[00000004] Unplugged</property><property name='IPEnabled' type='Boolean'>false</property></object></machine>"))
        ' get_network runs in this process, so the variable is set here and cleared in Finally.
        Environment.SetEnvironmentVariable("STANDIN_HOST", hostFile)
        Try
            ' Without "]" only the first character is dropped.
            Assert.That(My_Network.get_network(), [Is].EqualTo({"Ethernet Adapter", "Wireless Adapter", "oopback"}))
        Finally
            Environment.SetEnvironmentVariable("STANDIN_HOST", Nothing)
        End Try
    End Sub

End Class
