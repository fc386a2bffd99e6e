Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Win32
Imports NUnit.Framework

' The jobs of the pages on WMI, services, drivers, event logs, processes, the registry and local accounts,
' through fMain (and frmMore) as the splash builds them: a tree node is selected, its menu items clicked and
' ListW read. Each run works on temp copies of the sample host state, registry store and event log store.
<TestFixture>
Public Class HostPagesTests
    ''' <summary>
    ''' Temp folder holding this run's copy of the sample tree: host.xml, the registry store and the
    ''' event log store. Tests change files in it, and Close deletes it as a whole.
    ''' </summary>
    Private dir As String
    ''' <summary>
    ''' Full path of the copied host.xml. HostValue and WithHost read it from disk on every call, so
    ''' they see what the program has written since.
    ''' </summary>
    Private host As String
    ''' <summary>
    ''' The splash is kept so Close can dispose it. fMain is never created here; Open finds it among
    ''' the open forms once the splash has built it.
    ''' </summary>
    Private splash As ASI.frmSplash
    Private form As ASI.fMain
    ''' <summary>
    ''' Found by name in the assembly that defines Registry. If the runtime has no such type,
    ''' GetType gives Nothing and each later use of keyHandler throws NullReferenceException.
    ''' </summary>
    Private keyHandler As Type = GetType(Registry).Assembly.GetType("Microsoft.Win32.KeyHandler")
    ''' <summary>
    ''' The machine and user store values as they were before Open, in that order, so Close can put
    ''' them back for whatever runs after this fixture.
    ''' </summary>
    Private savedStores As Object()

    ' Mono reads its registry stores once: they are pointed at the copy, and its open keys forgotten.
    Private Sub SetStores(ByVal machine As Object, ByVal user As Object)
        ' Both fields and both tables are private and static, so every lookup here passes Nothing
        ' as the target.
        Dim f = BindingFlags.NonPublic Or BindingFlags.Static
        ' Open passes the same registry folder for both stores, so LocalMachine and CurrentUser
        ' are both read from the copy.
        keyHandler.GetField("machine_store", f).SetValue(Nothing, machine)
        keyHandler.GetField("user_store", f).SetValue(Nothing, user)
        ' Both lookup tables are emptied, so no handler built against the earlier store path is
        ' reused. The casts throw if either field is not a Hashtable.
        CType(keyHandler.GetField("key_to_handler", f).GetValue(Nothing), Collections.Hashtable).Clear()
        CType(keyHandler.GetField("dir_to_handler", f).GetValue(Nothing), Collections.Hashtable).Clear()
    End Sub

    ''' <summary>
    ''' Mirrors every folder and file under from into into. It relies on each path from
    ''' GetDirectories and GetFiles starting with from exactly, so Substring leaves the relative
    ''' part with its leading separator. For example, from "/x/host" and file "/x/host/registry/a"
    ''' give into &amp; "/registry/a".
    ''' </summary>
    Private Shared Sub CopyTree(ByVal from As String, ByVal into As String)
        ' Folders are made first, so every file's parent folder exists by the time File.Copy runs.
        For Each d In Directory.GetDirectories(from, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(into & d.Substring(from.Length))
        Next
        For Each f In Directory.GetFiles(from, "*", SearchOption.AllDirectories)
            ' File.Copy without overwrite throws if the target exists; the fresh Guid folder gives
            ' it none.
            File.Copy(f, into & f.Substring(from.Length))
        Next
    End Sub

    <OneTimeSetUp>
    Public Sub Open()
        ' The "N" format gives 32 hex digits with no dashes, so each run gets its own folder name.
        dir = Path.Combine(Path.GetTempPath(), "asi-host-" & Guid.NewGuid().ToString("N"))
        ' Climbs five levels from the test output folder to the sample tree. GetFullPath gives
        ' CopyTree an absolute, normalised root whose length matches the enumerated paths.
        CopyTree(Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../../stubs/host")), dir)
        host = Path.Combine(dir, "host.xml")
        ' Set before the splash is built below, so the program reads the copy and not the sample
        ' itself.
        Environment.SetEnvironmentVariable("STANDIN_HOST", host)
        ' With the "local:" prefix, Mono's EventLog keeps its logs as files under the given
        ' folder. The event viewer tests read them, and one test adds an entry file there.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(dir, "eventlog"))
        Dim f = BindingFlags.NonPublic Or BindingFlags.Static
        ' Taken before SetStores replaces them; Close hands them back in the same order.
        savedStores = {keyHandler.GetField("machine_store", f).GetValue(Nothing), keyHandler.GetField("user_store", f).GetValue(Nothing)}
        SetStores(Path.Combine(dir, "registry"), Path.Combine(dir, "registry"))
        ' A program whose uninstall command this machine can run.
        Using k = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Tool")
            k.SetValue("DisplayName", "Tool 1.0")
            ' The program later runs this command through the Add/Remove item, and the test looks
            ' for the file it creates. Written after SetStores, so the key lands in the copied
            ' store.
            k.SetValue("UninstallString", "touch " & Path.Combine(dir, "uninstalled"))
        End Using

        ' The splash goes on to open fMain itself. No message loop runs here, so the loop below
        ' pumps events with DoEvents until fMain appears or 60 seconds pass.
        splash = New ASI.frmSplash()
        splash.Show()
        Dim until = DateTime.Now.AddSeconds(60)
        Do While form Is Nothing AndAlso DateTime.Now < until
            Application.DoEvents()
            ' Polled after each DoEvents pass; FirstOrDefault gives Nothing until fMain is open.
            form = Application.OpenForms.OfType(Of ASI.fMain)().FirstOrDefault()
        Loop
        ' If this fails, OneTimeSetUp fails, and NUnit reports every test in the fixture as
        ' failed.
        Assert.That(form, Iz.Not.Null, "the splash opens fMain")
    End Sub

    <OneTimeTearDown>
    Public Sub Close()
        ' Closing fMain would end the process (its Closing handler calls End): the forms are only disposed.
        For Each more In Application.OpenForms.OfType(Of ASI.frmMore)().ToArray()
            more.Dispose()
        Next
        form.Dispose()
        splash.Dispose()
        ' The stores are restored before the folder they pointed to is deleted.
        SetStores(savedStores(0), savedStores(1))
        ' Recursive delete: removes the copy along with anything tests added, such as scripts,
        ' marker files and registry keys.
        Directory.Delete(dir, True)
    End Sub

    Private Function Page(ByVal node As String) As String()
        ' As the assertions show, each row comes back as its cells joined by "|".
        Return PageOf(form, node)
    End Function

    ' Selects the row whose first cell is text.
    Private Sub SelectRow(ByVal text As String)
        ' Cleared first so exactly one row ends up selected, since the menu actions work on the
        ' selected row.
        form.ListW.SelectedItems.Clear()
        ' Matches on the first cell only. First throws InvalidOperationException when no row has
        ' that text.
        form.ListW.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = text).Selected = True
        ' Lets the selection handlers run now. The process page's priority checks are set there.
        Application.DoEvents()
    End Sub

    ' The text of Mono's message box form.
    Private Shared Function MessageText(ByVal d As Form) As String
        ' Reads the private instance field through reflection. This works only on Mono's own
        ' message box form.
        Return CStr(d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d))
    End Function

    ' Types a path into the open file dialog and opens it.
    Private Sub ChooseFile(ByVal file As String)
        ' Callers arm this before the click that opens the dialog, because a modal dialog holds
        ' PerformClick until it is closed.
        OnDialog(Sub(d)
                     ' A DropDownList combo takes only one of its own items, so only the editable
                     ' ones get the path typed in.
                     For Each c In d.Controls.OfType(Of ComboBox)().Where(Function(b) b.DropDownStyle <> ComboBoxStyle.DropDownList)
                         c.Text = file
                     Next
                     Click(d, "Open")
                 End Sub)
    End Sub

    ''' <summary>
    ''' Reloads the file on each call to pick up what the program wrote. It finds the first
    ''' machine's object of class cls whose Name property equals name, for example the State of the
    ''' service named "LanmanServer". If nothing matches, SelectSingleNode gives Nothing and
    ''' InnerText throws.
    ''' </summary>
    Private Function HostValue(ByVal cls As String, ByVal name As String, ByVal prop As String) As String
        Dim doc As New XmlDocument()
        doc.Load(host)
        Return doc.SelectSingleNode("/host/machine[1]/object[@class='" & cls & "'][property[@name='Name']='" & name & "']/property[@name='" & prop & "']").InnerText
    End Function

    ' Runs check on the host state that edit makes of this machine's sample state, then puts the sample back.
    Private Sub WithHost(ByVal edit As Action(Of XmlElement), ByVal check As Action)
        ' The raw text is kept so that exactly the sample's bytes are written back.
        Dim sample = File.ReadAllText(host)
        Dim doc As New XmlDocument()
        doc.Load(host)
        ' Edit gets only the first machine. Changes to other machines go through relative paths
        ' from it, as the drive test does with following-sibling.
        edit(CType(doc.SelectSingleNode("/host/machine[1]"), XmlElement))
        ' Saved before check runs, so the program sees the edited state when check rebuilds a
        ' page.
        doc.Save(host)
        Try
            ' The Finally restores the sample even when check fails, so a failing test does not
            ' change the state the next test starts from.
            check()
        Finally
            File.WriteAllText(host, sample)
        End Try
    End Sub

    ' The property name of the machine's first instance of cls.
    Private Shared Function HostProperty(ByVal machine As XmlElement, ByVal cls As String, ByVal name As String) As XmlNode
        ' Gives Nothing when the machine has no such property. With several instances of cls, only
        ' the first one's property is found.
        Return machine.SelectSingleNode("object[@class='" & cls & "']/property[@name='" & name & "']")
    End Function

    Private Function LastMore() As String()
        ' Last gives the frmMore opened most recently. It throws if none is open.
        Return RowsOf(Application.OpenForms.OfType(Of ASI.frmMore)().Last().ListM)
    End Function

    <Test>
    Public Sub SystemAndBoardPagesShowTheWmiValuesWithTheirUnitsAndWords()
        ' Rows are compared in order, so both the labels and their sequence are checked.
        Dim r = Page("OS Info")
        Assert.That(r.Take(3), Iz.EqualTo({"Operating System|Microsoft Windows XP Professional", "Service pack|Service Pack 2", "Computer Name|PC01"}))
        ' Value gives the rest of a row after its first cell, as the Print Spooler check below
        ' shows.
        Assert.That(Value(r, "Registered User"), Iz.EqualTo("alice"))
        Assert.That(Page("BIOS"), Iz.EqualTo({"Manufacturer|Phoenix Technologies LTD", "SM BIOS Present|True", "SM BIOS Version|6.00 PG"}))
        r = Page("Hardware System")
        Assert.That(r.Skip(6), Iz.EqualTo({"Model|EX-4200", "System Type|X86-based PC"}))
        ' The progress bar is left full once the page has loaded.
        Assert.That(form.ProBar.Value, Iz.EqualTo(form.ProBar.Maximum))
        r = Page("PC Configuration")
        Assert.That({Value(r, "Current Time Zone"), Value(r, "Daylight In Effect"), Value(r, "User Count")}, Iz.EqualTo({"60", "False", "3"}))
        Assert.That(Page("Motherboard Info"), Iz.EqualTo({"Primary Bus Type|PCI", "Secondary Bus Type|ISA", "System Name|PC01"}))
        Assert.That(Page("Ports"), Iz.EqualTo({"Serial Ports|2", "Parallel Ports|1", "Infrared Devices|0", "PCMCIA Ports|0", "USB Ports|2", "Firewire Ports|1"}))
    End Sub

    <Test>
    Public Sub OsInfoAndCpuListTheValuesAMachineDoesNotReportOrNameInWords()
        WithHost(Sub(m)
                     ' No service pack installed, a processor with no L2 cache speed, upgrade method 49 (a newer socket) and
                     ' voltage caps 3 (5 V and 3.3 V).
                     For Each p In {HostProperty(m, "Win32_OperatingSystem", "CSDVersion"), HostProperty(m, "Win32_Processor", "L2CacheSpeed")}
                         p.ParentNode.RemoveChild(p)
                     Next
                     HostProperty(m, "Win32_Processor", "UpgradeMethod").InnerText = "49"
                     HostProperty(m, "Win32_Processor", "VoltageCaps").InnerText = "3"
                 End Sub,
                 Sub()
                     Assert.That(Page("OS Info").Take(3), Iz.EqualTo({"Operating System|Microsoft Windows XP Professional", "Service pack|", "Computer Name|PC01"}))
                     Dim r = Page("CPU")
                     ' Missing cache speed reads "Unknown". The two edited codes show as bare
                     ' numbers, unlike the sample's codes, which the next test sees turned into
                     ' words.
                     Assert.That({Value(r, "L2 Cache Speed"), Value(r, "Voltage"), Value(r, "Upgrade Method")}, Iz.EqualTo({"Unknown", "3", "49"}))
                     ' The wait cursor is put back even when the machine leaves values out.
                     Assert.That(form.Cursor, Iz.EqualTo(Cursors.Default))
                 End Sub)
    End Sub

    <Test>
    Public Sub ProcessorMemoryAndVideoPagesTurnCodesIntoWordsAndUnits()
        Dim r = Page("CPU")
        ' Each speed or size gets its unit added to the WMI number.
        Assert.That({Value(r, "Current Clock Speed"), Value(r, "Ext Clock"), Value(r, "L2 Cache Size"), Value(r, "L2 Cache Speed")},
                    Iz.EqualTo({"2793 MHz", "200 MHz", "1024 KB", "2793 MHz"}))
        ' Processor type 3, voltage caps 2 and upgrade method 4.
        Assert.That({Value(r, "Processor Type"), Value(r, "Voltage"), Value(r, "Upgrade Method"), Value(r, "Max Clock Speed")},
                    Iz.EqualTo({"Central Processor", "3.3 Volts", "ZIF Socket", "2800"}))
        ' Two modules of 512 MB with type detail 128; the free and total memory that WMI gives in KB.
        r = Page("Memory - RAM")
        Assert.That(r.Take(3), Iz.EqualTo({"Memory|1024 MB RAM", "Memory Count|2", "Type|SDRAM"}))
        ' FormatNumber with -1 uses the regional default for decimals, so the expected text
        ' follows the culture of the run rather than a fixed string.
        Assert.That(Value(r, "Free Physical Memory"), Iz.EqualTo(FormatNumber("262144", -1) & " KB"))
        Assert.That(Value(r, "Total Visible Memory Size"), Iz.EqualTo(FormatNumber("1048048", -1) & " KB"))
        r = Page("Video Card")
        Assert.That({Value(r, "Resolution"), Value(r, "Color Depth"), Value(r, "Adapter RAM"), Value(r, "Scan Mode")},
                    Iz.EqualTo({"1280x1024", "32", "128", "Non-Interlaced"}))
    End Sub

    <Test>
    Public Sub DrivePagesListEachDriveWithItsCapabilityCodes()
        Dim r = Page("Physical Drives")
        ' Capability codes are joined with ", ", and the size is given in bytes.
        Assert.That({Value(r, "Drive"), Value(r, "Capabilities"), Value(r, "Size")}, Iz.EqualTo({"ST3160021A", "3, 4", "160039272960 Bytes"}))
        r = Page("Optical Drives")
        Assert.That(Value(r, "Capabilities"), Iz.EqualTo("3, 4, 7"))
        ' A drive with no error gets no critical-error row.
        Assert.That(r, Has.No.Member("CDROM Drive|This Drive has Critical Error!"))
        Assert.That(Page("Floppy Drive")(0), Iz.EqualTo("Name|Floppy disk drive"))
    End Sub

    <Test>
    Public Sub DrivePagesListAReaderWithoutMediaAndNothingWhereTheMachineHasNoFloppyOrModem()
        WithHost(Sub(m)
                     ' A card reader with no media reports no size, sector size or SCSI values.
                     Dim reader = CType(m.SelectSingleNode("object[@class='Win32_DiskDrive']").CloneNode(True), XmlElement)
                     For Each p In {"Size", "BytesPerSector", "SCSIBus", "SCSILogicalUnit"}
                         reader.RemoveChild(reader.SelectSingleNode("property[@name='" & p & "']"))
                     Next
                     reader.SelectSingleNode("property[@name='Model']").InnerText = "USB Card Reader"
                     ' Appended last, so the reader's rows follow the original drive's rows.
                     ' SkipWhile below relies on that.
                     m.AppendChild(reader)
                     ' The floppy drive and the modem go to another machine: this one has none, and the classes stay known.
                     For Each c In {"Win32_FloppyDrive", "Win32_POTSModem"}
                         ' AppendChild moves the node rather than copying it. If the sample had no
                         ' second machine, SelectSingleNode would give Nothing and the call would
                         ' throw.
                         m.SelectSingleNode("following-sibling::machine[1]").AppendChild(m.SelectSingleNode("object[@class='" & c & "']"))
                     Next
                 End Sub,
                 Sub()
                     Dim r = Page("Physical Drives").SkipWhile(Function(x) x <> "Drive|USB Card Reader").ToArray()
                     ' Missing values show as empty cells, and each drive's block ends with a row
                     ' of two empty cells.
                     Assert.That({Value(r, "Bytes Per Sector"), Value(r, "SCSIBus"), Value(r, "SCSI Logical Unit"), Value(r, "Size"), r.Last()},
                                 Iz.EqualTo({"", "", "", "", "|"}))
                     ' A class with no instances on this machine gives an empty page, not an error
                     ' row.
                     Assert.That(Page("Floppy Drive"), Iz.Empty)
                     Assert.That(Page("Modem"), Iz.Empty)
                     Assert.That(form.Cursor, Iz.EqualTo(Cursors.Default))
                 End Sub)
    End Sub

    <Test>
    Public Sub DevicePagesListEachDeviceWithItsTypeWords()
        Assert.That(Page("Monitor"), Iz.EqualTo({"1|Plug and Play Monitor"}))
        ' Pointing types 3 (a mouse) and 2 (unknown), interfaces 4 and 162.
        WithHost(Sub(m) HostProperty(m, "Win32_PointingDevice", "PointingType").InnerText = "3",
                 Sub() Assert.That(Page("Pointing Device"), Iz.EqualTo({"PS/2 Compatible Mouse|Mouse|3|PS/2", "HID-compliant mouse|Unknown|5|USB"})))
        Assert.That(Page("Keyboard"), Iz.EqualTo({"Name|Standard 101/102-Key or Microsoft Natural PS/2 Keyboard", "Caption|Enhanced (101- or 102-key)"}))
        Assert.That(Page("Sound Card"), Iz.EqualTo({"Realtek|Realtek AC97 Audio|Realtek AC97 Audio|OK"}))
        ' Each modem property is a label|value row, not one row per modem.
        Assert.That(Page("Modem"), Iz.EqualTo({"Modem|Standard 56000 bps Modem", "Modem ID|0", "Modem Port|COM3", "Modem Type|MDMGEN56\0000"}))
        ' The category is the device class's name in the registry; legacy drivers are left out.
        Assert.That(Page("Devices"), Iz.EqualTo({"ST3160021A|Disk drives|(Standard disk drives)",
            "NVIDIA GeForce FX 5200|Display adapters|NVIDIA", "Ethernet Adapter|Network adapters|Example Networks"}))
    End Sub

    <Test>
    Public Sub NetworkPagesShowTheAdaptersAndTheirAddressLists()
        ' A field the adapter does not report, such as the last adapter's maker and address, is an
        ' empty cell.
        Assert.That(Page("Network Cards"), Iz.EqualTo({"Ethernet Adapter|Example Networks|1|Ethernet Adapter|00:00:5E:00:53:01",
            "Wireless Adapter|Example Networks|2|Wireless Adapter|00:00:5E:00:53:02", "RAS Async Adapter||3|RAS Async Adapter|"}))
        Dim r = Page("Network Configuration")
        ' Each address part is padded to three digits, and address lists are joined with ", ". A
        ' "|" row ends each adapter's block.
        Assert.That(r.Take(12), Iz.EqualTo({"Description|Ethernet Adapter", "Caption|[00000001] Ethernet Adapter", "DHCPEnabled|False",
            "IPAddress|192.000.002.010", "IPSubnet|255.255.255.000", "DefaultIPGateway|192.000.002.001", "DNSHostName|pc01", "DNSDomain|example.net",
            "DNSServerSearchOrder|192.000.002.053, 198.051.100.053", "WINSPrimaryServer|192.000.002.005", "WINSSecondaryServer|", "|"}))
        ' The second adapter's block starts at index 12, after the first block's 12 rows. Its
        ' fourth row (Description, Caption, DHCPEnabled, IPAddress) is index 12 + 3 = 15.
        Assert.That(r(12 + 3), Iz.EqualTo("IPAddress|198.051.100.023"))
        r = Page("Global Network Info")
        ' The host name comes from this machine's DNS, not from the sample, so it is compared with
        ' Dns.GetHostName.
        Assert.That(Value(r, "Host Name"), Iz.EqualTo(Net.Dns.GetHostName()))
        r = Page("Network Connections Info")
        Assert.That(r.Select(Function(x) x.Split("|"c)(0)), Iz.EqualTo({"Lan Connection", "Modem Connection", "Internet Connection", "Proxy Connection", "Remote Access Services"}))
        Assert.That(Value(r, "Modem Connection"), Iz.EqualTo("False"))
    End Sub

    <Test>
    Public Sub IpFormatPadsEachPartAndJoinsAnAddressList()
        ' IPFormat is private, so it is called through reflection on the open form.
        Dim ipFormat = GetType(ASI.fMain).GetMethod("IPFormat", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Each part is left-padded to three digits: 10 becomes 010 and 1 becomes 001.
        Assert.That(ipFormat.Invoke(form, {"10.0.12.1"}), Iz.EqualTo("010.000.012.001"))
        ' The string array is wrapped in an object array of one element, so Invoke passes it as
        ' the single argument.
        Assert.That(ipFormat.Invoke(form, {New String() {"10.0.0.1", "192.168.1.20"}}), Iz.EqualTo("010.000.000.001, 192.168.001.020"))
        Assert.That(ipFormat.Invoke(form, {Nothing}), Iz.Null, "no address")
    End Sub

    <Test>
    Public Sub PrintersListTheWmiPrintersAndOfferTheirDetails()
        Dim r = Page("Printers")
        ' The last cell is cut off at the last "|", so only the name and port are compared.
        Assert.That(r.Select(Function(x) x.Substring(0, x.LastIndexOf("|"c))), Iz.EqualTo({"Office Laser|IP_192.0.2.40", "PDF Writer|FILE:"}))
        ' Each page hangs its own context menu on ListW.
        Assert.That(form.ListW.ContextMenu, Iz.SameAs(form.UniConMenu))
        SelectRow("PDF Writer")
        form.UniBut1.PerformClick()
        Assert.That(Application.OpenForms.OfType(Of ASI.frmMore)().Last().Text, Iz.EqualTo("PDF Writer Details"))
    End Sub

    <Test>
    Public Sub SharesListTheSharesAndShareNewFolderCallsCreate()
        ' No shares are listed beyond these two.
        Assert.That(Page("Shares"), Iz.EqualTo({"Public|C:\Public|Disk", "Office Laser|Office Laser,LocalsplOnly|Printer"}), "admin shares ($) are left out")
        Dim folder = Path.Combine(dir, "share me")
        Directory.CreateDirectory(folder)
        Dim message As String = Nothing
        OnDialog(Sub(d)
                     ' Mono's folder dialog form keeps its FolderBrowserDialog in the private
                     ' owner field. The path is set there because this dialog has no text box to
                     ' type into.
                     CType(d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d), FolderBrowserDialog).SelectedPath = folder
                     ' Armed inside the first callback, before its OK, so the message box that
                     ' follows the folder choice is answered too.
                     OnDialog(Sub(m)
                                  message = MessageText(m)
                                  Click(m, "OK")
                              End Sub)
                     Click(d, "OK")
                 End Sub)
        form.UNi1.PerformClick()
        Assert.That(message, Iz.EqualTo("This Folder is now Shared!"))
        Dim doc As New XmlDocument()
        doc.Load(host)
        ' The program's Create call is recorded as a call element in the first machine of
        ' host.xml.
        Dim [call] = doc.SelectSingleNode("/host/machine[1]/call[@class='Win32_Share'][@method='Create']")
        Assert.That([call], Iz.Not.Null)
        Assert.That({[call].SelectSingleNode("property[@name='Path']").InnerText, [call].SelectSingleNode("property[@name='Name']").InnerText,
                     [call].SelectSingleNode("property[@name='Type']").InnerText}, Iz.EqualTo({folder, "share me", "0"}), "the share is named by the folder's name")
    End Sub

    <Test>
    Public Sub ServicesStartStopPauseAndContinueInTheHostState()
        Dim r = Page("Services Control")
        ' The first row is compared whole, so the cell order is fixed: name, display name, state,
        ' service type, then the last cell.
        Assert.That(r(0), Iz.EqualTo("Alerter|Alerter|Stopped|Win32ShareProcess|1"))
        Assert.That(form.ListW.ContextMenu, Iz.SameAs(form.ConMenu2))
        SelectRow("Alerter")
        form.SeSt1.PerformClick()
        Assert.That(HostValue("Win32_Service", "Alerter", "State"), Iz.EqualTo("Running"))
        ' The list is refreshed after the action, so the row shows the new state without reloading
        ' the page.
        Assert.That(RowsOf(form.ListW)(0), Iz.EqualTo("Alerter|Alerter|Running|Win32ShareProcess|1"))
        ' Rows are picked by display name ("Server"), but the host state is keyed by service name
        ' ("LanmanServer").
        SelectRow("Server")
        form.SeSt3.PerformClick()
        Assert.That(HostValue("Win32_Service", "LanmanServer", "State"), Iz.EqualTo("Paused"))
        ' Selected again before each action, so the action works on a row of the current list.
        SelectRow("Server")
        form.SeSt4.PerformClick()
        Assert.That(HostValue("Win32_Service", "LanmanServer", "State"), Iz.EqualTo("Running"))
        SelectRow("Print Spooler")
        form.SeSt2.PerformClick()
        ' Value drops the display name, so the expected text starts at the service name.
        Assert.That(Value(RowsOf(form.ListW), "Print Spooler"), Does.StartWith("Spooler|Stopped|Win32OwnProcess"))
        ' The event log service does not accept Stop: the program says so and the state stays.
        Dim message As String = Nothing
        ' Armed before the click, because the refusal comes as a modal message box.
        OnDialog(Sub(m)
                     message = MessageText(m)
                     Click(m, "OK")
                 End Sub)
        SelectRow("Event Log")
        form.SeSt2.PerformClick()
        Assert.That(message, Iz.EqualTo("This service could not stop!"))
        Assert.That(HostValue("Win32_Service", "Eventlog", "State"), Iz.EqualTo("Running"))
        ' More shows what the selected service accepts.
        SelectRow("Task Scheduler")
        form.MenuItem2.PerformClick()
        Assert.That(Application.OpenForms.OfType(Of ASI.frmMore)().Last().Text, Iz.EqualTo("More about Service: Task Scheduler"))
        ' The four flags come in this fixed order.
        Assert.That(LastMore(), Iz.EqualTo({"Can Pause|True", "Can Continue|True", "Can ShutDown|True", "Can Stop|True"}))
    End Sub

    <Test>
    Public Sub DriversStartStopAndShowMore()
        Dim r = Page("Drivers")
        Assert.That(Value(r, "Fastfat"), Iz.EqualTo("Fastfat|Stopped|FileSystemDriver|4"))
        SelectRow("Fastfat")
        form.SeSt1.PerformClick()
        Assert.That(HostValue("Win32_SystemDriver", "Fastfat", "State"), Iz.EqualTo("Running"))
        SelectRow("Beep")
        form.SeSt2.PerformClick()
        ' After Stop, the list shows the new state in the driver's row.
        Assert.That(Value(RowsOf(form.ListW), "Beep"), Iz.EqualTo("Beep|Stopped|KernelDriver|2"))
        SelectRow("CD-ROM Driver")
        form.MenuItem2.PerformClick()
        ' The same four flags as the services page, for the selected driver.
        Assert.That(LastMore(), Iz.EqualTo({"Can Pause|False", "Can Continue|False", "Can ShutDown|False", "Can Stop|True"}))
    End Sub

    <Test>
    Public Sub EventViewerListsTheLogsTheirEntriesAndAMessage()
        ' Sorted, because only each log's name and entry count are checked, not their order.
        Assert.That(Page("General").OrderBy(Function(x) x), Iz.EqualTo({"Application|3", "Security|2", "System|4"}))
        Dim r = Page("Application")
        Assert.That(r.Length, Iz.EqualTo(3))
        Dim cells = r(1).Split("|"c)
        ' Cells 0, 2, 4, 5 and 6 hold the type, the source, the category in parentheses and two
        ' numbers.
        Assert.That({cells(0), cells(2), cells(4), cells(5), cells(6)}, Iz.EqualTo({"Error", "Application Error", "(100)", "100", "1000"}))
        Assert.That(r(0).Split("|"c)(4), Iz.EqualTo(""), "category 0 is shown empty")
        Assert.That(Page("Security").Select(Function(x) x.Split("|"c)(0)), Iz.EqualTo({"SuccessAudit", "FailureAudit"}))
        ' Called only to load the System page; its rows are not used.
        Page("System")
        Dim message As String = Nothing
        OnDialog(Sub(m)
                     message = MessageText(m)
                     Click(m, "OK")
                 End Sub)
        ' Picked by index, since SelectRow would match on the type in the first cell.
        form.ListW.Items(2).Selected = True
        ' On this page UniBut1 shows the entry's message in a message box, not a details form.
        form.UniBut1.PerformClick()
        Assert.That(message, Iz.EqualTo("The system detected an address conflict for IP address 192.0.2.10."))
    End Sub

    <Test>
    Public Sub EventViewerListsAnEntryOfAnotherTypeInARowOfItsOwn()
        ' Type 0, the success type of older logs, is none of the five types that .NET names.
        Dim entry = Path.Combine(dir, "eventlog", "Application", "4.log")
        ' One "Key: value" line per field, joined by LF, with the message text ending in a NUL
        ' character.
        File.WriteAllText(entry, String.Join(vbLf, {"InstanceID: 7036", "EntryType: 0", "Source: Service Control Manager", "Category: 0",
                                                     "TimeGenerated: 20261215191636500", "ReplacementStrings: 1", "Started." & Chr(0)}))
        Try
            Dim r = Page("Application")
            Assert.That(r.Length, Iz.EqualTo(4))
            ' Every row, the unnamed type included, has the same eight cells.
            Assert.That(r.Select(Function(x) x.Split("|"c).Length).Distinct(), Iz.EqualTo({8}))
            Assert.That({r(3).Split("|"c)(0), r(3).Split("|"c)(2)}, Iz.EqualTo({"0", "Service Control Manager"}))
        Finally
            ' Deleted even when the asserts fail, so the Application log is back to three entries
            ' for the other event viewer test.
            File.Delete(entry)
        End Try
    End Sub

    <Test>
    Public Sub ProcessesStartSetPriorityShowMoreAndEnd()
        ' New Process starts the chosen program.
        Dim script = Path.Combine(dir, "new.sh")
        ' The folder is single-quoted in case the temp path holds spaces.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "touch '" & dir & "/started'" & vbLf)
        ' WaitForExit makes sure the script is executable before the dialog picks it.
        Process.Start("chmod", "+x '" & script & "'").WaitForExit()
        Page("Processes")
        ChooseFile(script)
        ' Runs the file chosen in the dialog. The test then waits up to 5 seconds, in 50 ms steps,
        ' for the marker file.
        form.But1.PerformClick()
        Dim until = DateTime.Now.AddSeconds(5)
        Do Until File.Exists(Path.Combine(dir, "started")) OrElse DateTime.Now > until
            Threading.Thread.Sleep(50)
        Loop
        Assert.That(File.Exists(Path.Combine(dir, "started")))
        ' Mono reads a listed process's name when the row is made: the script is let end first.
        Threading.Thread.Sleep(1000)

        ' Sixty seconds is enough time for the steps below. The Finally kills the process if it is
        ' still running.
        Dim sleeper = Process.Start("sleep", "60")
        Try
            Page("Processes")
            ' The sixth cell holds the process id. First throws if the new process is not listed.
            Dim row = form.ListW.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(5).Text = CStr(sleeper.Id))
            Assert.That(row.Text, Iz.EqualTo("sleep"))
            ' The working set in KB.
            sleeper.Refresh()
            ' The cell reads like "1000 K", meaning 1000 × 1024 bytes. The 25 percent margin
            ' allows for the working set changing between building the list and calling Refresh.
            Assert.That(CDbl(row.SubItems(4).Text.Replace(" K", "")), Iz.EqualTo(sleeper.WorkingSet64 / 1024).Within(25).Percent)
            row.Selected = True
            Application.DoEvents()
            Assert.That({form.P4.Checked, form.P8.Checked, form.P10.Checked}, Iz.EqualTo({True, True, True}))
            ' Letting the row go (another is clicked) leaves the checks as they are.
            row.Selected = False
            ' Selected again so the priority items act on this row.
            row.Selected = True
            ' Each priority item sets its own class, and the checks follow it.
            form.P5.PerformClick()
            sleeper.Refresh()
            Assert.That(sleeper.PriorityClass, Iz.EqualTo(ProcessPriorityClass.BelowNormal))
            ' Found again by id, so the checks are read after the selection handlers run for the
            ' current row.
            form.ListW.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(5).Text = CStr(sleeper.Id)).Selected = True
            Application.DoEvents()
            Assert.That({form.P4.Checked, form.P5.Checked}, Iz.EqualTo({False, True}))

            ' But3 opens the process details, But5 a list whose rows start with the process name,
            ' and But4 its threads.
            form.But3.PerformClick()
            Assert.That(Application.OpenForms.OfType(Of ASI.frmMore)().Last().Text, Iz.EqualTo("More about Process: sleep"))
            Assert.That(Value(LastMore(), "Priority Class"), Iz.EqualTo("BelowNormal"))
            form.But5.PerformClick()
            Assert.That(LastMore(), Has.Some.StartsWith("sleep|"))
            form.But4.PerformClick()
            Assert.That(Application.OpenForms.OfType(Of ASI.frmMore)().Last().Text, Iz.EqualTo("Threads of: sleep"))

            ' End asks first, then ends the process.
            OnDialog(Sub(m) Click(m, "OK"))
            ' Confirmed by the OK armed above. The row then goes from the list, whose last cell is
            ' the id.
            form.But2.PerformClick()
            Assert.That(sleeper.WaitForExit(5000), Iz.True)
            Assert.That(RowsOf(form.ListW), Has.None.EndsWith("|" & sleeper.Id))
        Finally
            ' Reached even when an assert fails, so no sleep process is left running.
            If Not sleeper.HasExited Then sleeper.Kill()
        End Try
    End Sub

    <Test>
    Public Sub PriorityItemsSetTheirOwnClassAndSayWhenTheProcessHasEnded()
        Dim sleeper = Process.Start("sleep", "60")
        Try
            Page("Processes")
            ' Finds the row by process id each time, since it is used again after each click.
            Dim pick = Sub() form.ListW.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(5).Text = CStr(sleeper.Id)).Selected = True
            ' Parallel arrays: each item is checked against the class at the same index, ending on
            ' Normal.
            Dim items = {form.P2, form.P6, form.P4}
            Dim classes = {ProcessPriorityClass.High, ProcessPriorityClass.Idle, ProcessPriorityClass.Normal}
            For i = 0 To items.Length - 1
                pick()
                items(i).PerformClick()
                sleeper.Refresh()
                Assert.That(sleeper.PriorityClass, Iz.EqualTo(classes(i)), items(i).Text)
            Next
            ' The selected process ends before an item is picked: the program says so and goes on.
            pick()
            ' Killed after the row is selected but before an item is clicked, so the action meets
            ' a process that has ended.
            sleeper.Kill()
            sleeper.WaitForExit()
            Dim message As String = Nothing
            OnDialog(Sub(m)
                         message = MessageText(m)
                         Click(m, "OK")
                     End Sub)
            form.P2.PerformClick()
            Assert.That(message, Iz.EqualTo("Could not set the priority of this process!"))
            ' The list is refreshed, and the ended process no longer appears.
            Assert.That(RowsOf(form.ListW), Has.None.EndsWith("|" & sleeper.Id))
        Finally
            If Not sleeper.HasExited Then sleeper.Kill()
        End Try
    End Sub

    <Test>
    Public Sub ProgramsComponentsAndUpdatesComeFromTheRegistry()
        Dim r = Page("Installed Programs")
        Assert.That(r, Has.Member("7-Zip 4.42|4.42|Igor Pavlov|C:\Program Files\7-Zip\Uninstall.exe"))
        ' Three, counting the program key written in Open.
        Assert.That(r.Length, Iz.EqualTo(3), "a key without DisplayName is no program")
        SelectRow("Tool 1.0")
        ' Runs the selected program's uninstall command, which creates the marker file.
        form.AddBut.PerformClick()
        Assert.That(File.Exists(Path.Combine(dir, "uninstalled")), "Add/Remove runs the uninstall command")

        Assert.That(Page("Components"), Has.Member("Internet Explorer|BASEIE40_W2K|6,0,2900,2180|en|%SystemRoot%\system32\ie4uinit.exe -BaseSettings|C:\WINDOWS\system32\mshtml.dll"))
        r = Page("Auto Update")
        Assert.That({Value(r, "Auto Update Activated"), Value(r, "Auto Update Options"), Value(r, "Auto Update State"), Value(r, "Use WU Server"), Value(r, "WU Server")},
                    Iz.EqualTo({"True", "Auto Install", "Detect Pending", "True", "http://wsus.example.net"}))
        ' The expected text comes from CStr, so it follows the culture's date format.
        Assert.That(Value(r, "Auto Update Next Run"), Iz.EqualTo(CStr(New DateTime(2026, 12, 16, 3, 0, 0))))
        ' Sorted, because the order the updates come back in is not checked.
        Assert.That(Page("QFE - Updates").OrderBy(Function(x) x), Iz.EqualTo({"Security Update for Windows XP (KB896423)|Update", "Windows XP Hotfix - KB873339|Update"}))
    End Sub

    <Test>
    Public Sub StartUpListsTheRunKeysAndAddsAndDeletesAnEntry()
        Dim r = Page("StartUp")
        ' EquivalentTo ignores order. The entries come from both hives and from the Run, RunOnce
        ' and RunOnceEx keys.
        Assert.That(r, Iz.EquivalentTo({"SoundMan|Local Machine|Run|C:\WINDOWS\SOUNDMAN.EXE",
            "NvCplDaemon|Local Machine|Run|RUNDLL32.EXE C:\WINDOWS\system32\NvCpl.dll,NvStartup",
            "ctfmon.exe|Current User|Run|C:\WINDOWS\system32\ctfmon.exe", "Welcome|Current User|RunOnce|C:\WINDOWS\system32\welcome.exe /first",
            "Setup cleanup|Local Machine|RunOnce|C:\WINDOWS\system32\cleanup.exe /q", "Title|Local Machine|RunOnceEx|Installing updates"}))
        ' Add, its file dialog cancelled: nothing is added and no message shows.
        Dim shown As New List(Of String)
        ' The Timer ticks on this thread inside the dialog's modal loop. It answers whatever modal
        ' form is up: Cancel when there is one, otherwise OK. Each title is recorded, so the count
        ' shows which dialogs appeared.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    ' Modal is true only for a form shown with ShowDialog.
                                    Dim d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                    If d Is Nothing Then Return
                                    shown.Add(d.Text)
                                    Click(d, If(d.Controls.OfType(Of Button)().Any(Function(b) b.Text = "Cancel"), "Cancel", "OK"))
                                End Sub
        answer.Start()
        form.UNi2.PerformClick()
        ' Disposed so it stops answering dialogs in the later steps.
        answer.Dispose()
        Assert.That(shown, Has.Count.EqualTo(1), "the file dialog alone")
        Assert.That(RowsOf(form.ListW), Has.Length.EqualTo(6))
        Dim tool = Path.Combine(dir, "tool.exe")
        ' An empty file is enough, because only its path is stored.
        File.WriteAllText(tool, "")
        ChooseFile(tool)
        form.UNi2.PerformClick()
        ' The entry goes to the current user's Run key, as a value named after the file.
        Assert.That(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValue("tool.exe"), Iz.EqualTo(tool))
        Assert.That(RowsOf(form.ListW), Has.Member("tool.exe|Current User|Run|" & tool))

        SelectRow("tool.exe")
        OnDialog(Sub(m) Click(m, "OK"))
        form.UNi1.PerformClick()
        Assert.That(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValue("tool.exe"), Iz.Null)
        Assert.That(RowsOf(form.ListW), Has.None.StartsWith("tool.exe|"))
    End Sub

    <Test>
    Public Sub ActionsWithNoRowSelectedLeaveTheListAndOpenNothing()
        Dim r = Page("StartUp")
        ' With no row selected, the delete item leaves the list as it was.
        form.UNi1.PerformClick()
        Assert.That(RowsOf(form.ListW), Iz.EqualTo(r))
        Page("Processes")
        For Each item In {form.But3, form.But4, form.But5}
            item.PerformClick()
        Next
        ' The priority item also does nothing when no process is selected.
        form.P2.PerformClick()
        Page("Drivers")
        form.MenuItem2.PerformClick()
        ' None of the More, Threads or list items opened a form.
        Assert.That(Application.OpenForms.OfType(Of ASI.frmMore)(), Iz.Empty)
    End Sub

    <Test>
    Public Sub UsersAndGroupsListThisComputersAccounts()
        ' Account names are compared in order.
        Assert.That(Page("Users").Select(Function(x) x.Split("|"c)(0)), Iz.EqualTo({"Administrator", "Guest", "alice"}))
        Assert.That(Page("Groups").Select(Function(x) x.Split("|"c)(0)), Iz.EqualTo({"Administrators", "Guests", "Power Users", "Users"}))
    End Sub
End Class
