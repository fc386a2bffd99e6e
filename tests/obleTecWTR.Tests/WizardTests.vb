Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports NUnit.Framework
Imports obleTec.WTR

''' <summary>
''' Mono takes its registry store from MONO_REGISTRY_PATH at the first registry use in the process:
''' the whole assembly gets a scratch store before any fixture runs.
''' </summary>
<SetUpFixture>
Public Class ScratchRegistry
    ''' <summary>
    ''' A fresh folder name per test run, so registry data from earlier runs is never seen. It is
    ''' Shared so that the teardown deletes the same path the setup handed to Mono.
    ''' </summary>
    Friend Shared Store As String = Path.Combine(Path.GetTempPath(), "wtr-registry-" & Guid.NewGuid().ToString("N"))

    <OneTimeSetUp>
    Public Sub useScratchStore()
        ' This only takes effect if nothing in the process has touched the registry yet. The value
        ' is never read back, so a registry call made earlier would silently use the default
        ' store.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Store)
    End Sub

    <OneTimeTearDown>
    Public Sub dropScratchStore()
        ' The folder exists only if some test wrote to the registry. The recursive delete also
        ' removes any keys the integration tests left behind.
        If Directory.Exists(Store) Then Directory.Delete(Store, True)
    End Sub
End Class

''' <summary>
''' The wizard as main and frmMain join it: the user's settings in a copy of the shipped WTR.ini
''' (over the kernel32 INI stand-in), the panels, the settings dialog with the browser
''' integration, the usage statistics and the regex list.
''' </summary>
<TestFixture>
Public Class WizardTests

    ''' <summary>
    ''' The per-test scratch folder, holding the INI copy and the regex list. It is created anew in
    ''' each SetUp and deleted in TearDown.
    ''' </summary>
    Private mDir As String

    <SetUp>
    Public Sub startProgram()
        ' A new GUID for every test keeps one test's INI writes and files from reaching the next.
        mDir = Path.Combine(Path.GetTempPath(), "wtr-wizard-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(mDir)
        Dim strINI As String = Path.Combine(mDir, "WEBMIRROR.ini")
        ' The embedded resource bytes are written unchanged, so every test starts from the shipped
        ' defaults. The expected counts and section lists below rely on that, e.g. noofloads is 1
        ' after exactly one load.
        File.WriteAllBytes(strINI, IOUtility.getBufferFromResource("obleTec.WTR.WTR.ini"))
        ' The global configuration is replaced for each test. Forms and helpers created afterwards
        ' read and write this copy.
        gINIConfig = INIFile.fromFile(strINI)
        ' An empty argument array means the program sees no command line rather than the test
        ' runner's.
        gStrArgs = New String() {}
    End Sub

    <TearDown>
    Public Sub stopProgram()
        ' In a single-line If, both statements after the colons run only when the form still
        ' exists and is not disposed. This avoids closing a form twice.
        If gFrmMain IsNot Nothing AndAlso Not gFrmMain.IsDisposed Then gFrmMain.Close() : gFrmMain.Dispose()
        gFrmMain = Nothing
        ' Window messages queued by the close are processed before the folder under the INI file
        ' is removed.
        Application.DoEvents()
        Directory.Delete(mDir, True)
    End Sub

    Private Sub showMain()
        ' The main form is created and shown here, so its load handler runs before the assertions
        ' that follow.
        gFrmMain = New frmMain
        gFrmMain.Show()
        ' DoEvents lets the messages queued by showing the form run before the test continues.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the first visible child of panWizard, cast to Form, or Nothing if no child is
    ''' visible. It relies on just one panel being visible at a time.
    ''' </summary>
    Private Shared Function shownPanel() As Form
        For Each objControl As Control In gFrmMain.panWizard.Controls
            If objControl.Visible Then Return CType(objControl, Form)
        Next
        Return Nothing
    End Function

    Private Shared Function panelAt(ByVal iStep As Integer) As Form
        For Each objControl As Control In gFrmMain.panWizard.Controls
            ' The step number is read from whichever of the two panel base types the control has.
            ' Any other control in panWizard would make the second CType throw.
            Dim intStep As Integer = If(TypeOf objControl Is frmWizardPanelH, CType(objControl, frmWizardPanelH).stepNumber, CType(objControl, frmWizardPanelV).stepNumber)
            If intStep = iStep Then Return CType(objControl, Form)
        Next
        Return Nothing
    End Function

    Private Shared Function stats() As String
        ' Every name=value entry of usagestatistics, in file order and joined by commas. The
        ' assertions compare against this exact string, so the order of writes matters.
        Return String.Join(",", gINIConfig.enumerateValues("usagestatistics"))
    End Function

    <Test>
    Public Sub startRegistersNinePanelsAndNextBackWalkThem()
        showMain()

        ' The load counts itself in the user's INI file and shows the start panel with the version.
        Assert.That(gINIConfig.GetInteger("usagestatistics", "noofloads", 0), [Is].EqualTo(1))
        ' The first-load stamp is only checked for being filled, since its content depends on when
        ' the test runs.
        Assert.That(gINIConfig.GetString("usagestatistics", "firstload", ""), [Is].Not.Empty)
        Assert.That(shownPanel(), [Is].InstanceOf(GetType(frmStart)))
        Assert.That(CType(shownPanel(), frmStart).lblVersion.Text, [Is].EqualTo(GetType(frmMain).Assembly.GetName().Version.ToString()))
        ' Each index equals a step number, so the loop below checks that step N holds the Nth
        ' type.
        Dim arrTypes() As Type = {GetType(frmStart), GetType(frmURISelect), GetType(frmRootDownload), GetType(frmAnalyzeRoot),
                                  GetType(frmContentSelect), GetType(frmDestination), GetType(frmConfirmation),
                                  GetType(frmContentDownload), GetType(frmFinish)}
        For intStep As Integer = 0 To 8
            Assert.That(panelAt(intStep), [Is].InstanceOf(arrTypes(intStep)), "step " & intStep)
        Next

        ' The start panel disables Back and enables Next.
        Assert.That(gFrmMain.butBack.Enabled, [Is].False)
        Assert.That(gFrmMain.butNext.Enabled, [Is].True)
        gFrmMain.butNext.PerformClick()
        Assert.That(shownPanel(), [Is].InstanceOf(GetType(frmURISelect)))
        Assert.That(gFrmMain.butBack.Enabled, [Is].True)
        ' An empty address is malformed: Next stays off until a good one is typed.
        Assert.That(gFrmMain.butNext.Enabled, [Is].False)
        ' No DoEvents follows, so this relies on the panel updating Next as soon as Text changes.
        CType(shownPanel(), frmURISelect).txtURI.Text = "http://127.0.0.1/page.html"
        Assert.That(gFrmMain.butNext.Enabled, [Is].True)
        CType(shownPanel(), frmURISelect).txtURI.Text = "not an address"
        Assert.That(gFrmMain.butNext.Enabled, [Is].False)

        gFrmMain.butBack.PerformClick()
        ' Back to the start enables Next again even though the address panel had it off, because
        ' the button state follows the panel now shown.
        Assert.That(shownPanel(), [Is].InstanceOf(GetType(frmStart)))
        Assert.That(gFrmMain.butNext.Enabled, [Is].True)
        Assert.That(gFrmMain.butNext.Text, [Is].EqualTo("Next"))
    End Sub

    <Test>
    Public Sub backSkipsPanelsThatDoNotTakeTheUserBack()
        showMain()
        ' GetField returns Nothing if the private field is renamed, and then the SetValue below
        ' throws a NullReferenceException.
        Dim objStep As Reflection.FieldInfo = GetType(frmMain).GetField("cIntCurrentStepNumber", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        ' From the analyze panel Back skips the root download (comeBackOn False) to the address.
        objStep.SetValue(gFrmMain, 3)
        ' Writing the field does not run the panel-change logic, and PerformClick does nothing on
        ' a disabled button, so Back is enabled by hand.
        gFrmMain.butBack.Enabled = True
        gFrmMain.butBack.PerformClick()
        ' From step 3 Back passes over step 2 and lands on 1.
        Assert.That(objStep.GetValue(gFrmMain), [Is].EqualTo(1))
        Assert.That(shownPanel(), [Is].InstanceOf(GetType(frmURISelect)))
    End Sub

    <Test>
    Public Sub panelsReadEachOthersValuesByStepNumber()
        showMain()
        Dim objFinish As frmWizardPanelV = CType(panelAt(8), frmWizardPanelV)
        CType(panelAt(1), frmURISelect).txtURI.Text = "http://127.0.0.1/page.html"

        ' doGetProperty looks up another panel by step number and then the key in that panel's
        ' properties.
        Assert.That(objFinish.doGetProperty(1, "uri").ToString(), [Is].EqualTo("http://127.0.0.1/page.html"))
        ' The content select panel reads the found content from the analyze panel by its name.
        Assert.That(CInt(frmMain.icontextTypes.htmlmirror), [Is].EqualTo(CType(panelAt(3), frmWizardPanelH).stepNumber))
        Assert.That(CType(panelAt(3), frmWizardPanelH).properties.Contains("availablecontent"), [Is].True)
        ' Assert.Throws matches the exact type, so these lines pass only if a plain Exception is
        ' thrown, not a subclass, both for an unknown key and for an unknown step.
        Assert.Throws(Of Exception)(Sub() objFinish.doGetProperty(1, "nosuchkey"))
        Assert.Throws(Of Exception)(Sub() objFinish.doGetProperty(42, "uri"))
        ' A value put under a new key is kept, on either kind of panel.
        CType(panelAt(3), frmWizardPanelH).replaceProperty("newkey", 3)
        objFinish.replaceProperty("newkey", 8)
        Assert.That(objFinish.doGetProperty(3, "newkey"), [Is].EqualTo(3))
        Assert.That(objFinish.doGetProperty(8, "newkey"), [Is].EqualTo(8))
    End Sub

    <Test>
    Public Sub helpBalloonsShowAndHideWithoutTheNativeTooltip()
        showMain()
        ' The balloon window, its tool info and its hiding all run on Mono (libUser32 stand-in).
        gFrmMain.showNextButtonBalloon()
        ' The second call shows the balloon while one is already up.
        gFrmMain.showNextButtonBalloon()
        gFrmMain.butNext.PerformClick()
        ' Next and then Back must still move between panels after the balloons, ending on the
        ' start panel.
        gFrmMain.butBack.PerformClick()
        Assert.That(shownPanel(), [Is].InstanceOf(GetType(frmStart)))
    End Sub

    <Test>
    Public Sub optionsAddAndRemoveTheBrowserIntegration()
        ' The key name is the program's GUID in braces, the same string the removal later has to
        ' find.
        Dim strKey As String = "Software\Microsoft\Internet Explorer\Extensions\{" & IOUtility.applicationGUID().ToString() & "}"
        ' The registry store is shared by the whole assembly, so this unchecked start holds only
        ' because no other test leaves the integration in place.
        Dim objSettings As New frmSettings()
        Assert.That(objSettings.cbxIEIntegrate.Checked, [Is].False)
        objSettings.cbxIEIntegrate.Checked = True
        ' Applying the settings writes the integration to the registry or removes it, according to
        ' the checkbox.
        objSettings.applyAndSaveSettings()
        objSettings.Dispose()

        ' The key is named after the program's own GUID; the handler and the script name the program's files
        ' (applicationPath is the test runner's folder here: they are looked for beside the program).
        Assert.That(IOUtility.applicationGUID(), [Is].Not.EqualTo(Guid.Empty))
        Dim strProgramFolder As String = Path.GetDirectoryName(GetType(IEIntegrate).Assembly.Location)
        Using objKey As RegistryKey = Registry.LocalMachine.OpenSubKey(strKey)
            Assert.That(objKey.GetValue("MenuText"), [Is].EqualTo("WebMirror"))
            Dim strScript As String = objKey.GetValue("Script").ToString()
            ' The script value uses backslashes, so the file name is taken after the last one and
            ' then looked for in the program's folder.
            Assert.That(File.Exists(Path.Combine(strProgramFolder, strScript.Substring(strScript.LastIndexOf("\"c) + 1))), [Is].True)
        End Using
        Using objKey As RegistryKey = Registry.ClassesRoot.OpenSubKey("webmirror\Shell\Open\Command")
            ' The default value of the open command is the quoted program path followed by the
            ' quoted %1 argument.
            Assert.That(objKey.GetValue(""), [Is].EqualTo("""" & IOUtility.applicationPath() & "\webmirror.exe"" ""%1"""))
        End Using
        Assert.That(Path.GetFileName(GetType(IEIntegrate).Assembly.Location), [Is].EqualTo("webmirror.exe"))
        objSettings = New frmSettings()
        ' A new dialog reads the checkbox state back from the registry, not from the previous
        ' instance.
        Assert.That(objSettings.cbxIEIntegrate.Checked, [Is].True)
        objSettings.cbxIEIntegrate.Checked = False
        objSettings.applyAndSaveSettings()
        objSettings.Dispose()

        Assert.That(Registry.LocalMachine.OpenSubKey(strKey), [Is].Null)
        Assert.That(Registry.ClassesRoot.OpenSubKey("webmirror"), [Is].Null)
        Assert.That(IEIntegrate.isIntegratedWithIE(), [Is].False)
    End Sub

    <Test>
    Public Sub integrationCountsOnlyWhenEveryValueMatches()
        ' On a clean store there is nothing to remove, so the call reports False.
        Assert.That(IEIntegrate.removeIntegrateWithIE(), [Is].False, "nothing to remove")
        Assert.That(IEIntegrate.integrateWithIE(), [Is].True)
        ' CreateSubKey also opens an existing key. Overwriting DefaultIcon with another path makes
        ' the stored values differ from the expected ones.
        Using objKey As RegistryKey = Registry.ClassesRoot.CreateSubKey("webmirror\DefaultIcon")
            objKey.SetValue("", "/elsewhere/webmirror.exe")
        End Using
        Assert.That(IEIntegrate.isIntegratedWithIE(), [Is].False)
        ' Removal still finds the keys and returns True, which also leaves the shared store empty
        ' for the other tests.
        Assert.That(IEIntegrate.removeIntegrateWithIE(), [Is].True)
    End Sub

    <Test>
    Public Sub statisticsAreListedAndCleared()
        ' Showing the main form counts one load, which is the value checked below.
        showMain()
        Dim objStats As New frmStats()
        objStats.Show()
        Application.DoEvents()
        ' First throws if no row is named noofloads, which fails the test with that exception.
        Dim objRow As ListViewItem = objStats.lvwStats.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "noofloads")
        Assert.That(objRow.SubItems(1).Text, [Is].EqualTo("1"))
        Assert.That(objRow.SubItems(2).Text, [Is].EqualTo("The number of times that WebMirror has been used."))

        objStats.butClear.PerformClick()
        objStats.Dispose()
        ' Clearing keeps every name but empties its value. firstload comes before noofloads
        ' because that is the order of the entries in the file.
        Assert.That(stats(), [Is].EqualTo("firstload=,noofloads="))
        objStats = New frmStats()
        objStats.Show()
        Application.DoEvents()
        ' A new window reads the cleared file, so every value column is empty.
        Assert.That(objStats.lvwStats.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text), [Is].All.Empty)
        objStats.Dispose()
    End Sub

    <Test>
    Public Sub commentsScrollWithoutAnActivatedEvent()
        Dim objComments As New frmComments()
        objComments.Show()
        Dim intTop As Integer = objComments.lblComments.Top
        ' The loop waits at most 3 seconds and stops as soon as the label has moved.
        Dim datEnd As DateTime = DateTime.Now.AddSeconds(3)
        While objComments.lblComments.Top = intTop AndAlso DateTime.Now < datEnd
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        ' A smaller Top means the label scrolled upwards.
        Assert.That(objComments.lblComments.Top, [Is].LessThan(intTop))
        objComments.Dispose()
    End Sub

    <Test>
    Public Sub statisticRules()
        ' Increments add up: 4 and then 2 give 6.
        incrementStat("noofrootdownloads", 4)
        incrementStat("noofrootdownloads", 2)
        replaceStatIfLower("shortestroottime", 5)
        ' 7 is not lower than 5 and is ignored; the next line's 3 replaces it.
        replaceStatIfLower("shortestroottime", 7)
        replaceStatIfLower("shortestroottime", 3)
        ' A value of 0 writes no longestroottime entry, as the expected string below shows.
        replaceStatIfHigher("longestroottime", 0)
        replaceStatIfHigher("largestrootfilesize", 9)
        ' 8 is not higher than 9, so 9 stays.
        replaceStatIfHigher("largestrootfilesize", 8)
        setStateIfEmpty("firstload", "a")
        ' firstload already holds "a", so "b" is not written.
        setStateIfEmpty("firstload", "b")
        ' The entries appear in the order they were first written, since this test loads no main
        ' form.
        Assert.That(stats(), [Is].EqualTo("noofrootdownloads=6,shortestroottime=3,largestrootfilesize=9,firstload=a"))

        ' With keepstats anything but "True" nothing is recorded.
        gINIConfig.WriteString("advanced", "keepstats", "False")
        incrementStat("noofrootdownloads", 1)
        ' noofloads is not created, because recording is off for every kind of update.
        setStateIfEmpty("noofloads", "1")
        Assert.That(stats(), [Is].EqualTo("noofrootdownloads=6,shortestroottime=3,largestrootfilesize=9,firstload=a"))
    End Sub

    <Test>
    Public Sub iniValuesAreListedWithoutComments()
        ' The part from the semicolon on is a comment and must not appear in the listed value.
        gINIConfig.WriteString("contentselectexpressions", "Pages", "\.html?$ ; web pages")
        Dim arrValues() As String = gINIConfig.enumerateValues("contentselectexpressions")
        Assert.That(arrValues(0), [Is].EqualTo("All=()"))
        ' The comment is removed along with the space before it.
        Assert.That(arrValues(arrValues.Length - 1), [Is].EqualTo("Pages=\.html?$"))
        ' Names and values are split at the first equals sign and trimmed, so the second "=" stays
        ' in the value.
        Assert.That(INIFile.getNameFromString("a b = c=d"), [Is].EqualTo("a b"))
        Assert.That(INIFile.getValueFromString("a b = c=d"), [Is].EqualTo("c=d"))
        ' Sections are listed in the order they appear in the file.
        Assert.That(gINIConfig.enumerateSections(), [Is].EqualTo({"advanced", "usersettings", "contentselectexpressions", "usagestatistics"}))

        ' A file that the profile API writes anew is ANSI, and is listed as well.
        Dim strANSI As String = Path.Combine(mDir, "ansi.ini")
        ' An empty file is written first, so the profile writes below create its content from
        ' nothing.
        File.WriteAllBytes(strANSI, New Byte() {})
        Dim objANSI As INIFile = INIFile.fromFile(strANSI)
        objANSI.WriteString("first", "a", "1")
        objANSI.WriteString("second", "b", "2 ; two")
        Assert.That(objANSI.enumerateSections(), [Is].EqualTo({"first", "second"}))
        ' Comments are removed in this file as well.
        Assert.That(objANSI.enumerateValues("second"), [Is].EqualTo({"b=2"}))
    End Sub

    ''' <summary>
    ''' A proxy on 127.0.0.1 for one request, set as the root download's proxy: it hands the request
    ''' line to onRequest and answers with strBody.
    ''' </summary>
    Private Function startUpdateProxy(ByVal strBody As String, ByVal onRequest As Action(Of String)) As TcpListener
        ' Port 0 lets the system pick a free port, which is read back for the proxy setting below.
        Dim objProxy As New TcpListener(IPAddress.Loopback, 0)
        objProxy.Start()
        Dim objThread As New Thread(
            Sub()
                ' Exactly one connection is accepted; a second request would find no thread
                ' answering it.
                Using objClient As TcpClient = objProxy.AcceptTcpClient()
                    Dim objStream As NetworkStream = objClient.GetStream()
                    ' Only the request line is read. Through a proxy it carries the absolute
                    ' address, which the test later checks.
                    onRequest(New StreamReader(objStream).ReadLine())
                    ' Content-Length uses the string length, which equals the byte count because
                    ' the body is plain ASCII.
                    Dim bufResponse() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & strBody.Length & vbCrLf & vbCrLf & strBody)
                    objStream.Write(bufResponse, 0, bufResponse.Length)
                End Using
            End Sub)
        ' As a background thread it cannot keep the process alive if no request ever arrives.
        objThread.IsBackground = True
        objThread.Start()
        ' The proxy is switched on, taken from the settings rather than the environment, and
        ' pointed at this listener.
        gINIConfig.WriteString("usersettings", "rootproxy", "True")
        gINIConfig.WriteString("usersettings", "rootproxyenv", "False")
        gINIConfig.WriteString("usersettings", "rootproxyadd", "http://127.0.0.1:" & CType(objProxy.LocalEndpoint, IPEndPoint).Port.ToString())
        Return objProxy
    End Function

    <Test>
    Public Sub regexListIsShippedChosenAndUpdatedThroughTheProxySetting()
        ' A proxy on 127.0.0.1 answers the update address with one known and one new expression.
        Dim strRequest As String = Nothing
        ' The first entry repeats a shipped expression, with its angle brackets escaped as XML
        ' entities, so the merge has to recognise it as known.
        Dim objProxy As TcpListener = startUpdateProxy("<regularexpressions>" &
            "<regularexpression><date>2005-01-01</date><value>src\s*=\s*(?:(?:\""(?&lt;url&gt;[^\""]*)\"")|(?&lt;url&gt;[^\s&gt;\""']+))</value><description>Embedded content: the address of every src attribute.</description></regularexpression>" &
            "<regularexpression><date>2026-01-01</date><value>new</value><description>from the update</description></regularexpression></regularexpressions>",
            Sub(strLine) strRequest = strLine)

        ' A missing list file is written from the shipped regexes.xml.
        Dim strFile As String = Path.Combine(mDir, "regexes.xml")
        ' The file does not exist yet, so the window creates it from the shipped list.
        Dim objSelect As New frmRegexSelect(strFile)
        objSelect.Show()
        Assert.That(File.Exists(strFile), [Is].True)
        ' The shipped list has three entries.
        Assert.That(objSelect.lvwRegex.Items.Count, [Is].EqualTo(3))

        objSelect.butUpdate.PerformClick()
        ' The update is asynchronous; the Update button coming back on marks its end, with a limit
        ' of 20 seconds.
        Dim datEnd As DateTime = DateTime.Now.AddSeconds(20)
        While Not objSelect.butUpdate.Enabled AndAlso DateTime.Now < datEnd
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        ' The listener is stopped once the wait ends, whether or not the update finished in time.
        objProxy.Stop()
        Assert.That(strRequest, [Does].StartWith("GET http://www.author-site.example"))
        ' The known entry is not repeated; the new one is added.
        Assert.That(objSelect.lvwRegex.Items.Count, [Is].EqualTo(4))
        ' The new entry is appended after the three shipped ones.
        Assert.That(objSelect.lvwRegex.Items(3).SubItems(1).Text, [Is].EqualTo("new"))

        ' Selecting a row is what enables OK.
        objSelect.lvwRegex.Items(1).Selected = True
        Assert.That(objSelect.butOK.Enabled, [Is].True)
        objSelect.butOK.PerformClick()
        Assert.That(objSelect.selectedRegex, [Does].StartWith("src\s*=\s*"))
        objSelect.Dispose()
        ' OK saved the merged list, which a new window reads back.
        objSelect = New frmRegexSelect(strFile)
        Assert.That(objSelect.lvwRegex.Items.Count, [Is].EqualTo(4))
        objSelect.Dispose()
    End Sub

    <Test>
    Public Sub regexUpdateWithAnIncompleteEntryIsReportedAndItsFileDeleted()
        ' The proxy answers the update address with an entry that has no date.
        Dim objProxy As TcpListener = startUpdateProxy("<regularexpressions><regularexpression><value>new</value><description>no date</description></regularexpression></regularexpressions>",
            Sub(strLine)
            End Sub)

        ' The list file does not exist yet, so the window writes it from the shipped list before
        ' the update runs.
        Dim objSelect As New frmRegexSelect(Path.Combine(mDir, "regexes.xml"))
        objSelect.Show()
        ' The failure's message box is answered as soon as it shows.
        Dim strCaption As String = Nothing
        ' A Forms timer ticks on the UI thread during the DoEvents loop below. It records the
        ' caption of the first modal form it finds and closes that form.
        Dim objAnswer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler objAnswer.Tick,
            Sub()
                For Each objForm As Form In Application.OpenForms
                    If objForm.Modal Then strCaption = objForm.Text : objForm.Close() : Exit For
                Next
            End Sub
        objAnswer.Start()
        objSelect.butUpdate.PerformClick()
        ' The private downloader is read by reflection right after the click, so its temporary
        ' file name is known before the failure deletes the file.
        Dim strTemporary As String = CType(GetType(frmRegexSelect).GetProperty("cHDrDownloader", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objSelect), httpDownloader).fileName
        Dim datEnd As DateTime = DateTime.Now.AddSeconds(20)
        ' The failure closes the window, so the wait lasts until it is disposed, for at most 20
        ' seconds.
        While Not objSelect.IsDisposed AndAlso DateTime.Now < datEnd
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        objAnswer.Dispose()
        objProxy.Stop()
        Assert.That(strCaption, [Is].EqualTo("WebMirror - Regular expressions update"))
        Assert.That(objSelect.IsDisposed, [Is].True)
        ' The downloaded temporary file is gone after the failure.
        Assert.That(File.Exists(strTemporary), [Is].False)
    End Sub

End Class
