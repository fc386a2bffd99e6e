Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports NUnit.Framework
Imports obleTec.WTR

''' <summary>
''' The mirror job of 009 through frmMain and its panels, against a web server on 127.0.0.1 that
''' the fixture starts (HttpListener): a page that links to files of several kinds, relative,
''' from the server root, bare, absolute and with a query, and to one file that is missing; a page
''' that links to an address without extension and to a folder.
''' </summary>
<TestFixture>
Public Class MirrorTests

    ''' <summary>
    ''' Fixture-wide folder that holds the INI copies, the temp subfolder used as the program's
    ''' staging area, and the output folders and ZIP; stopServer deletes it.
    ''' </summary>
    Private mDir As String
    Private mBase As String
    Private mServer As HttpListener
    ''' <summary>
    ''' Maps a request path to its response bytes; serve looks up Url.AbsolutePath, so a query
    ''' string is ignored and any unlisted path gets a 404.
    ''' </summary>
    Private mFiles As New Hashtable

    <OneTimeSetUp>
    Public Sub startServer()
        mDir = Path.Combine(Path.GetTempPath(), "wtr-mirror-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(mDir, "temp"))
        ' Binding port 0 lets the system pick a free port; the probe is stopped at once so
        ' HttpListener can take that port.
        Dim objProbe As New TcpListener(IPAddress.Loopback, 0)
        objProbe.Start()
        mBase = "http://127.0.0.1:" & CType(objProbe.LocalEndpoint, IPEndPoint).Port.ToString()
        objProbe.Stop()
        ' The seven links cover each form of address the analysis must make absolute; two targets
        ' share the name readme.txt to force a name clash, and missing.pdf has no entry in mFiles,
        ' so it returns 404.
        Dim strPage As String = "<html><body>" &
            "<a href=""files/readme.txt"">relative</a> <a href=""/img/logo.png"">root</a> " &
            "<a href=""style.css"">bare</a> <a href=""" & mBase & "/data/table.csv"">absolute</a> " &
            "<a href=""script.js?v=2"">query</a> <a href=""" & mBase & "/data/readme.txt"">same name</a> " &
            "<a href=""missing.pdf"">fails</a></body></html>"
        ' Pages sit under /site, so relative links resolve there; /img and /data are reached only
        ' through a root-relative or absolute link.
        For Each objPair As String() In {New String() {"/site/page.html", strPage},
                                         New String() {"/site/files/readme.txt", "readme"},
                                         New String() {"/img/logo.png", "PNG"},
                                         New String() {"/site/style.css", "css"},
                                         New String() {"/data/table.csv", "a,b"},
                                         New String() {"/site/script.js", "js"},
                                         New String() {"/data/readme.txt", "second readme"},
                                         New String() {"/site/plain.html", "<a href=""files/readme"">no dot</a> <a href=""docs/"">folder</a>"},
                                         New String() {"/site/files/readme", "readme without dot"},
                                         New String() {"/site/docs/", "docs index"}}
            ' ASCII suffices because every body here is plain ASCII; the page is built after mBase
            ' is known, so its absolute links carry the real port.
            mFiles(objPair(0)) = Text.Encoding.ASCII.GetBytes(objPair(1))
        Next
        mServer = New HttpListener()
        ' HttpListener requires a prefix ending in a slash.
        mServer.Prefixes.Add(mBase & "/")
        mServer.Start()
        Dim objThread As New Thread(AddressOf serve)
        ' As a background thread it does not keep the test process alive after the run.
        objThread.IsBackground = True
        objThread.Start()
    End Sub

    ''' <summary>
    ''' /slow.html sends a byte every 50 ms for five seconds, so that a download can be cancelled.
    ''' </summary>
    Private Sub serve()
        ' Each request is answered on the thread pool, so the slow response does not hold up the
        ' others.
        While mServer.IsListening
            Dim objContext As HttpListenerContext
            Try
                ' GetContext throws once stopServer closes the listener, and that ends the loop.
                objContext = mServer.GetContext()
            Catch
                Exit While
            End Try
            ThreadPool.QueueUserWorkItem(
                Sub(o)
                    Dim objResponse As HttpListenerResponse = objContext.Response
                    Try
                        ' slow.html has no entry in mFiles, so the lookup gives Nothing for it;
                        ' the slow check must therefore come before the Nothing check or it would
                        ' get a 404.
                        Dim bufBody() As Byte = TryCast(mFiles(objContext.Request.Url.AbsolutePath), Byte())
                        If objContext.Request.Url.AbsolutePath = "/slow.html" Then
                            ' Chunked with no length: 100 one-byte writes 50 ms apart take about
                            ' five seconds, and each is flushed so the client sees progress and
                            ' can be cancelled mid-download.
                            objResponse.SendChunked = True
                            For intCount As Integer = 1 To 100
                                objResponse.OutputStream.Write(New Byte() {65}, 0, 1)
                                objResponse.OutputStream.Flush()
                                Thread.Sleep(50)
                            Next
                        ElseIf bufBody Is Nothing Then
                            objResponse.StatusCode = 404
                        Else
                            ' The length is set before the body is written, so the client knows
                            ' where the body ends.
                            objResponse.ContentLength64 = bufBody.Length
                            objResponse.OutputStream.Write(bufBody, 0, bufBody.Length)
                        End If
                        objResponse.Close()
                    Catch
                    End Try
                End Sub)
        End While
    End Sub

    ''' <summary>
    ''' A server of one request on a port of its own, which sends a chunk of 1000 bytes and breaks
    ''' the connection off before the last chunk. Returns the address of its page.
    ''' </summary>
    Private Function startBrokenServer() As String
        ' A raw TcpListener controls the bytes on the wire exactly, so the response can be cut off
        ' mid-body.
        Dim objListener As New TcpListener(IPAddress.Loopback, 0)
        objListener.Start()
        Dim objThread As New Thread(
            Sub()
                Using objClient As TcpClient = objListener.AcceptTcpClient()
                    Dim objStream As NetworkStream = objClient.GetStream()
                    Dim objReader As New StreamReader(objStream)
                    ' Reads the request headers up to the blank line; the request itself is not
                    ' used.
                    While objReader.ReadLine() <> ""
                    End While
                    ' Announces a chunked body whose chunk-size line is 3e8, hexadecimal for 1000,
                    ' matching the 1000 zero bytes written next.
                    Dim bufHead() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Transfer-Encoding: chunked" & vbCrLf & vbCrLf & "3e8" & vbCrLf)
                    objStream.Write(bufHead, 0, bufHead.Length)
                    objStream.Write(New Byte(999) {}, 0, 1000)
                    ' The CRLF closes the chunk, but the terminating zero-length chunk is never
                    ' sent, so the client sees the body end early when the connection closes.
                    objStream.Write(New Byte() {13, 10}, 0, 2)
                    ' The pause lets the client read the 1000 bytes before the connection drops.
                    Thread.Sleep(200)
                End Using
                ' The listener stops after its one client, so the server answers a single request.
                objListener.Stop()
            End Sub)
        objThread.IsBackground = True
        objThread.Start()
        Return "http://127.0.0.1:" & CType(objListener.LocalEndpoint, IPEndPoint).Port.ToString() & "/broken.html"
    End Function

    <OneTimeTearDown>
    Public Sub stopServer()
        mServer.Close()
        Try
            ' Deletion is best effort, so files that are still held open do not fail the teardown.
            Directory.Delete(mDir, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A fresh copy of the shipped WTR.ini as the user's settings, with the temporary folder in the
    ''' test folder, then frmMain as main builds it, shown.
    ''' </summary>
    Private Sub startProgram(ByVal ParamArray iArgs() As String)
        ' A new INI name for each start keeps one test's saved settings out of the next;
        ' settingsRoundTripThroughTheINIFile rebuilds frmMain without calling this, so it reuses
        ' the same file.
        Dim strINI As String = Path.Combine(mDir, Guid.NewGuid().ToString("N") & ".ini")
        File.WriteAllBytes(strINI, IOUtility.getBufferFromResource("obleTec.WTR.WTR.ini"))
        gINIConfig = INIFile.fromFile(strINI)
        ' Staging under the fixture folder lets mirrorsAPageIntoAFolderThenIntoAPasswordZIP check
        ' that the staging folder is emptied afterwards.
        gINIConfig.WriteString("usersettings", "tempdir", Path.Combine(mDir, "temp") & "/")
        ' A buffer size that startWithWebmirrorArgumentGoesOnFromTheURL expects to find on the
        ' root downloader.
        gINIConfig.WriteInteger("usersettings", "rootbuffersize", 4096)
        ' The arguments are set before frmMain is built; the start-by-argument tests rely on the
        ' form seeing them when it is created.
        gStrArgs = iArgs
        gFrmMain = New frmMain
        gFrmMain.Show()
        Application.DoEvents()
    End Sub

    Private Sub stopProgram()
        ' Closing the main form writes the settings back to the INI file, which
        ' settingsRoundTripThroughTheINIFile relies on.
        If gFrmMain IsNot Nothing AndAlso Not gFrmMain.IsDisposed Then gFrmMain.Close()
        gFrmMain.Dispose()
        Application.DoEvents()
    End Sub

    Private Shared Function panel(Of T As Form)() As T
        ' Each wizard panel is a Form hosted in panWizard; the first control of the requested type
        ' is returned, so one panel of each type is expected.
        Return gFrmMain.panWizard.Controls.OfType(Of T)().First()
    End Function

    Private Shared Sub waitFor(ByVal iCondition As Func(Of Boolean), ByVal iWhat As String)
        ' TickCount counts milliseconds, so 30000 gives a 30-second limit, after which the test
        ' fails with iWhat in the message.
        Dim intStart As Integer = Environment.TickCount
        While Not iCondition()
            ' Pumping messages lets the form's downloads and screen updates go on while this
            ' thread waits.
            Application.DoEvents()
            Thread.Sleep(10)
            If Environment.TickCount - intStart > 30000 Then Assert.Fail("Timed out waiting for " & iWhat)
        End While
    End Sub

    Private Shared Sub clickNext()
        ' Checked first so the test fails with a clear message, because PerformClick on a disabled
        ' button does nothing.
        Assert.IsTrue(gFrmMain.butNext.Enabled, "Next is enabled")
        gFrmMain.butNext.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' From the URI panel through root download, analysis and content selection, to the
    ''' destination panel, which is left shown. Without arguments the page is /site/page.html with
    ''' its seven links.
    ''' </summary>
    Private Sub walkToDestination(Optional ByVal iPage As String = "/site/page.html", Optional ByVal iLinks() As String = Nothing)
        ' The expected availablecontent lists the page's links in document order, made absolute,
        ' with the query of script.js dropped.
        If iLinks Is Nothing Then iLinks = New String() {mBase & "/site/files/readme.txt", mBase & "/img/logo.png",
                                                         mBase & "/site/style.css", mBase & "/data/table.csv",
                                                         mBase & "/site/script.js", mBase & "/data/readme.txt",
                                                         mBase & "/site/missing.pdf"}
        Dim frmURI As frmURISelect = panel(Of frmURISelect)()
        ' A malformed address comes first, to check that the URI panel keeps Next disabled.
        frmURI.txtURI.Text = "not a URL"
        Assert.IsFalse(gFrmMain.butNext.Enabled, "Next stays off for a malformed URL")
        frmURI.txtURI.Text = mBase & iPage
        clickNext()

        Dim frmRoot As frmRootDownload = panel(Of frmRootDownload)()
        waitFor(Function() frmRoot.lnkStatus.Text = "Download complete.", "the root download")
        ' The root file the panel saved must hold exactly the served bytes; its path comes from
        ' the panel's filename property.
        Assert.AreEqual(mFiles(iPage), File.ReadAllBytes(frmRoot.properties("filename").ToString()))
        clickNext()

        Dim frmAnalyze As frmAnalyzeRoot = panel(Of frmAnalyzeRoot)()
        ' butDefault loads the default expression before butAnalyze runs it over the root page.
        frmAnalyze.butDefault.PerformClick()
        frmAnalyze.butAnalyze.PerformClick()
        CollectionAssert.AreEqual(iLinks, CType(frmAnalyze.properties("availablecontent"), ArrayList))
        clickNext()

        Dim frmSelect As frmContentSelect = panel(Of frmContentSelect)()
        Assert.AreEqual(iLinks.Length, frmSelect.lvwItems.Items.Count)
        ' No item is checked yet, so Next stays off until a selection is made.
        Assert.IsFalse(gFrmMain.butNext.Enabled)
        ' The pattern () matches the empty string and so every item, which checks all of them.
        frmSelect.txtRegEx.Text = "()"
        frmSelect.ctxAnalyzeSelect.PerformClick()
        Assert.AreEqual(iLinks.Length, frmSelect.lvwItems.CheckedItems.Count)
        clickNext()
    End Sub

    Private Sub confirmAndDownload(ByVal iExpected As String)
        Dim frmConfirm As frmConfirmation = panel(Of frmConfirmation)()
        StringAssert.Contains(iExpected, frmConfirm.txtChoices.Text)
        ' Next stays off until the confirmation box is ticked.
        Assert.IsFalse(gFrmMain.butNext.Enabled)
        frmConfirm.cbxConfirm.Checked = True
        clickNext()
        ' Next comes back on once the content download has finished; the second click moves on to
        ' the finish panel.
        waitFor(Function() gFrmMain.butNext.Enabled, "the content downloads")
        clickNext()
    End Sub

    <Test>
    Public Sub mirrorsAPageIntoAFolderThenIntoAPasswordZIP()
        startProgram()
        Try
            clickNext()
            walkToDestination()

            ' Into a folder of its own, not unique, original names: the same name twice is offset.
            Dim strFolder As String = Path.Combine(mDir, "out")
            Directory.CreateDirectory(strFolder)
            Dim frmDest As frmDestination = panel(Of frmDestination)()
            frmDest.rbnFolder.Checked = True
            frmDest.txtDestFolder.Text = strFolder
            ' The box is ticked and then cleared, so its unchecked state is reached through a
            ' change of the box whatever it started as.
            frmDest.cbxUniqueDir.Checked = True
            frmDest.cbxUniqueDir.Checked = False
            frmDest.cbxOriginalNames.Checked = True
            clickNext()
            confirmAndDownload(strFolder)
            ' Seven links give six files: missing.pdf returns 404 and produces no file, and the
            ' second readme.txt gets the suffix _1.
            CollectionAssert.AreEquivalent(New String() {"readme.txt", "logo.png", "style.css", "table.csv", "script.js", "readme_1.txt"},
                                           Directory.GetFiles(strFolder).Select(Function(s) Path.GetFileName(s)).ToArray())
            ' The suffixed file holds the /data copy, the later of the two links.
            Assert.AreEqual("second readme", File.ReadAllText(Path.Combine(strFolder, "readme_1.txt")))

            ' Rip again: back at the start, the URL kept.
            Dim frmEnd As frmFinish = panel(Of frmFinish)()
            frmEnd.cbxOpen.Checked = False
            frmEnd.cbxAgain.Checked = True
            clickNext()
            ' Rip again returns to the start panel; one more Next shows the URI panel with the
            ' last address kept.
            Assert.IsTrue(panel(Of frmStart)().Visible)
            clickNext()
            Assert.AreEqual(mBase & "/site/page.html", panel(Of frmURISelect)().txtURI.Text)
            walkToDestination()

            ' Into a ZIP with a password, numbered names; the missing file is the last item.
            Dim strZIP As String = Path.Combine(mDir, "out.zip")
            frmDest = panel(Of frmDestination)()
            frmDest.rbnZip.Checked = True
            ' Without original names each file is called Download with its extension, and a
            ' repeated name gets _1 as in the folder case.
            frmDest.cbxOriginalNames.Checked = False
            frmDest.txtZIPPath.Text = strZIP
            frmDest.txtZIPPass.Text = "secret"
            clickNext()
            confirmAndDownload("password protected ZIP")
            Dim objZIP As New ICSharpCode.SharpZipLib.Zip.ZipFile(strZIP)
            Try
                objZIP.Password = "secret"
                Dim objNames As New List(Of String)
                For Each objEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry In objZIP
                    ' Every entry must be encrypted; the entry's name is the failure message.
                    Assert.IsTrue(objEntry.IsCrypted, objEntry.Name)
                    objNames.Add(objEntry.Name)
                Next
                CollectionAssert.AreEquivalent(New String() {"Download.txt", "Download.png", "Download.css", "Download.csv", "Download.js", "Download_1.txt"}, objNames)
                Dim objReader As New StreamReader(objZIP.GetInputStream(objZIP.GetEntry("Download_1.txt")))
                Assert.AreEqual("second readme", objReader.ReadToEnd())
            Finally
                objZIP.Close()
            End Try
            ' For a ZIP target the download panel's downloaddirpath holds the ZIP path itself.
            Assert.AreEqual(strZIP, panel(Of frmContentDownload)().properties("downloaddirpath"))
            ' The downloaded originals were deleted with their staging folder.
            Assert.IsEmpty(Directory.GetDirectories(Path.Combine(mDir, "temp")))
        Finally
            stopProgram()
        End Try
    End Sub

    ''' <summary>
    ''' An address whose last segment has no dot is stored under that segment, a folder address
    ''' under the name Download, both without extension (Windows drops the trailing dot of the
    ''' name; Linux keeps it).
    ''' </summary>
    <Test>
    Public Sub mirrorsAddressesWithoutExtensionAndFolders()
        startProgram()
        Try
            clickNext()
            ' The folder link keeps its trailing slash in the expected list.
            walkToDestination("/site/plain.html", New String() {mBase & "/site/files/readme", mBase & "/site/docs/"})
            Dim strFolder As String = Path.Combine(mDir, "plain")
            Directory.CreateDirectory(strFolder)
            Dim frmDest As frmDestination = panel(Of frmDestination)()
            frmDest.rbnFolder.Checked = True
            frmDest.txtDestFolder.Text = strFolder
            frmDest.cbxUniqueDir.Checked = False
            frmDest.cbxOriginalNames.Checked = True
            clickNext()
            confirmAndDownload(strFolder)
            ' The name readme. has a trailing dot; Windows drops it and opens readme, so the same
            ' assertion holds on both systems.
            Assert.AreEqual("readme without dot", File.ReadAllText(Path.Combine(strFolder, "readme.")))
            Assert.AreEqual("docs index", File.ReadAllText(Path.Combine(strFolder, "Download.")))
        Finally
            stopProgram()
        End Try
    End Sub

    <Test>
    Public Sub startWithWebmirrorArgumentGoesOnFromTheURL()
        ' The webmirror: argument followed by an address starts the wizard on the URI panel with
        ' the address filled in, so no Next from the start panel is needed.
        startProgram("webmirror:" & mBase & "/site/page.html")
        Try
            Dim frmURI As frmURISelect = panel(Of frmURISelect)()
            Assert.IsTrue(frmURI.Visible)
            Assert.AreEqual(mBase & "/site/page.html", frmURI.txtURI.Text)
            clickNext()
            Dim frmRoot As frmRootDownload = panel(Of frmRootDownload)()
            Assert.IsTrue(frmRoot.Visible, "Next after the start by argument goes to the root download")
            waitFor(Function() frmRoot.lnkStatus.Text = "Download complete.", "the root download")
            ' The downloader is read through the non-public property cHDrDownloader by reflection.
            Dim objDownloader As httpDownloader = CType(GetType(frmRootDownload).GetProperty("cHDrDownloader", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmRoot), httpDownloader)
            Assert.AreEqual(4096, objDownloader.bufferSize, "the buffer size setting reaches the downloader")
        Finally
            stopProgram()
        End Try
    End Sub

    <Test>
    Public Sub rootDownloadReportsAFailureAndStopsOnCancel()
        ' missing.html has no entry in mFiles, so the server answers 404.
        startProgram("webmirror:" & mBase & "/site/missing.html")
        Try
            clickNext()
            Dim frmRoot As frmRootDownload = panel(Of frmRootDownload)()
            waitFor(Function() frmRoot.lnkStatus.Text = "Error", "the failure")
            ' The panel keeps the exception in the status link's Tag, and a 404 shows up there as
            ' a WebException.
            Assert.IsInstanceOf(Of WebException)(frmRoot.lnkStatus.Tag)
            Assert.IsFalse(gFrmMain.butNext.Enabled)

            ' A download that breaks off is an error too, and the partial file is let go.
            gFrmMain.butBack.PerformClick()
            panel(Of frmURISelect)().txtURI.Text = startBrokenServer()
            clickNext()
            waitFor(Function() frmRoot.lnkStatus.Text = "Error", "the broken download")
            ' Opening with FileShare.None works only once the panel has let the partial file go;
            ' its length, 1000, is the one chunk that was sent.
            Using objPartial As New FileStream(frmRoot.properties("filename").ToString(), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                Assert.AreEqual(1000, objPartial.Length)
            End Using

            gFrmMain.butBack.PerformClick()
            panel(Of frmURISelect)().txtURI.Text = mBase & "/slow.html"
            clickNext()
            ' Waits until the slow response is under way, so the cancel hits a running download.
            waitFor(Function() frmRoot.lnkStatus.Text = "Downloading...", "the slow download")
            frmRoot.butCancel.PerformClick()
            waitFor(Function() frmRoot.lnkStatus.Text = "Download cancelled.", "the cancel")
            ' A cancelled root download leaves Next off, as a failed one does.
            Assert.IsFalse(gFrmMain.butNext.Enabled)
        Finally
            stopProgram()
        End Try
    End Sub

    ''' <summary>
    ''' What the settings dialog changes on the URI and destination panels is written to the INI
    ''' file when the program closes and read back by the panels of the next start.
    ''' </summary>
    <Test>
    Public Sub settingsRoundTripThroughTheINIFile()
        startProgram()
        Dim frmURI As frmURISelect = panel(Of frmURISelect)()
        Dim frmDest As frmDestination = panel(Of frmDestination)()
        ' The same four settings go to both panels; each user agent includes the panel's Name, so
        ' values swapped between the panels would be caught.
        For Each frmPanel As frmWizardPanelH In New frmWizardPanelH() {frmURI, frmDest}
            frmPanel.replaceProperty("useragent", "Agent/" & frmPanel.Name)
            frmPanel.replaceProperty("buffersize", 4096)
            frmPanel.replaceProperty("authentication", True)
            frmPanel.replaceProperty("username", "user")
        Next
        ' stopProgram closes the form, which writes the settings; gINIConfig still points at the
        ' same file, so the new frmMain reads them back.
        stopProgram()
        gFrmMain = New frmMain
        ' Built directly instead of through startProgram, so no fresh INI copy replaces the saved
        ' one.
        gFrmMain.Show()
        Try
            For Each frmPanel As frmWizardPanelH In New frmWizardPanelH() {panel(Of frmURISelect)(), panel(Of frmDestination)()}
                Assert.AreEqual("Agent/" & frmPanel.Name, frmPanel.properties("useragent"))
                Assert.AreEqual(4096, frmPanel.properties("buffersize"))
                Assert.AreEqual(True, frmPanel.properties("authentication"))
                Assert.AreEqual("user", frmPanel.properties("username"))
            Next
        Finally
            stopProgram()
        End Try
    End Sub

    ''' <summary>
    ''' fixMatch turns what the expression matched into an absolute address without its query, or
    ''' into nothing when no address can be made of it.
    ''' </summary>
    <Test>
    Public Sub linksAreMadeAbsolute()
        ' The page sits in /site/sub/, so relative links resolve against that folder.
        startProgram("webmirror:" & mBase & "/site/sub/page.html")
        Try
            Dim frmAnalyze As frmAnalyzeRoot = panel(Of frmAnalyzeRoot)()
            ' fixMatch is private, so it is called by reflection on the panel instance.
            Dim objFix As Reflection.MethodInfo = GetType(frmAnalyzeRoot).GetMethod("fixMatch", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim fix As Func(Of String, String) = Function(s) CStr(objFix.Invoke(frmAnalyze, New Object() {s}))
            ' An unquoted value ended by > is read up to the bracket and resolved against the
            ' page's folder.
            Assert.AreEqual(mBase & "/site/sub/a.htm", fix("href=a.htm>"))
            ' Spaces around = and the query after ? are dropped, and the leading slash resolves
            ' from the server root.
            Assert.AreEqual(mBase & "/c/d.zip", fix("href = ""/c/d.zip?x=1&y=2"""))
            ' An address that cannot be parsed gives the empty string instead of an exception.
            Assert.AreEqual("", fix("href=""http://[bad"""))
            ' Secure and upper-case absolute addresses stay as they are.
            Assert.AreEqual("https://127.0.0.1/e.zip", fix("href=""https://127.0.0.1/e.zip"""))
            Assert.AreEqual("HTTP://127.0.0.1/f.zip", fix("href=""HTTP://127.0.0.1/f.zip"""))

            ' The default expression finds addresses with quotes and without.
            frmAnalyze.butDefault.PerformClick()
            ' parseHTML is private; it fills availablecontent with absolute addresses in document
            ' order, here for a quoted link, an unquoted one, and an unquoted one followed by
            ' another attribute.
            GetType(frmAnalyzeRoot).GetMethod("parseHTML", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmAnalyze, New Object() {"<a href=""b.htm"">b</a> <a href=files/c.htm>c</a> <a href=d.htm title=d>d</a>"})
            CollectionAssert.AreEqual(New String() {mBase & "/site/sub/b.htm", mBase & "/site/sub/files/c.htm", mBase & "/site/sub/d.htm"},
                                      CType(frmAnalyze.properties("availablecontent"), ArrayList))
        Finally
            stopProgram()
        End Try
    End Sub

End Class
