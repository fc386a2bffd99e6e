Imports TobyEmden.Security.Encryption

Public Class Form1

    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        'Handles encryption and decryption of text data
        If rdoEncrypt.Checked Then
            ' Encryption reads its input from the source box, so an empty source is rejected here
            ' before any Crypto setting is touched.
            If tbSourceText.Text.Length.Equals(0) Then
                MessageBox.Show("You must enter some source text")
                Exit Sub
            End If
        End If

        If rdoDecrypt.Checked Then
            ' Decryption reads its ciphertext from the output box, the same box that results are
            ' written to, so that box must hold an encrypted string.
            If tbOutputText.Text.Length.Equals(0) Then
                MessageBox.Show("You must provide an encrypted string")
                Exit Sub
            End If
        End If

        'Declare variables
        Dim algorithm As Crypto.Algorithm
        Dim key, sourceText, outputText As String

        'Initialize variables
        sourceText = String.Empty
        outputText = String.Empty
        key = String.Empty

        'Gather variable contents from interface
        algorithm = cbAlgorithm.SelectedIndex
        ' The algorithm above is taken straight from the combo box index, so the list order must
        ' match the Crypto.Algorithm enum order; Form1_Load preselects index 0 so the index is
        ' never -1.
        sourceText = tbSourceText.Text
        outputText = tbOutputText.Text
        key = tbKey.Text

        If rdoEncrypt.Checked Then
            'Encrypt text
            Crypto.EncryptionAlgorithm = algorithm
            ' The encoding is chosen here, so ciphertext made with Hex must later be decrypted
            ' with Hex selected, and likewise for Base64.
            If rdoHex.Checked Then
                Crypto.Encoding = Crypto.EncodingType.HexEncoding
            Else
                Crypto.Encoding = Crypto.EncodingType.Base64Encoding
            End If
            ' Hash algorithms take the GenerateHash path, which passes no key, so the key box is
            ' ignored for them.
            If Crypto.IsHashAlgorithm
                If Crypto.GenerateHash(sourceText) Then
                    tbOutputText.Text = Crypto.Content
                Else
                    ' On failure the exception message replaces the output box contents, so an
                    ' earlier result there is lost.
                    tbOutputText.Text = Crypto.CryptoException.Message
                End If
            Else
                Crypto.Key = key
                If Crypto.EncryptString(sourceText) Then
                    tbOutputText.Text = Crypto.Content
                Else
                    tbOutputText.Text = Crypto.CryptoException.Message
                End If
            End If
            ' Clear runs after every encrypt or hash, and each click sets the algorithm, encoding
            ' and key again before the next call.
            Crypto.Clear()
        Else
            'Decrypt Text
            Crypto.EncryptionAlgorithm = algorithm
            ' A hash choice is rejected before any key or content is set, and Clear still runs
            ' before leaving.
            If Crypto.IsHashAlgorithm Then
                tbOutputText.Text = "Cannot decipher a one-way hash"
                Crypto.Clear()
                Exit Sub
            Else
                Crypto.Key = key
                If rdoHex.Checked Then
                    Crypto.Encoding = Crypto.EncodingType.HexEncoding
                Else
                    Crypto.Encoding = Crypto.EncodingType.Base64Encoding
                End If
                ' DecryptString takes no argument, so the ciphertext must be placed in Content
                ' first; the plaintext then overwrites the ciphertext in the same box.
                Crypto.Content = tbOutputText.Text
                If Crypto.DecryptString() Then
                    tbOutputText.Text = Crypto.Content
                Else
                    tbOutputText.Text = Crypto.CryptoException.Message
                End If

                Crypto.Clear()
            End If
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both algorithm lists start at index 0 so the enum cast in either execute handler gets a
        ' valid value.
        cbAlgorithm.SelectedIndex = 0
        cbAlgorithmFile.SelectedIndex = 0
    End Sub

    Private Sub btnInputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputFile.Click
        OpenFileDialog1.CheckPathExists = True
        ' The input file must already exist, unlike the output file below.
        OpenFileDialog1.CheckFileExists = True

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbInputFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnOutputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputFile.Click
        ' Only the folder is checked, so a new output file name can be chosen.
        SaveFileDialog1.CheckPathExists = True

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbOutputFile.Text = SaveFileDialog1.FileName
        End If
    End Sub

    Private Sub btnFileExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileExecute.Click
        'Declare variables
        Dim algorithm As Crypto.Algorithm
        Dim key As String

        'Initialize variables
        key = String.Empty

        'Gather variable contents from interface
        algorithm = cbAlgorithmFile.SelectedIndex
        key = tbKeyFile.Text

        'Encrypt/Decrypt files
        Crypto.EncryptionAlgorithm = algorithm
        Crypto.Key = key
        ' As with text, the file encoding chosen for encryption must be chosen again when that
        ' file is decrypted.
        If rdoHexFile.Checked Then
            Crypto.Encoding = Crypto.EncodingType.HexEncoding
        Else
            Crypto.Encoding = Crypto.EncodingType.Base64Encoding
        End If
        If rdoEncryptFile.Checked Then
            ' The two paths are passed as typed or picked without any check here; an empty or bad
            ' path shows up only as the CryptoException message.
            If Crypto.EncryptFile(tbInputFile.Text, tbOutputFile.Text) Then
                MessageBox.Show("File Encrypted")
            Else
                MessageBox.Show(Crypto.CryptoException.Message)
            End If
            Crypto.Clear()
        Else
            If Crypto.DecryptFile(tbInputFile.Text, tbOutputFile.Text) Then
                MessageBox.Show("File Decrypted")
            Else
                MessageBox.Show(Crypto.CryptoException.Message)
            End If
            Crypto.Clear()
        End If
    End Sub

    Private Sub tbSourceText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSourceText.TextChanged

    End Sub

    Private Sub tabFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabFile.Click

    End Sub
End Class
