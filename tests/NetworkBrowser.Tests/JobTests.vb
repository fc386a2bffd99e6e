Imports System.IO
Imports System.Reflection
Imports NetworkBrowser

''' <summary>
''' The jobs of the program through its forms, as frmNetworkBrowser joins them, on a host state made here
''' (STANDIN_HOST points the WMI and directory stand-ins at it).
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class JobTests

    ''' <summary>
    ''' Made new for every test by the SetUp, so edits such as AddAdapter never carry over.
    ''' </summary>
    Private m_dir As String
    Private m_main As frmNetworkBrowser

    ''' <summary>
    ''' Takes name and value in pairs; only "Disabled" is typed Boolean, and every other property is
    ''' untyped text.
    ''' </summary>
    Private Shared Function Obj(ByVal cls As String, ParamArray props() As String) As XElement
        Dim o As New XElement("object", New XAttribute("class", cls))
        For i As Integer = 0 To props.Length - 1 Step 2
            Dim p As New XElement("property", New XAttribute("name", props(i)), props(i + 1))
            If props(i) = "Disabled" Then p.Add(New XAttribute("type", "Boolean"))
            o.Add(p)
        Next
        Return o
    End Function

    ''' <summary>
    ''' Every machine gets an operating system named "OS " plus its name, version 5.1, which is why
    ''' search rows end in "OS SRV-DC 5.1 SRV-DC".
    ''' </summary>
    Private Shared Function Machine(ByVal name As String, ByVal domain As String, ByVal user As String, ParamArray more() As XElement) As XElement
        Return New XElement("machine", New XAttribute("name", name),
            Obj("Win32_ComputerSystem", "Name", name, "Domain", domain, "UserName", user),
            Obj("Win32_OperatingSystem", "Name", "OS " & name, "Version", "5.1", "CSName", name), more)
    End Function

    Private Shared Function Service(ByVal name As String) As XElement
        ' Values follow the services list's column order, so a row reads "Alpha|about Alpha|Alpha
        ' service|Own Process|Auto|Running|OK".
        Return Obj("Win32_Service", "Name", name, "Description", "about " & name, "DisplayName", name & " service",
                   "ServiceType", "Own Process", "StartMode", "Auto", "State", "Running", "Status", "OK")
    End Function

    <SetUp>
    Public Sub StartProgram()
        m_dir = Path.Combine(Path.GetTempPath(), "nbtest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_dir)
        ' OUTSIDE sits in another domain and "local" belongs to WS1 rather than TESTDOM; the start
        ' test expects neither to be listed.
        Dim host As New XElement("host",
            Machine("WS1", "TESTDOM", "TESTDOM\ann",
                Obj("Win32_UserAccount", "Name", "ann", "Domain", "TESTDOM", "Disabled", "false", "FullName", "Ann Lee"),
                Obj("Win32_UserAccount", "Name", "bob", "Domain", "TESTDOM", "Disabled", "true", "FullName", "Zed Orr"),
                Obj("Win32_UserAccount", "Name", "local", "Domain", "WS1", "Disabled", "false", "FullName", "Local One"),
                Service("Spooler")),
            Machine("SRV-DC", "TESTDOM", "TESTDOM\bob", Service("Alpha"), Service("Beta")),
            Machine("OUTSIDE", "OTHERDOM", "OTHERDOM\x"))
        host.Save(Path.Combine(m_dir, "host.xml"))
        ' Must be set before the form is built, because the form reads the network as it starts.
        Environment.SetEnvironmentVariable("STANDIN_HOST", Path.Combine(m_dir, "host.xml"))
        ' Cleared per test, so each test sees only its own message boxes.
        Messages = New List(Of String)
        m_main = New frmNetworkBrowser()
        m_main.Show()
    End Sub

    <TearDown>
    Public Sub EndProgram()
        ' A test may already have closed and disposed the form.
        If Not m_main.IsDisposed Then m_main.Dispose()
        Environment.SetEnvironmentVariable("STANDIN_HOST", Nothing)
        Directory.Delete(m_dir, True)
    End Sub

    ''' <summary>
    ''' Runs a click that opens modal windows; each new window is handed to handle (which closes it), a message
    ''' box is closed and its text kept in Messages. A busy timer does not tick (Mono): nest a call for each click
    ''' that handle makes.
    ''' </summary>
    Private Messages As List(Of String)

    Private Sub WhileModal(ByVal click As Action, Optional ByVal handle As Action(Of Form) = Nothing)
        ' Windows already open, such as the main form, are marked as seen so they are never handed
        ' to handle.
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' Iterates over a copy, because closing a window changes OpenForms during the
                ' loop.
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' HashSet.Add returns False for a form already handled, so each window is
                    ' acted on once.
                    If Not f.Visible OrElse Not seen.Add(f) Then Continue For
                    ' Only Mono's message box has the private msgbox_text field, which separates
                    ' message boxes from the program's own dialogs.
                    Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        Messages.Add(CStr(text.GetValue(f)))
                        f.Close()
                    ElseIf handle IsNot Nothing Then
                        handle(f)
                    End If
                Next
            End Sub
        timer.Start()
        ' Returns only after every modal window the click opened has closed; the timer ticks
        ' inside their message loops.
        click()
        timer.Stop()
        timer.Dispose()
    End Sub

    Private Shared Function Rows(ByVal list As ListView) As List(Of String)
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToList()
    End Function

    Private Function ComputerNode(ByVal name As String) As TreeNode
        ' The tree runs Network, then the domain, then its computers.
        Return m_main.trwNetwork.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = name)
    End Function

    <Test>
    Public Sub Start_ShowsDomainComputersLocalNameAndUsers_ThenCloses()
        Assert.That(Application.OpenForms.Cast(Of Form)().Any(Function(f) TypeOf f Is frmSplash), [Is].False)
        Dim network As TreeNode = m_main.trwNetwork.Nodes(0)
        Assert.That(network.Text, [Is].EqualTo("Network"))
        Assert.That(network.Nodes(0).Text, [Is].EqualTo("TESTDOM"))
        ' Order follows the host file; OUTSIDE, in OTHERDOM, is left out.
        Assert.That(network.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text), [Is].EqualTo({"WS1", "SRV-DC"}))
        Assert.That(m_main.lblLocalComputerName.Text, [Is].EqualTo("WS1"))
        ' Only TESTDOM accounts are listed, with Disabled shown as Yes or No; "local" is left out.
        Assert.That(Rows(m_main.lvwUsers), [Is].EqualTo({"ann|No|Ann Lee", "bob|Yes|Zed Orr"}))
        m_main.cmdClose.PerformClick()
        Assert.That(m_main.Visible, [Is].False)
    End Sub

    <Test>
    Public Sub SortUsers_SecondClickOnSameColumnReverses()
        ' The column click handler is private, so it is invoked by reflection.
        Dim columnClick As MethodInfo = GetType(frmNetworkBrowser).GetMethod("lvwUsers_ColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim names As Func(Of String()) = Function() m_main.lvwUsers.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
        ' Column 2 is the full name: "Ann Lee" sorts before "Zed Orr"; a second click reverses;
        ' column 1 then sorts No (ann) before Yes (bob).
        columnClick.Invoke(m_main, {m_main.lvwUsers, New ColumnClickEventArgs(2)})
        Assert.That(names(), [Is].EqualTo({"ann", "bob"}))
        columnClick.Invoke(m_main, {m_main.lvwUsers, New ColumnClickEventArgs(2)})
        Assert.That(names(), [Is].EqualTo({"bob", "ann"}))
        columnClick.Invoke(m_main, {m_main.lvwUsers, New ColumnClickEventArgs(1)})
        Assert.That(names(), [Is].EqualTo({"ann", "bob"}))
    End Sub

    <Test>
    Public Sub Services_ListsTheSelectedComputersServices_ThenCloses()
        m_main.trwNetwork.SelectedNode = ComputerNode("SRV-DC")
        ' The rows are read inside the handler, because the dialog closes before WhileModal
        ' returns.
        Dim rowsSeen As List(Of String) = Nothing
        Dim services As frmServices = Nothing
        WhileModal(Sub() m_main.cmdServicesList.PerformClick(),
                   Sub(f)
                       services = DirectCast(f, frmServices)
                       rowsSeen = Rows(services.lvwServices)
                       services.cmdClose.PerformClick()
                   End Sub)
        Assert.That(rowsSeen, [Is].EqualTo({"Alpha|about Alpha|Alpha service|Own Process|Auto|Running|OK",
                                           "Beta|about Beta|Beta service|Own Process|Auto|Running|OK"}))
        ' Closing the modal services window disposes it.
        Assert.That(services.IsDisposed, [Is].True)
        Assert.That(Messages, [Is].Empty)
    End Sub

    <Test>
    Public Sub Services_WithoutAComputerSelected_AsksForOne()
        m_main.trwNetwork.SelectedNode = Nothing
        WhileModal(Sub() m_main.cmdServicesList.PerformClick())
        ' A domain node is not a computer, so it draws the same request as no selection.
        m_main.trwNetwork.SelectedNode = m_main.trwNetwork.Nodes(0).Nodes(0)
        WhileModal(Sub() m_main.cmdServicesList.PerformClick())
        Assert.That(Messages, [Is].EqualTo({"Select Computer!", "Select Computer!"}))
    End Sub

    ''' <summary>Searches in the open search window by the kind for each text; returns the rows found each time.</summary>
    Private Function Search(ByVal kind As String, ParamArray texts() As String) As List(Of List(Of String))
        Dim found As New List(Of List(Of String))
        WhileModal(Sub() m_main.cmdSearch.PerformClick(),
                   Sub(f)
                       Dim s As frmSearch = DirectCast(f, frmSearch)
                       s.cboSearchList.SelectedItem = kind
                       For Each t As String In texts
                           s.txtSearch.Text = t
                           ' The inner call has no handler, so it only closes and records message
                           ' boxes raised by this search.
                           WhileModal(Sub() s.cmdSearch.PerformClick())
                           found.Add(Rows(s.lvwSearch))
                       Next
                       s.cmdClose.PerformClick()
                   End Sub)
        Return found
    End Function

    <Test>
    Public Sub Search_ComputerNamePartIgnoringCase_ListsUserAndOs()
        ' "dc" matches SRV-DC regardless of case; a row holds name, logged-on user, then OS name,
        ' version and CSName.
        Dim found As List(Of List(Of String)) = Search("Computer Name", "dc")
        Assert.That(found(0), [Is].EqualTo({"SRV-DC|TESTDOM\bob|OS SRV-DC 5.1 SRV-DC"}))
        Assert.That(Messages, [Is].Empty)
    End Sub

    <Test>
    Public Sub Search_NoMatchListsNothing_EmptyTextAsksForCriteria()
        ' "zz" lists nothing without a message; the empty text raises the only message.
        Dim found As List(Of List(Of String)) = Search("Computer Name", "zz", "")
        Assert.That(found(0), [Is].Empty)
        Assert.That(Messages, [Is].EqualTo({"Please enter search criteria!"}))
    End Sub

    <Test>
    Public Sub Search_UserName_ListsComputersWhoseLoggedOnUserHoldsTheText()
        ' "BOB" matches TESTDOM\bob regardless of case; "testdom\" matches both logged-on users,
        ' in host order.
        Dim found As List(Of List(Of String)) = Search("User Name", "BOB", "testdom\")
        Assert.That(found(0), [Is].EqualTo({"SRV-DC|TESTDOM\bob|OS SRV-DC 5.1 SRV-DC"}))
        Assert.That(found(1), [Is].EqualTo({"WS1|TESTDOM\ann|OS WS1 5.1 WS1", "SRV-DC|TESTDOM\bob|OS SRV-DC 5.1 SRV-DC"}))
        Assert.That(Messages, [Is].Empty)
    End Sub

    <Test>
    Public Sub Search_ServiceName_ListsComputersWithAServiceNamedLikeIt()
        ' "ta" occurs in Beta but not in Alpha; SRV-DC still appears once.
        Dim found As List(Of List(Of String)) = Search("Service Name", "spool", "ta")
        Assert.That(found(0), [Is].EqualTo({"WS1|TESTDOM\ann|OS WS1 5.1 WS1"}))
        Assert.That(found(1), [Is].EqualTo({"SRV-DC|TESTDOM\bob|OS SRV-DC 5.1 SRV-DC"}))
    End Sub

    ''' <summary>Gives the machine an IP-enabled adapter with the addresses in the test's host state.</summary>
    Private Sub AddAdapter(ByVal machine_name As String, ParamArray addresses() As String)
        ' Edits the host file after the form has started; the search reads it only when run.
        Dim file As String = Path.Combine(m_dir, "host.xml")
        Dim host As XElement = XElement.Load(file)
        ' The embedded expression writes one value element for each address.
        host.Elements("machine").First(Function(m) m.@name = machine_name).Add(
            <object class="Win32_NetworkAdapterConfiguration">
                <property name="IPEnabled" type="Boolean">true</property>
                <property name="IPAddress" type="String[]"><%= addresses.Select(Function(a) <value><%= a %></value>) %></property>
            </object>)
        host.Save(file)
    End Sub

    <Test>
    Public Sub Search_IPAddress_ListsComputersWithSuchAnAddressOnAnyAdapter()
        AddAdapter("WS1", "192.0.2.10")
        AddAdapter("SRV-DC", "198.51.100.7", "192.0.2.20")
        ' "198.51" matches only the first of SRV-DC's two addresses, which shows that every
        ' address on the adapter is checked.
        Dim found As List(Of List(Of String)) = Search("IP Address", "192.0.2", "198.51")
        Assert.That(found(0).Select(Function(r) r.Split("|"c)(0)), [Is].EqualTo({"WS1", "SRV-DC"}))
        Assert.That(found(1).Select(Function(r) r.Split("|"c)(0)), [Is].EqualTo({"SRV-DC"}))
    End Sub

    <Test>
    Public Sub Search_AComputerWhoseQueryFailsIsSkipped()
        ' No machine has an adapter class: each computer's query fails, and the search goes on without an error.
        Dim found As List(Of List(Of String)) = Search("IP Address", "192.0.2")
        ' An empty list and no message together show that the failed queries were skipped
        ' silently.
        Assert.That(found(0), [Is].Empty)
        Assert.That(Messages, [Is].Empty)
    End Sub

End Class
