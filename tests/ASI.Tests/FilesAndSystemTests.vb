Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports NUnit.Framework

' The jobs of the pages on files, folders and this system, through fMain as the splash builds it: a tree
' node is selected and ListW read. The files and folders, a system drive (SystemDrive), a registry store
' and a host state are made here, in a temp folder.
<TestFixture>
Public Class FilesAndSystemTests
    Private dir As String
    ''' <summary>
    ''' The folder that SystemDrive names. The system-folder pages build their paths from it, so the
    ''' tests expect them to begin with this path followed by a slash.
    ''' </summary>
    Private drive As String
    ''' <summary>
    ''' Kept so that the first test can check the splash's progress bar and visibility after it has
    ''' handed over to fMain.
    ''' </summary>
    Private splash As ASI.frmSplash
    ''' <summary>
    ''' Not created here: it is found among the open forms once the splash has opened it. Every test
    ''' drives this one instance, so a page, a path or a registry key left by one test is still
    ''' there for the next.
    ''' </summary>
    Private form As ASI.fMain

    <OneTimeSetUp>
    Public Sub Open()
        ' The "N" format gives the GUID as 32 digits with no dashes. Each run therefore gets a
        ' fresh folder, and the folder is deleted as a whole at teardown.
        dir = Path.Combine(Path.GetTempPath(), "asi-" & Guid.NewGuid().ToString("N"))
        drive = Path.Combine(dir, "C")
        ' Two profile folders. The User page is later expected to list only the second one,
        ' because All Users does not count as a user.
        Directory.CreateDirectory(Path.Combine(drive, "Documents and Settings", "All Users"))
        Directory.CreateDirectory(Path.Combine(drive, "Documents and Settings", "alice"))
        Directory.CreateDirectory(Path.Combine(drive, "WINDOWS", "Fonts"))
        ' An empty file, and the only one in Fonts. The Fonts page should therefore show exactly
        ' one row, and the Fonts report one data line.
        File.WriteAllText(Path.Combine(drive, "WINDOWS", "Fonts", "plain.ttf"), "")
        ' Set in this process before the splash starts, so the program inherits it when it looks
        ' up the system drive.
        Environment.SetEnvironmentVariable("SystemDrive", drive)
        ' A memory total of 1000 and 250 free give (1000 - 250) / 1000 = 75 %. The status bar
        ' regex expects exactly that figure.
        File.WriteAllText(Path.Combine(dir, "host.xml"), "<host><machine name=""PC01""><object class=""Win32_OperatingSystem"">" &
            "<property name=""TotalVisibleMemorySize"" type=""UInt64"">1000</property>" &
            "<property name=""FreePhysicalMemory"" type=""UInt64"">250</property></object></machine></host>")
        Environment.SetEnvironmentVariable("STANDIN_HOST", Path.Combine(dir, "host.xml"))
        ' Mono keeps its registry as files under this folder, so the keys below go into the test's
        ' store and not the user's own.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(dir, "registry"))
        ' The extension's default value names the type key, and its Content Type gives the MIME
        ' text. The File Types page joins these with the description written next into
        ' ".asitest|ASI Test Document|text/x-asi".
        Using k = Registry.ClassesRoot.CreateSubKey(".asitest")
            k.SetValue("", "asitestfile")
            k.SetValue("Content Type", "text/x-asi")
        End Using
        Registry.ClassesRoot.CreateSubKey("asitestfile").SetValue("", "ASI Test Document")
        ' Proves that the keys landed under the temp folder, so nothing was written to a real
        ' store.
        Assert.That(Directory.Exists(Path.Combine(dir, "registry", "ClassesRoot")), "the test's own store")

        splash = New ASI.frmSplash()
        splash.Show()
        ' No Application.Run is going, so DoEvents lets the splash process its events. fMain is
        ' looked for after each round. After 60 seconds the loop gives up and the assertion below
        ' fails.
        Dim until = DateTime.Now.AddSeconds(60)
        Do While form Is Nothing AndAlso DateTime.Now < until
            Application.DoEvents()
            form = Application.OpenForms.OfType(Of ASI.fMain)().FirstOrDefault()
        Loop
        Assert.That(form, Iz.Not.Null, "the splash opens fMain")
    End Sub

    <OneTimeTearDown>
    Public Sub Close()
        ' Closing fMain would end the process (its Closing handler calls End), and its status thread writes to
        ' its status bar until the process ends: the forms are only hidden.
        form.Hide()
        ' Clears attributes such as the ReadOnly that the compress test leaves on keep.txt before
        ' the recursive delete.
        For Each f In Directory.GetFiles(dir, "*", SearchOption.AllDirectories)
            File.SetAttributes(f, FileAttributes.Normal)
        Next
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Processes the form's pending events for about ms milliseconds. The 10 ms sleep keeps the
    ''' loop from spinning at full speed.
    ''' </summary>
    Private Sub Pump(ByVal ms As Integer)
        Dim until = DateTime.Now.AddMilliseconds(ms)
        Do While DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Function Rows() As String()
        Return RowsOf(form.ListW)
    End Function

    Private Function Page(ByVal node As String) As String()
        Return PageOf(form, node)
    End Function

    ' The dialog's own object (Mono keeps it in its form's field "owner").
    Private Function Owner(ByVal d As Form) As CommonDialog
        ' GetField gives Nothing if the field does not exist. The GetValue call would then throw a
        ' NullReferenceException instead of returning Nothing.
        Return CType(d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d), CommonDialog)
    End Function

    <Test>
    Public Sub StartShowsTheSplashThenTheTreeAndKeepsTheStatusBarCurrent()
        ' The bar at its maximum shows that the splash ran through all of its steps before hiding
        ' itself.
        Assert.That(splash.PRO.Value, Iz.EqualTo(splash.PRO.Maximum))
        Assert.That(splash.Visible, Iz.False)
        Assert.That(form.TreeHS.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text), Iz.EqualTo({"Software", "Hardware", "Network"}))
        ' The CPU figure varies, so only its digits are matched. The memory figure comes from
        ' host.xml, and both of the status bar's words for the connection state are accepted as
        ' they stand.
        Dim status = New Regex("^CPU Usage: \d+ %   Memory Usage: 75 %   Internet: (Connected|Disconected)$")
        ' The status text is written by another thread. It is polled for up to 5 seconds in 100 ms
        ' rounds, and the assertion then reports the last text if it never matched.
        Dim until = DateTime.Now.AddSeconds(5)
        Do Until status.IsMatch(form.StatusBar.Text) OrElse DateTime.Now > until
            Pump(100)
        Loop
        Assert.That(form.StatusBar.Text, Does.Match(status.ToString()))
    End Sub

    <Test>
    Public Sub FileInfoShowsTheChosenFileAndTheAttributeItemsSetItsAttributes()
        Dim f = Path.Combine(dir, "notes.txt")
        ' Ten ASCII characters written as UTF-8 with no byte-order mark make exactly 10 bytes,
        ' which the File Size row must show.
        File.WriteAllText(f, "0123456789")
        ' Selecting the page opens the file dialog: the file name is typed there.
        OnDialog(Sub(d)
                     ' The editable combo box receives the typed name. Boxes in DropDownList style
                     ' only offer fixed choices, so they are skipped.
                     For Each c In d.Controls.OfType(Of ComboBox)().Where(Function(b) b.DropDownStyle <> ComboBoxStyle.DropDownList)
                         c.Text = f
                     Next
                     Click(d, "Open")
                 End Sub)
        Dim r = Page("File Info")
        Assert.That(r(3), Iz.EqualTo("File Path|" & f), "Open reads the path from row 3")
        Assert.That(Value(r, "File Size(Bytes)"), Iz.EqualTo("10"))
        ' The file page hands ListW the context menu that holds the attribute, compress and
        ' encrypt items.
        Assert.That(form.ListW.ContextMenu, Iz.SameAs(form.ConMenu3))

        ' Each item sets its attribute on the file and moves the check mark, so only one of Nor
        ' and ReOn is checked at a time.
        form.ReOn.PerformClick()
        Assert.That(File.GetAttributes(f), Iz.EqualTo(FileAttributes.ReadOnly))
        Assert.That({form.Nor.Checked, form.ReOn.Checked}, Iz.EqualTo({False, True}))
        form.Nor.PerformClick()
        Assert.That(File.GetAttributes(f), Iz.EqualTo(FileAttributes.Normal))
        Assert.That({form.Nor.Checked, form.ReOn.Checked}, Iz.EqualTo({True, False}))

        ' A typed path and Info show another file.
        File.WriteAllText(f & ".2", "")
        form.PathTex.Text = f & ".2"
        form.ButLoad.PerformClick()
        Assert.That(Value(Rows(), "File Name"), Iz.EqualTo("notes.txt.2"))
    End Sub

    <Test>
    Public Sub CompressAndEncryptSayWhenTheFileSystemCannotAndKeepTheFilesAttributes()
        Dim f = Path.Combine(dir, "keep.txt")
        File.WriteAllText(f, "0123456789")
        ' The file is made ReadOnly first, so the check after each item proves that a failed
        ' compress or encrypt leaves the attribute in place.
        File.SetAttributes(f, FileAttributes.ReadOnly)
        ' Selecting the page opens the file dialog. Cancelling it leaves the path to be typed and
        ' loaded with ButLoad.
        OnDialog(Sub(d) Click(d, "Cancel"))
        Page("File Info")
        form.PathTex.Text = f
        form.ButLoad.PerformClick()
        ' This file system neither compresses nor encrypts a file: each item says so, and the file stays as it was.
        For Each item In {form.Comp, form.Enc}
            Dim caption As String = Nothing
            ' The handler records the caption and closes the box. If no box appeared, caption
            ' stays Nothing and the assertion fails, naming the item through its text.
            OnDialog(Sub(d)
                         caption = d.Text
                         d.Close()
                     End Sub)
            item.PerformClick()
            Assert.That(caption, Iz.EqualTo("Critical error!"), item.Text)
            Assert.That(File.GetAttributes(f), Iz.EqualTo(FileAttributes.ReadOnly), item.Text)
        Next
    End Sub

    <Test>
    Public Sub FolderInfoShowsTheTypedFolderItsParentAndRoot()
        Dim sub1 = Path.Combine(dir, "reports")
        Directory.CreateDirectory(sub1)
        ' The Folder Info page also opens a dialog on selection. It is cancelled so that the
        ' folder can be typed instead.
        OnDialog(Sub(d) Click(d, "Cancel"))
        Page("Folder Info")
        form.PathTex.Text = sub1
        form.ButLoad.PerformClick()
        Dim r = Rows()
        Assert.That(r(2), Iz.EqualTo("Folder Path|" & sub1), "Open Folder reads the path from row 2")
        ' The parent is shown by its name alone, not its full path.
        Assert.That(Value(r, "Parent Folder"), Iz.EqualTo(Path.GetFileName(dir)))
        Assert.That(Value(r, "Root Name"), Iz.EqualTo("/"))
        ' A root has no parent: its rows stay empty.
        form.PathTex.Text = "/"
        form.ButLoad.PerformClick()
        r = Rows()
        ' For "/", Parent Folder is an empty string while the path and root both show "/".
        Assert.That({Value(r, "Folder Path"), Value(r, "Parent Folder"), Value(r, "Root Name")}, Iz.EqualTo({"/", "", "/"}))
        ' The wait cursor that a load may set must be back to the default once ButLoad has
        ' finished.
        Assert.That(form.Cursor, Iz.EqualTo(Cursors.Default))
    End Sub

    <Test>
    Public Sub SystemFoldersListTheSystemDrivesCommonUserAndOtherFolders()
        ' The program appends backslash paths after the drive and a slash, so the expected text
        ' mixes both: for example drive & "/Documents and Settings\All Users\Desktop".
        Dim root = drive & "/"
        Assert.That(Page("Common"), Has.Member("Desktop|" & root & "Documents and Settings\All Users\Desktop"))
        Dim r = Page("User")
        ' The first row of the User page is the starred heading of the only user's block, with
        ' that user's folder as its value.
        Assert.That(r(0), Iz.EqualTo("*User folder: alice*|" & root & "Documents and Settings\alice"))
        Assert.That(r.Count(Function(x) x.StartsWith("*User folder")), Iz.EqualTo(1), "All Users is not a user")
        Assert.That(Page("Other"), Has.Member("Fonts|" & root & "WINDOWS\Fonts"))
    End Sub

    <Test>
    Public Sub SystemFoldersOpenNoRowWithoutAFolderAndListCommonAndOtherWithoutTheProfilesFolder()
        ' A double-click on the blank row that closes a user's block says that there is no folder.
        Page("User")
        Dim caption As String = Nothing
        OnDialog(Sub(d)
                     caption = d.Text
                     Click(d, "OK")
                 End Sub)
        ' The last row is the blank row that closes the user's block.
        form.ListW.Items(form.ListW.Items.Count - 1).Selected = True
        ' OnDoubleClick is protected, so it is invoked through reflection. This raises DoubleClick
        ' with the selected row, as a user's double-click would.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.ListW, {EventArgs.Empty})
        Assert.That(caption, Iz.EqualTo("Critical error!"))
        Assert.That(form.Cursor, Iz.EqualTo(Cursors.Default))

        Dim profiles = Path.Combine(drive, "Documents and Settings")
        ' With the profiles folder gone, Common and Other must still list their paths. These are
        ' built from the drive whether the folders exist or not.
        Directory.Move(profiles, profiles & ".away")
        Try
            Assert.That(Page("Common"), Has.Member("Desktop|" & drive & "/Documents and Settings\All Users\Desktop"))
            Assert.That(Page("Other"), Has.Member("Fonts|" & drive & "/WINDOWS\Fonts"))
        Finally
            Directory.Move(profiles & ".away", profiles)
        End Try
    End Sub

    <Test>
    Public Sub FontsListTheFilesOfTheFontsFolder()
        Dim r = Page("Fonts")
        Assert.That(r.Length, Iz.EqualTo(1))
        ' The row starts with the file name and the "|" that separates it from the other fields.
        Assert.That(r(0), Does.StartWith("plain.ttf|"))
    End Sub

    <Test>
    Public Sub LogicalDrivesShowEachDriveWithItsSizesAndPercentages()
        Dim r = Page("Logical Drives")
        ' The page's first drive must be the first one DriveInfo reports, and its path is shown
        ' with a backslash appended.
        Dim d = DriveInfo.GetDrives()(0)
        Assert.That(Value(r, "Drive Path"), Iz.EqualTo(d.Name & "\"))
        Assert.That(Value(r, "DriveType"), Iz.EqualTo("Fixed"))
        Dim total = CDbl(Value(r, "Total Size(Bytes)")), free = CDbl(Value(r, "Free Space(Bytes)"))
        Assert.That(total, Iz.EqualTo(CDbl(d.TotalSize)))
        ' The KB figure is the total bytes divided by 1024 and turned into text without rounding.
        ' For example, 2048 bytes give "2".
        Assert.That(Value(r, "Total Size(KB)"), Iz.EqualTo(CStr(total / 1024)))
        ' The percentages are truncated with Int. With 250 free of 1000 bytes, Free Space is 25 %
        ' and Used Space is (1000 - 250) / 1000 * 100 = 75 %.
        Assert.That(Value(r, "Free Space"), Iz.EqualTo(CStr(Int(free / total * 100)) & " %"))
        Assert.That(Value(r, "Used Space"), Iz.EqualTo(CStr(Int((total - free) / total * 100)) & " %"))
        ' Each row reads the drive again: the used bytes follow the free space of that moment.
        Assert.That(CDbl(Value(r, "Used Space(Bytes)")), Iz.EqualTo(total - free).Within(1).Percent)
    End Sub

    <Test>
    Public Sub FileTypesListEachExtensionWithItsTypeAndContentType()
        ' The row is the extension, its type description and its content type, joined by "|" as
        ' written at setup.
        Assert.That(Page("File Types"), Has.Member(".asitest|ASI Test Document|text/x-asi"))
    End Sub

    <Test>
    Public Sub AutoUpdateAndQfeUpdatesShowAStoreWithoutTheirKeysAsEmpty()
        ' This store holds no Windows Update policy, no Auto Update state and no HotFix key.
        Assert.That(Page("Auto Update"), Iz.Empty)
        Assert.That(Page("QFE - Updates"), Iz.Empty)
        ' A state key without LastWaitTimeout: the next run shows the placeholder.
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\Auto Update").SetValue("AUState", 2)
        Dim r = Page("Auto Update")
        Assert.That({Value(r, "Auto Update State"), Value(r, "Auto Update Next Run")}, Iz.EqualTo({"Detect Pending", "Null"}))
    End Sub

    <Test>
    Public Sub SystemInfoAndOsPlatformShowThisSystemsValues()
        Dim r = Page("System Info")
        ' The page starts with a heading row, which has no value column.
        Assert.That(r(0), Iz.EqualTo("Screen"))
        Assert.That(Value(r, "Monitor Count"), Iz.EqualTo(SystemInformation.MonitorCount.ToString))
        Assert.That(Page("OS Platform")(0), Iz.EqualTo("OS|" & Environment.OSVersion.ToString))
    End Sub

    <Test>
    Public Sub UsingOsShowsTheUserAndAnUpTimeThatCountsEachSecond()
        Dim r = Page("Using OS")
        Assert.That(Value(r, "User Name"), Iz.EqualTo(SystemInformation.UserName))
        Assert.That(r(3), Does.Match("^Up Time\|\d+ Days,\d+ Hours, \d+ Min, \d+ Sec$"))
        ' Pumping 1.5 seconds is sure to cross at least one whole-second boundary, so the Sec part
        ' of row 3 must have changed while the form processed its events.
        Pump(1500)
        Assert.That(Rows()(3), Iz.Not.EqualTo(r(3)))
    End Sub

    <Test>
    Public Sub RegionCultureAndTimeZoneShowTheCurrentSettings()
        ' Each page's first row shows the current setting, next to the label the program gives it.
        Assert.That(Page("Region Info")(0), Iz.EqualTo("Current Region|" & Globalization.RegionInfo.CurrentRegion.Name))
        Assert.That(Page("Culture Info")(0), Iz.EqualTo("Current Culture|" & Globalization.CultureInfo.CurrentCulture.Name))
        Assert.That(Page("Time Zone")(0), Iz.EqualTo("Standard Name|" & TimeZone.CurrentTimeZone.StandardName))
    End Sub

    <Test>
    Public Sub IconPagesStartTheirProgramOnDoubleClickAndReportAMissingOne()
        For Each node In {"Visit Web for Update", "Control Panel", "Add New Hardware"}
            ' Each icon page shows a single large icon named after its node.
            Assert.That(Page(node), Iz.EqualTo({node}))
            Assert.That(form.ListW.View, Iz.EqualTo(View.LargeIcon))
            ' This machine has no Windows programs: starting one fails with a message.
            Dim caption As String = Nothing
            OnDialog(Sub(d)
                         caption = d.Text
                         d.Close()
                     End Sub)
            ' The only item is selected first, because the double-click acts on the selected item.
            form.ListW.Items(0).Selected = True
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.ListW, {EventArgs.Empty})
            ' These pages report a failed start with the caption "Critical Error", unlike the
            ' "Critical error!" of the file and folder pages.
            Assert.That(caption, Iz.EqualTo("Critical Error"), node)
        Next
    End Sub

    <Test>
    Public Sub WriteListToFileWritesTheShownPageInTheReportFormat()
        Dim out = Path.Combine(dir, "out")
        Directory.CreateDirectory(out)
        For Each node In {"System Info", "Fonts"}
            Page(node)
            OnDialog(Sub(d)
                         ' The folder is set on the FolderBrowserDialog behind the dialog's form,
                         ' and OK then confirms it as the destination.
                         CType(Owner(d), FolderBrowserDialog).SelectedPath = out
                         Click(d, "OK")
                     End Sub)
            ' The item writes the page on show to a file named after that page in the chosen
            ' folder.
            form.MenuItem12.PerformClick()
        Next
        Dim info = File.ReadAllLines(Path.Combine(out, "System Info.txt"))
        Assert.That(info.Take(6), Iz.EqualTo({"Advanced System Information", "Author: Jordan Ellis", "Version: 1.00", "",
                                                 "Report Creation Info", "Report About: System Info"}))
        ' A Field/Value page: its heading rows alone, the others as "Field: Value".
        Assert.That(info(11), Iz.EqualTo("Screen"))
        Assert.That(info(17), Iz.EqualTo("Monitor Count: " & SystemInformation.MonitorCount))
        Dim fonts = File.ReadAllLines(Path.Combine(out, "Fonts.txt"))
        Assert.That(fonts(11), Does.Match("^Font full Name: plain\.ttf, Creation Time: .+, Last Access Time: .+$"))
        ' Eleven header lines and one line for the only font make 12 lines.
        Assert.That(fonts.Length, Iz.EqualTo(12))
    End Sub

    <Test>
    Public Sub AboutOpensTheInformationWindow()
        form.MenuItem9.PerformClick()
        ' Single also checks that exactly one About window is open. Closing it afterwards keeps it
        ' from counting in later tests.
        Dim about = Application.OpenForms.OfType(Of ASI.Form1)().Single()
        Assert.That(about.Text, Iz.EqualTo("About"))
        about.Close()
    End Sub
End Class
