' A dialog that lists regular expressions read from the XML file named in the constructor, one row
' per entry, with its regexItem kept in the row's Tag. If that file does not exist, an embedded
' resource is first written to that path. The Update button downloads a list in the background and
' merges its entries into the rows, skipping exact duplicates. OK stores the selected entry's
' value for selectedRegex and rewrites the file from all rows, so the file changes only on OK.
Imports System.IO

Partial Public Class frmRegexSelect
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal iFileName As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        cStrFileName = iFileName
        Me.lvwRegex.Items.Clear()
        Call loadRegexes(iFileName)
    End Sub

    ''' <summary>
    ''' This holds the constructor's path so that OK saves back to the file that was loaded.
    ''' </summary>
    Private cStrFileName As String
    Private WithEvents cHDrDownloader As httpDownloader
    Public ReadOnly Property selectedRegex() As String
        Get
            Return cStrRegex
        End Get
    End Property

    ''' <summary>
    ''' This stays Nothing until OK is clicked, so selectedRegex returns Nothing for a dialog closed
    ''' any other way.
    ''' </summary>
    Private cStrRegex As String
    Private Sub loadRegexes(ByVal iFileName As String)
        If File.Exists(iFileName) Then
            Dim x As New Xml.XmlDocument
            ' With no resolver, the document loads without fetching external DTDs or entities that
            ' the file refers to.
            x.XmlResolver = Nothing
            Call x.Load(iFileName)
            ' Repainting is suspended while the rows are added and resumed by EndUpdate.
            Call lvwRegex.BeginUpdate()
            Dim nlRegex As Xml.XmlNodeList = x.SelectNodes("regularexpressions/regularexpression")
            Dim cI As Integer
            Dim cRgx As regexItem
            Dim nd As Xml.XmlNode
            For cI = 0 To nlRegex.Count - 1
                nd = nlRegex.Item(cI)
                cRgx = New regexItem(nd.SelectSingleNode("date").InnerText, nd.SelectSingleNode("value").InnerText, nd.SelectSingleNode("description").InnerText)
                ' A row counts as a duplicate only when date, value and description all match. An
                ' entry that differs in just one of them is added.
                If Not itemExists(cRgx) Then
                    Call addItemToList(cRgx)
                End If
            Next
            Call lvwRegex.EndUpdate()
        Else
            ' If the file is missing, the embedded default list is written to the path and loaded
            ' by calling this method again. If the write fails, no rows are added.
            Dim byt As Byte() = IOUtility.getBufferFromResource("obleTec.WTR.regexes.xml")
            If IOUtility.byteArrayToFile(byt, iFileName, False) Then
                Call loadRegexes(iFileName)
            End If
        End If
    End Sub

    Private Sub saveRegexes(ByVal iFileName As String)
        Dim x As New Xml.XmlDocument
        Dim n As Xml.XmlNode = x.CreateElement("regularexpressions")
        Call x.AppendChild(n)
        Dim cI As Integer
        Dim cRgx As regexItem
        For cI = 0 To lvwRegex.Items.Count - 1
            ' Each row's Tag is the regexItem that addItemToList stored there. The item builds its
            ' own node in x, and that node is appended under the root.
            cRgx = CType(lvwRegex.Items(cI).Tag, regexItem)
            Call n.AppendChild(cRgx.toXML(x))
        Next
        Call x.Save(iFileName)
    End Sub

    Private Function itemExists(ByVal iItem As regexItem) As Boolean
        Dim cI As Integer
        Dim cR As regexItem
        ' If no row matches, the loop ends and the function returns the Boolean default, False.
        For cI = 0 To lvwRegex.Items.Count - 1
            cR = CType(lvwRegex.Items(cI).Tag, regexItem)
            If cR.date = iItem.date AndAlso cR.value = iItem.value AndAlso cR.description = iItem.description Then
                Return True
            End If
        Next
    End Function

    Private Sub addItemToList(ByVal iItem As regexItem)
        ' The date fills the first column, and value and description follow as sub-items, in that
        ' order.
        Dim lviR As New ListViewItem(iItem.date)
        With lviR
            Call .SubItems.Add(iItem.value)
            Call .SubItems.Add(iItem.description)
            .Tag = iItem
        End With
        Call lvwRegex.Items.Add(lviR)
    End Sub

    Private Sub cHDrDownloader_downloadError(ByVal oDownloadTag As Object, ByVal oException As System.Exception) Handles cHDrDownloader.downloadError
        ' The downloader raises its events on its own thread: the form is used on the UI thread.
        If InvokeRequired Then Invoke(New httpDownloader.downloadErrorEventHandler(AddressOf cHDrDownloader_downloadError), oDownloadTag, oException) : Exit Sub
        Call MessageBox.Show("There was an error while attempting to download the latest regular expressions.", "WebMirror - Regular expressions update", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Call Me.Close()
    End Sub

    Private Sub cHDrDownloader_downloadComplete(ByVal oDownloadTag As Object, ByVal oFileName As String) Handles cHDrDownloader.downloadComplete
        If InvokeRequired Then Invoke(New httpDownloader.downloadCompleteEventHandler(AddressOf cHDrDownloader_downloadComplete), oDownloadTag, oFileName) : Exit Sub
        ' Downloaded entries are merged into the list only. They reach the saved file when OK is
        ' clicked. A download that is no list, or holds an entry without date, value or
        ' description, is reported as a failed update.
        Try
            Call loadRegexes(oFileName)
        Catch ex As Exception
            Call cHDrDownloader_downloadError(oDownloadTag, ex)
        Finally
            ' Runs on success and failure alike. On failure, the error handler has already shown
            ' its message and closed the form.
            Call File.Delete(oFileName)
            butUpdate.Enabled = True
        End Try
    End Sub

    Private Sub butUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdate.Click
        cHDrDownloader = New httpDownloader
        With cHDrDownloader
            .downloadURI = New Uri("http://www.author-site.example")
            ' The download goes to a new temporary file in the user's temp folder.
            ' downloadComplete receives its name and deletes it afterwards.
            .fileName = IOUtility.newTemporaryFile(IOUtility.userTempPath(), "regexup", False, "tmp")
            ' The proxy of the root download's settings serves this fetch too.
            If gINIConfig.GetString("usersettings", "rootproxy", "False") = "True" Then
                .useProxy = True
                ' With rootproxyenv left at its default of True, the system default proxy is used.
                ' When rootproxyenv is False, a WebProxy is built from the address in
                ' rootproxyadd.
                .proxyServer = If(gINIConfig.GetString("usersettings", "rootproxyenv", "True") = "True", Net.WebProxy.GetDefaultProxy, New Net.WebProxy(gINIConfig.GetString("usersettings", "rootproxyadd", String.Empty)))
            End If
            ' Results come back only through the downloadComplete and downloadError handlers.
            Call .start(Nothing)
        End With
        ' This stays disabled until the Finally in downloadComplete enables it again, which blocks
        ' a second download while one is pending.
        butUpdate.Enabled = False
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        ' This expects a selection. lvwRegex_SelectedIndexChanged enables OK only when exactly one
        ' row is selected.
        Dim regex As regexItem = CType(lvwRegex.SelectedItems(0).Tag, regexItem)
        cStrRegex = regex.value
        Call saveRegexes(cStrFileName)
    End Sub

    Private Sub lvwRegex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwRegex.SelectedIndexChanged
        butOK.Enabled = (lvwRegex.SelectedItems.Count = 1)
    End Sub
End Class
