' Reads network profiles from profile.ini beside the executable and applies a chosen one to a
' network adapter through WMI's Win32_NetworkAdapterConfiguration class. get_profile turns each
' INI section into a row of a string-typed DataTable. active_profile calls it, picks the row whose
' section name matches, finds the adapter whose Caption contains the profile's p_name, and runs
' either the static-address methods or the DHCP enable, release and renew sequence, followed by
' optional DNS and WINS settings. get_network lists the captions of IP-enabled adapters, and
' active_profile reports its outcome through message boxes.
Imports system.globalization
Imports system
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Net
Imports System.Management

Module utility

    ''' <summary>
    ''' Shared by all three functions; get_profile sets its IniPath before reading, so every later
    ''' read in that call uses profile.ini.
    ''' </summary>
    Private ini As New IniFile

    ''' <summary>
    ''' Builds a DataSet with one table named profile and twelve string columns. p_profile holds the
    ''' section name, and the other eleven are filled by position from the section's entries: entry
    ''' 1 goes to p_name, entry 2 to p_obtain, and so on up to entry 11 in p_wins_alternate. Each
    ''' section must therefore list at least eleven entries in that order, and the key names
    ''' themselves are never checked.
    ''' </summary>
    Public Function get_profile() As DataSet
        Dim collecGroup As New Collection
        Dim ds As New DataSet
        Dim dt As New DataTable("profile")
        Dim dscolumn As New DataColumn
        Dim intInc As Integer
        Dim rowProfile() As DataRow
        Dim strProfile As String
        Dim collecProfile As Collection

        ' The path is rebuilt on every call from the application's startup folder.
        ini.IniPath = Application.StartupPath + "\profile.ini"
        collecGroup = ini.GetAllSections
        With dscolumn
            .ColumnName = "p_profile"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_name"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_obtain"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_ip_addr"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_subnet"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)


        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_gateway"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_dns_obtain"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_dns_preferred"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_dns_alternate"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)


        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_wins_enable"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_wins_preferred"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        dscolumn = New DataColumn
        With dscolumn
            .ColumnName = "p_wins_alternate"
            .DataType = System.Type.GetType("System.String")
        End With
        dt.Columns.Add(dscolumn)

        ' ReDim with Count gives Count + 1 slots, indexes 0 to Count, and only 0 to Count - 1 are
        ' filled. Each row is also added to dt, which is what the caller receives.
        ReDim rowProfile(collecGroup.Count)
        intInc = 0


        For Each strProfile In collecGroup
            collecProfile = New Collection
            ' The returned Collection is 1-based, and its items are passed back to GetValue as key
            ' names, so the lookup order follows the order of the section's entries.
            collecProfile = ini.GetSectionValue(strProfile)
            rowProfile(intInc) = dt.NewRow
            rowProfile(intInc)("p_profile") = strProfile
            rowProfile(intInc)("p_name") = ini.GetValue(strProfile, collecProfile(1))
            rowProfile(intInc)("p_obtain") = ini.GetValue(strProfile, collecProfile(2))
            rowProfile(intInc)("p_ip_addr") = ini.GetValue(strProfile, collecProfile(3))
            rowProfile(intInc)("p_subnet") = ini.GetValue(strProfile, collecProfile(4))
            rowProfile(intInc)("p_gateway") = ini.GetValue(strProfile, collecProfile(5))
            rowProfile(intInc)("p_dns_obtain") = ini.GetValue(strProfile, collecProfile(6))
            rowProfile(intInc)("p_dns_preferred") = ini.GetValue(strProfile, collecProfile(7))
            rowProfile(intInc)("p_dns_alternate") = ini.GetValue(strProfile, collecProfile(8))
            rowProfile(intInc)("p_wins_enable") = ini.GetValue(strProfile, collecProfile(9))
            rowProfile(intInc)("p_wins_preferred") = ini.GetValue(strProfile, collecProfile(10))
            rowProfile(intInc)("p_wins_alternate") = ini.GetValue(strProfile, collecProfile(11))
            dt.Rows.Add(rowProfile(intInc))
            intInc = intInc + 1
        Next strProfile

        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>
    ''' Returns adapter captions with the bracketed prefix cut off. For a caption such as
    ''' "[00000001] Adapter X", ']' is at position 10, so Mid starts at 12 and yields "Adapter X".
    ''' The requested length of Len - 10 runs past the end, and Mid stops there. After a
    ''' ManagementException, the captions gathered before the failure are still returned.
    ''' </summary>
    Public Function get_network() As Collection
        Dim collecNetwork As New collection
        Try
            Dim query As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True")
            Dim res As ManagementObject

            Dim intPosition As Integer


            For Each res In query.Get
                ' Without a ']', InStr returns 0, so Mid starts at position 2 and only the first
                ' character is dropped.
                intPosition = InStr(1, CType(res("CAPTION"), String), "]")
                collecNetwork.Add(Mid(CType(res("CAPTION"), String), intPosition + 2, Len(res("CAPTION")) - intPosition))
            Next
        Catch e As Management.ManagementException
            MessageBox.Show("An error occurred while querying for WMI data: " + e.Message)
        End Try
        Return collecNetwork
    End Function

    ''' <summary>
    ''' Applies the profile whose section name equals strProfile. If several rows match, the last
    ''' one wins because the loop keeps overwriting the locals. If none match, the strings keep
    ''' their initial values and the three flags stay False, which sends the run down the DHCP
    ''' branch.
    ''' </summary>
    Public Function active_profile(ByVal strProfile As String) As Boolean
        Dim strAdapterIndex As String = ""
        Dim strAdapterName As String = ""
        Dim strIPAddr As String = ""
        Dim strGateway As String = ""
        Dim strSubnet As String = ""
        Dim strPriDns As String = ""
        Dim strAltDns As String = ""
        Dim strPriWins As String = ""
        Dim strAltWins As String = ""
        Dim strFullstatus As String = ""
        Dim boIPStatic As Boolean
        Dim boDnsEnable As Boolean
        Dim boWinsEnable As Boolean
        Dim dsProfile As System.Data.DataSet
        Dim frmFlash As flash

        dsProfile = get_profile()

        For inti = 0 To dsProfile.Tables("profile").Rows.Count - 1
            If dsProfile.Tables("profile").Rows(inti).Item("p_profile") = strProfile Then
                strAdapterName = dsProfile.Tables("profile").Rows(inti).Item("p_name")
                strIPAddr = dsProfile.Tables("profile").Rows(inti).Item("p_ip_addr")
                strGateway = dsProfile.Tables("profile").Rows(inti).Item("p_gateway")
                strSubnet = dsProfile.Tables("profile").Rows(inti).Item("p_subnet")
                strSubnet = dsProfile.Tables("profile").Rows(inti).Item("p_subnet")
                strPriDns = dsProfile.Tables("profile").Rows(inti).Item("p_dns_preferred")
                strAltDns = dsProfile.Tables("profile").Rows(inti).Item("p_dns_alternate")
                strPriWins = dsProfile.Tables("profile").Rows(inti).Item("p_wins_preferred")
                strAltWins = dsProfile.Tables("profile").Rows(inti).Item("p_wins_alternate")

                ' The string cells are compared with the number 1 through late binding. A p_obtain
                ' of 1 selects the static branch below, and p_dns_obtain or p_wins_enable of 1
                ' turns on the DNS or WINS step.
                boIPStatic = IIf(dsProfile.Tables("profile").Rows(inti).Item("p_obtain") = 1, True, False)
                boDnsEnable = IIf(dsProfile.Tables("profile").Rows(inti).Item("p_dns_obtain") = 1, True, False)
                boWinsEnable = IIf(dsProfile.Tables("profile").Rows(inti).Item("p_wins_enable") = 1, True, False)

            End If
        Next

        Try
            ' Backslashes and single quotes are escaped because they are special inside a WQL
            ' string literal. The match is a substring LIKE on Caption, and when several adapters
            ' match, the loop keeps the Index of the last one returned.
            Dim query As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_NetworkAdapterConfiguration WHERE Caption like '%" + strAdapterName.Replace("\", "\\").Replace("'", "\'") + "%'")
            Dim res As ManagementObject


            For Each res In query.Get
                strAdapterIndex = res("Index")
            Next
        Catch e As Management.ManagementException
            MessageBox.Show("An error occurred while querying for WMI data: " + e.Message)
        End Try


        Try
            ' The adapter is bound by Index; an empty strAdapterIndex gives a path that names no
            ' instance.
            Dim mo As New ManagementObject("root\CIMV2", "Win32_NetworkAdapterConfiguration.Index='" + _
            New String(strAdapterIndex.ToCharArray()) + "'", Nothing)
            Dim mboIP As ManagementBaseObject
            Dim retMBO As ManagementBaseObject
            Dim strArrIPAddr(), strArrSubnet(), strArrGateway() As String

            ' EnableStatic takes arrays, so the single address and mask are wrapped in one-element
            ' arrays. A ReturnValue of 0 adds a success line.
            If boIPStatic = True Then
                mboIP = mo.GetMethodParameters("EnableStatic")
                strArrIPAddr = New String(0) {}
                strArrIPAddr(0) = strIPAddr
                mboIP("IPAddress") = strArrIPAddr
                strArrSubnet = New String(0) {}
                strArrSubnet(0) = strSubnet
                mboIP("SubnetMask") = strArrSubnet

                retMBO = mo.InvokeMethod("EnableStatic", mboIP, Nothing)
                If retMBO("ReturnValue") = 0 Then
                    strFullstatus = strFullstatus & "IP Address Add." & vbCrLf
                Else
                    strFullstatus = strFullstatus & ""
                End If
                ' This is an assignment, not an append, so from here on the report starts with the
                ' raw EnableStatic return code.
                strFullstatus = "Return form set IP Addr" & retMBO("ReturnValue") & vbCrLf
                mboIP = mo.GetMethodParameters("SetGateways")

                strArrGateway = New String(0) {}
                strArrGateway(0) = strGateway
                mboIP("DefaultIPGateway") = strArrGateway

                ' GatewayCostMetric is a uint16 array in WMI, matched here by a one-element Short
                ' array holding metric 1.
                Dim intTmp(0) As Short
                intTmp(0) = 1
                mboIP("GatewayCostMetric") = intTmp

                retMBO = mo.InvokeMethod("SetGateways", mboIP, Nothing)
                If retMBO("ReturnValue") = 0 Then
                    strFullstatus = strFullstatus & "Default Gateway Add." & retMBO("ReturnValue") & vbCrLf
                Else
                    strFullstatus = strFullstatus & ""
                End If

            Else
                ' The flash form stays up while EnableDHCP, ReleaseDHCPLease and RenewDHCPLease
                ' run in that order. Each pause loop runs 101 times with a 5 ms sleep, about half
                ' a second, and calls DoEvents so the UI keeps handling messages between steps.
                frmFlash = New flash
                Dim inti As Integer
                frmFlash.strStatus = "Enable DHCP"
                frmFlash.Show()
                retMBO = mo.InvokeMethod("EnableDHCP", Nothing, Nothing)
                For inti = 0 To 100
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(5)
                Next
                frmFlash.strStatus = "Release DHCP"
                retMBO = mo.InvokeMethod("ReleaseDHCPLease", Nothing, Nothing)
                Application.DoEvents()
                For inti = 0 To 100
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(5)
                Next
                frmFlash.strStatus = "Renew DHCP"
                retMBO = mo.InvokeMethod("RenewDHCPLease", Nothing, Nothing)
                Application.DoEvents()
                For inti = 0 To 100
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(5)
                Next
                frmFlash.Close()
                Try
                    ' The adapter is re-queried by Index after the renew call, so the values shown
                    ' are read after renewal. An adapter with no IPSubnet value gets an error box
                    ' instead of the address boxes.
                    Dim query As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_NetworkAdapterConfiguration where index=" & strAdapterIndex)
                    Dim res As ManagementObject


                    For Each res In query.Get
                        If res("IPSubnet") Is Nothing Then
                            MessageBox.Show("An error occurred while querying for WMI data: ")
                        Else
                            strArrIPAddr = CType(res("IPAddress"), String())

                            If Not strArrIPAddr Is Nothing Then
                                Dim strIP As String
                                For Each strIP In strArrIPAddr
                                    MessageBox.Show("IP Address is :" + strIP)
                                Next
                            End If

                            strArrSubnet = CType(res("IPSubnet"), String())

                            If Not strArrSubnet Is Nothing Then
                                Dim strSubnetItem As String
                                For Each strSubnetItem In strArrSubnet
                                    MessageBox.Show("Subnet is:" + strSubnetItem)
                                Next
                            End If

                            strArrGateway = CType(res("DefaultIPGateway"), String())
                            If Not strArrGateway Is Nothing Then
                                Dim strGatewayItem As String
                                For Each strGatewayItem In strArrGateway
                                    ' Gateway entries shorter than one character are skipped, so
                                    ' empty strings produce no box.
                                    If strGatewayItem.Length >= 1 Then
                                        MessageBox.Show("Default Gateway is:" + strGatewayItem)
                                    End If
                                Next
                            End If

                        End If
                    Next
                    ' Assigned rather than appended, so the DHCP report starts from this line
                    ' before any DNS or WINS lines are added.
                    strFullstatus = "Already Complete Enable DHCP."
                Catch e As Management.ManagementException
                    MessageBox.Show("An error occurred while querying for WMI data: " + e.Message)
                End Try
            End If
            If boDnsEnable = True Then

                ' The parameters object is held in retMBO and then replaced by the call's result.
                ' The preferred and alternate addresses are always sent together as a two-element
                ' search order.
                retMBO = mo.GetMethodParameters("SetDNSServerSearchOrder")
                Dim strTmpDns() As String = New String(1) {}
                strTmpDns(0) = strPriDns
                strTmpDns(1) = strAltDns
                retMBO("DNSServerSearchOrder") = strTmpDns
                retMBO = mo.InvokeMethod("SetDNSServerSearchOrder", retMBO, Nothing)
                If retMBO("ReturnValue") = 0 Then
                    strFullstatus = strFullstatus & "DNS Server Add." & retMBO("ReturnValue") & vbCrLf
                Else
                    strFullstatus = strFullstatus & ""
                End If
            End If
            If boWinsEnable = True Then
                mboIP = mo.GetMethodParameters("SetWINSServer")

                mboIP("WINSPrimaryServer") = strPriWins
                mboIP("WINSSecondaryServer") = strAltWins

                retMBO = mo.InvokeMethod("SetWINSServer", mboIP, Nothing)
                ' Unlike the other steps, the WINS line is appended whatever the ReturnValue, with
                ' the code written after it.
                strFullstatus = strFullstatus & "WINS Server Add." & retMBO("ReturnValue") & vbCrLf
            End If
        Catch e As Management.ManagementException
            ' frmFlash is created only in the DHCP branch, so the Nothing check keeps a failure in
            ' the static branch from touching an unset form.
            If frmFlash IsNot Nothing Then frmFlash.Close()
            MessageBox.Show("An error occurred while trying to execute the WMI method: " + e.Message)
        End Try

        ' The accumulated status is shown once at the end, including after a ManagementException
        ' was reported above.
        MessageBox.Show(strFullstatus)
    End Function
End Module
