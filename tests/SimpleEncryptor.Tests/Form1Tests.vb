Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports NUnit.Framework
Imports SimpleEncryptor

' Every job through Form1 as the program builds it: the controls are set, Execute is clicked, the output read.
' Algorithm indexes follow the combo boxes: 0 SHA-1, 1 SHA-256, 2 SHA-384, 3 Rijndael, 4 Triple-DES, 5 RSA,
' 6 RC2, 7 DES, 8 DSA, 9 MD5, 10 RNG, 11 Base-64, 12 SHA-512.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Form1Tests

    ''' <summary>
    ''' Each test gets a fresh form and a fresh temporary folder, made in Open and removed in Close,
    ''' so no control state or file carries over between tests.
    ''' </summary>
    Private form As Form1
    Private folder As String

    <SetUp>
    Public Sub Open()
        form = New Form1()
        form.Show()
        ' Lets the shown form process its pending load and layout messages before any control is
        ' set.
        Application.DoEvents()
        ' A random name under the temp path keeps repeated runs from sharing files; Close deletes
        ' the folder recursively.
        folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
    End Sub

    <TearDown>
    Public Sub Close()
        form.Close()
        form.Dispose()
        Directory.Delete(folder, True)
    End Sub

    ' The String tab: sets the controls, clicks Execute and returns the output box.
    Private Function Execute(ByVal algorithm As Integer, ByVal encrypt As Boolean, ByVal hex As Boolean, ByVal key As String, ByVal text As String) As String
        form.cbAlgorithm.SelectedIndex = algorithm
        ' Checking one radio button of a group clears its partner, so only the wanted choice is
        ' set; when hex is False, RadioButton1 is the other format button.
        If encrypt Then form.rdoEncrypt.Checked = True Else form.rdoDecrypt.Checked = True
        If hex Then form.rdoHex.Checked = True Else form.RadioButton1.Checked = True
        form.tbKey.Text = key
        ' Encryption reads the source box and decryption reads the output box, as
        ' EmptyFieldsAreRefused also shows, so the input goes where the chosen direction reads it;
        ' either way the result is read back from the output box.
        If encrypt Then form.tbSourceText.Text = text Else form.tbOutputText.Text = text
        form.btnExecute.PerformClick()
        Return form.tbOutputText.Text
    End Function

    ' The File tab: sets the controls, clicks Execute and returns the message shown.
    Private Function ExecuteFile(ByVal algorithm As Integer, ByVal encrypt As Boolean, ByVal hex As Boolean, ByVal key As String, ByVal input As String, ByVal output As String) As String
        form.TabControl2.SelectedTab = form.tabFile
        form.cbAlgorithmFile.SelectedIndex = algorithm
        If encrypt Then form.rdoEncryptFile.Checked = True Else form.rdoDecryptFile.Checked = True
        If hex Then form.rdoHexFile.Checked = True Else form.rdoBase64File.Checked = True
        form.tbKeyFile.Text = key
        form.tbInputFile.Text = input
        form.tbOutputFile.Text = output
        ' The file job reports through a message box, so the click runs under MessageOf to capture
        ' that text instead of waiting on the modal box.
        Return MessageOf(AddressOf form.btnFileExecute.PerformClick)
    End Function

    ' Clicks while a timer reads and closes the message box that the click shows; Nothing when none is shown.
    Private Shared Function MessageOf(ByVal click As Action) As String
        Dim message As String = Nothing
        ' The box runs a modal loop on this thread, so a Windows Forms timer still ticks while
        ' PerformClick waits; every 50 ms the handler polls the open forms until it finds the box.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each open As Form In Application.OpenForms
                        ' A form with a private instance field msgbox_text is taken to be the
                        ' message box; the field is read before Close so the text is kept.
                        Dim text As FieldInfo = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If text IsNot Nothing Then
                            message = CStr(text.GetValue(open))
                            open.Close()
                            Exit For
                        End If
                    Next
                End Sub
            timer.Start()
            ' If the click shows no box, the handler never finds one and message stays Nothing;
            ' Using disposes the timer once the click returns.
            click()
        End Using
        Return message
    End Function

    ''' <summary>
    ''' Each case pairs an algorithm index and format with the expected digest of abc; the key "any"
    ''' is filled in and still this fixed digest is expected.
    ''' </summary>
    <TestCase(0, True, "a9993e364706816aba3e25717850c26c9cd0d89d")>
    <TestCase(1, True, "ba7816bf8f01cfea414140de5dae2223b00361a396177a9cb410ff61f20015ad")>
    <TestCase(2, False, "ywB1P0WjXou1oD1pmsZQBycsMqsO3tFjGotgWkP/W+2AhgcroefMI1i67KE0yCWn")>
    <TestCase(9, True, "900150983cd24fb0d6963f7d28e17f72")>
    <TestCase(12, False, "3a81oZNherrMQXNJriBBMRLm+k6JqX6iCp7u5ktV05ohkpkqJ0/BqDa6PCOj/uu9RU1EI2Q86A4qmslPpUyknw==")>
    Public Sub HashGivesTheDigestAndCannotBeReversed(ByVal algorithm As Integer, ByVal hex As Boolean, ByVal digest As String)
        Assert.That(Execute(algorithm, True, hex, "any", "abc"), [Is].EqualTo(digest))
        ' Decrypting a hash puts the refusal text in the output box rather than showing a message
        ' box.
        Assert.That(Execute(algorithm, False, hex, "any", digest), [Is].EqualTo("Cannot decipher a one-way hash"))
    End Sub

    <TestCase(3, True)> <TestCase(3, False)>
    <TestCase(4, True)> <TestCase(4, False)>
    <TestCase(5, True)> <TestCase(5, False)>
    <TestCase(6, True)> <TestCase(6, False)>
    <TestCase(7, True)> <TestCase(7, False)>
    <TestCase(11, True)> <TestCase(11, False)>
    Public Sub CipherRoundTripsWithTheSamePassword(ByVal algorithm As Integer, ByVal hex As Boolean)
        ' The non-ASCII letters and the long dash check that the text survives the cipher's
        ' encoding, and the 200 x's make the input longer than a single 8- or 16-byte block.
        Dim source As String = "Grüße aus Köln — " & New String("x"c, 200)
        Dim encrypted As String = Execute(algorithm, True, hex, "s3cret", source)
        Assert.That(encrypted, [Is].Not.EqualTo(source).And.Not.Empty)
        ' Base-64, index 11, ignores the hex option, so its output and every non-hex output must
        ' decode as Base-64; the other ciphers in hex mode give only lowercase hex digits.
        If hex AndAlso algorithm <> 11 Then
            Assert.That(encrypted, Does.Match("^[0-9a-f]+$"))
        Else
            Assert.That(Convert.FromBase64String(encrypted), [Is].Not.Empty)
        End If
        Assert.That(Execute(algorithm, False, hex, "s3cret", encrypted), [Is].EqualTo(source))
    End Sub

    <TestCase(3)> <TestCase(4)> <TestCase(5)> <TestCase(6)> <TestCase(7)>
    Public Sub AnotherPasswordFailsWithAMessage(ByVal algorithm As Integer)
        Dim encrypted As String = Execute(algorithm, True, True, "right password", "a secret line")
        Dim output As String = Execute(algorithm, False, True, "wrong password", encrypted)
        ' A wrong password must give back neither the plain text nor the input, yet must still
        ' leave some text in the output box.
        Assert.That(output, [Is].Not.EqualTo("a secret line").And.Not.EqualTo(encrypted).And.Not.Empty)
        ' zz is not a ciphertext the right password made, so decryption must again leave something
        ' other than the input.
        Assert.That(Execute(algorithm, False, True, "right password", "zz"), [Is].Not.Empty.And.Not.EqualTo("zz"))
    End Sub

    <Test>
    Public Sub DsaAndRngCannotDecrypt()
        ' DSA signs rather than encrypts, so both directions return a text naming DSA instead of a
        ' ciphertext or plain text.
        Assert.That(Execute(8, True, True, "k", "abc"), Does.Contain("DSA"))
        Assert.That(Execute(8, False, True, "k", "not hex"), Does.Contain("DSA"))
        Dim random As String = Execute(10, True, True, "k", "abcdef")
        ' For a six-character input the output is exactly twelve lowercase hex digits.
        Assert.That(random, Does.Match("^[0-9a-f]{12}$"))
        ' A second run on the same input differs, so the output is not derived from the input
        ' alone.
        Assert.That(Execute(10, True, True, "k", "abcdef"), [Is].Not.EqualTo(random))
        Assert.That(Execute(10, False, True, "k", random), Does.Contain("cannot be decrypted"))
    End Sub

    <Test>
    Public Sub EmptyFieldsAreRefused()
        ' The output box is preset so the test can tell that a refused encryption leaves it
        ' untouched.
        form.tbOutputText.Text = "unchanged"
        form.rdoEncrypt.Checked = True
        form.tbSourceText.Text = ""
        Assert.That(MessageOf(AddressOf form.btnExecute.PerformClick), [Is].EqualTo("You must enter some source text"))
        Assert.That(form.tbOutputText.Text, [Is].EqualTo("unchanged"))
        form.rdoDecrypt.Checked = True
        form.tbOutputText.Text = ""
        Assert.That(MessageOf(AddressOf form.btnExecute.PerformClick), [Is].EqualTo("You must provide an encrypted string"))
    End Sub

    <TestCase(3, True)> <TestCase(5, False)> <TestCase(4, False)>
    Public Sub FileRoundTripsAndAWrongPasswordFails(ByVal algorithm As Integer, ByVal hex As Boolean)
        Dim original As String = Path.Combine(folder, "original.bin")
        Dim encrypted As String = Path.Combine(folder, "encrypted.txt")
        Dim decrypted As String = Path.Combine(folder, "decrypted.bin")
        ' The 1000 bytes cycle through 0 to 255, so every byte value appears, including zero and
        ' values that are not text.
        Dim data As Byte() = Enumerable.Range(0, 1000).Select(Function(i) CByte(i Mod 256)).ToArray()
        File.WriteAllBytes(original, data)
        Assert.That(ExecuteFile(algorithm, True, hex, "file key", original, encrypted), [Is].EqualTo("File Encrypted"))
        ' A wrong key must end in a message other than the success text; Not.Null makes sure a box
        ' was shown at all.
        Assert.That(ExecuteFile(algorithm, False, hex, "other key", encrypted, decrypted), [Is].Not.EqualTo("File Decrypted").And.Not.Null)
        Assert.That(ExecuteFile(algorithm, False, hex, "file key", encrypted, decrypted), [Is].EqualTo("File Decrypted"))
        Assert.That(File.ReadAllBytes(decrypted), [Is].EqualTo(data))
        ' For an input file that does not exist, the shown message includes the path, which ends
        ' in missing.
        Assert.That(ExecuteFile(algorithm, True, hex, "file key", Path.Combine(folder, "missing"), encrypted), Does.Contain("missing"))
    End Sub

End Class
