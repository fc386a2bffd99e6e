Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports NUnit.Framework

' The jobs of 003_HideDrive through its form Main, against a registry store made here, with drive rows
' named as Windows names them for the letter rules.
<TestFixture>
Public Class MainTests
    ''' <summary>
    ''' Explorer policy key whose NoDrives value holds one bit per drive letter, A as 1, B as 2, C
    ''' as 4, D as 8, and so on.
    ''' </summary>
    Const Policy As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer"
    ''' <summary>
    ''' Key the program keeps for itself: Cnt is compared with NoDrives, and Drives lists the hidden
    ''' letters.
    ''' </summary>
    Const Saved As String = "Software\Hide Drive"
    Private store As String
    Private form As Hide_Drive.Main

    ''' <summary>
    ''' Runs once, so a single form serves every test; each test first sets the state it reads,
    ''' through SetStore or Rows.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub Open()
        ' Mono keeps HKCU under $HOME/.mono/registry and reads HOME once at start: its store is moved here.
        store = Path.Combine(Path.GetTempPath(), "hidedrive-" & Guid.NewGuid().ToString("N"))
        ' Points Mono's private static user store at the temp folder; this must come before the
        ' first Registry.CurrentUser access below.
        GetType(Registry).Assembly.GetType("Microsoft.Win32.KeyHandler") _
            .GetField("user_store", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, store)
        ' Creates the policy key so that SetStore can open it for writing.
        Registry.CurrentUser.CreateSubKey(Policy).Close()
        ' Shows that the redirect took effect, so the tests write only into the temp folder.
        Assert.That(Directory.Exists(Path.Combine(store, "CurrentUser")), "the test's own store")
        form = New Hide_Drive.Main()
        form.Show()
    End Sub

    <OneTimeTearDown>
    Public Sub Close()
        form.Dispose()
        Directory.Delete(store, True)
    End Sub

    ''' <summary>
    ''' Integer arguments are stored as numeric values, and Value returns them boxed, so
    ''' Assert.AreEqual(56, ...) compares numbers.
    ''' </summary>
    Private Sub SetStore(ByVal noDrives As Object, ByVal cnt As Object, ByVal drives As String)
        Using k = Registry.CurrentUser.OpenSubKey(Policy, True)
            k.SetValue("NoDrives", noDrives)
        End Using
        Using k = Registry.CurrentUser.CreateSubKey(Saved)
            k.SetValue("Cnt", cnt)
            k.SetValue("Drives", drives)
        End Using
    End Sub

    Private Function Value(ByVal key As String, ByVal name As String) As Object
        Using k = Registry.CurrentUser.OpenSubKey(key)
            Return k.GetValue(name)
        End Using
    End Function

    ' Rows such as "D Hide": the drive "D:\" with that status; the letters in selected are selected.
    Private Sub Rows(ByVal selected As String, ByVal ParamArray rows As String())
        ' Replaces the scanned drives with made-up rows, so results don't depend on this machine's
        ' drives; "D Hide" becomes the item "D:\" with status "Hide".
        form.LV.Items.Clear()
        For Each r In rows
            Dim it = form.LV.Items.Add(r.Substring(0, 1) & ":\", 1)
            it.SubItems.Add("100 MB")
            it.SubItems.Add(r.Substring(2))
        Next
        SelectRows(selected)
    End Sub

    Private Sub SelectRows(ByVal letters As String)
        For Each it As ListViewItem In form.LV.Items
            ' Matches on the first letter of each row, so "EF" selects E:\ and F:\ and clears
            ' every other row.
            it.Selected = letters.Contains(it.Text.Substring(0, 1))
        Next
    End Sub

    ''' <summary>
    ''' Reads the status column in list order, for example "Show Hide Hide Hide".
    ''' </summary>
    Private Function Statuses() As String
        Dim s = ""
        For Each it As ListViewItem In form.LV.Items
            s &= it.SubItems(2).Text & " "
        Next
        Return s.Trim()
    End Function

    ' Clicks a button whose job asks "Do you want to restart now?", answers the message box with the
    ' button named answer, and returns what was written on standard output meanwhile.
    Private Function Click(ByVal button As Button, ByVal answer As String) As String
        ' PerformClick blocks while the message box is open; the timer ticks inside that box's
        ' message loop and clicks the answer there.
        Dim asked = False
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim found As Button = Nothing
                               For Each f As Form In Application.OpenForms
                                   If f IsNot form Then
                                       For Each c As Control In f.Controls
                                           ' The "&" is removed because button texts may carry a
                                           ' mnemonic marker.
                                           If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = answer Then found = c
                                       Next
                                   End If
                               Next
                               ' The timer is stopped before the click, so it can't answer a later
                               ' window.
                               If found IsNot Nothing Then t.Stop() : asked = True : found.PerformClick()
                           End Sub
        ' Standard output is captured for the click's duration; the Finally restores it even if
        ' the click throws.
        Dim out As New StringWriter(), was = Console.Out
        Console.SetOut(out)
        Try
            t.Start()
            button.PerformClick()
        Finally
            t.Dispose()
            Console.SetOut(was)
        End Try
        Assert.That(asked, "the restart question")
        Return out.ToString()
    End Function

    <Test>
    Public Sub RescanListsEachDriveWithSizeAndTheStatusTheStoreGives()
        Dim drives = DriveInfo.GetDrives()
        ' The image list is expected to hold four images.
        Assert.AreEqual(4, form.ImgList.Images.Count)
        ' With NoDrives set to every letter's bit and Cnt 0, every drive reads Hide.
        SetStore(67108863, 0, "")
        form.BtnScan.PerformClick()
        Assert.AreEqual(drives.Length, form.LV.Items.Count)
        Assert.AreEqual(drives(0).Name, form.LV.Items(0).Text)
        ' Size is whole megabytes by integer division; for example, 1610612736 bytes gives "1536
        ' MB".
        Assert.AreEqual(drives(0).TotalSize \ 1024 \ 1024 & " MB", form.LV.Items(0).SubItems(1).Text)
        Assert.AreEqual(String.Join(" ", Enumerable.Repeat("Hide", drives.Length)), Statuses())

        ' The saved list marks the drives named in it, while NoDrives still equals Cnt.
        SetStore(8, 8, drives(0).Name)
        form.BtnScan.PerformClick()
        For i = 0 To drives.Length - 1
            Assert.AreEqual(If(drives(0).Name.Contains(drives(i).Name), "Hide", "Show"), form.LV.Items(i).SubItems(2).Text, drives(i).Name)
        Next
        ' Cnt 24 differs from NoDrives 8, so every drive reads Show, even though Drives still
        ' names the first drive.
        SetStore(8, 24, drives(0).Name)
        form.BtnScan.PerformClick()
        Assert.AreEqual(String.Join(" ", Enumerable.Repeat("Show", drives.Length)), Statuses())
    End Sub

    <Test>
    Public Sub HideAddsTheSelectedToTheHiddenDrives()
        ' D is already hidden and E and F are selected, so NoDrives becomes D 8 + E 16 + F 32 =
        ' 56, and Drives becomes "DEF".
        Rows("EF", "C Show", "D Hide", "E Show", "F Show")
        Dim out = Click(form.BtnHide, "Yes")
        Assert.AreEqual(8 + 16 + 32, Value(Policy, "NoDrives"))
        Assert.AreEqual(56, Value(Saved, "Cnt"))
        Assert.AreEqual("DEF", Value(Saved, "Drives"))
        Assert.AreEqual("Show Hide Hide Hide", Statuses())
        ' Answering Yes to the restart question writes this line; answering No below writes
        ' nothing.
        StringAssert.Contains("ExitWindows Reboot", out)

        ' All drives selected: every letter's bit; Cnt and Drives stay.
        SelectRows("CDEF")
        out = Click(form.BtnHide, "No")
        ' 67108863 has the low 26 bits set, one for each letter A to Z.
        Assert.AreEqual(67108863, Value(Policy, "NoDrives"))
        Assert.AreEqual("DEF", Value(Saved, "Drives"))
        Assert.AreEqual("Hide Hide Hide Hide", Statuses())
        Assert.AreEqual("", out)
    End Sub

    <Test>
    Public Sub ShowKeepsTheOtherHiddenDrives()
        ' C and Z are shown again and D stays hidden, so NoDrives and Cnt are both 8 (D) and
        ' Drives is "D".
        Rows("CZ", "C Hide", "D Hide", "E Show", "Z Hide")
        Click(form.BtnShow, "No")
        Assert.AreEqual(8, Value(Policy, "NoDrives"))
        Assert.AreEqual(8, Value(Saved, "Cnt"))
        Assert.AreEqual("D", Value(Saved, "Drives"))
        Assert.AreEqual("Show Hide Show Show", Statuses())

        ' All drives selected: nothing hidden.
        SelectRows("CDEZ")
        Click(form.BtnShow, "No")
        Assert.AreEqual(0, Value(Policy, "NoDrives"))
        Assert.AreEqual(0, Value(Saved, "Cnt"))
        Assert.AreEqual("", Value(Saved, "Drives"))
        Assert.AreEqual("Show Show Show Show", Statuses())
    End Sub
End Class
