' Downloads a queue of selected addresses one at a time as a wizard step, then either leaves the
' files in a destination folder or packs them into a ZIP archive. Selecting the panel reads the
' queue and settings from other panels, prepares the target folder and calls downloadNext, which
' takes the head of the queue and builds a fresh downloader for it. Each downloader event is
' brought back to the UI thread. Completion stores the file, and every outcome (success, error,
' cancel or abort) calls downloadNext again, so the queue drains whether or not items fail. When
' the queue is empty the archive is built if needed and Next is enabled, while a closing flag
' makes downloadNext and every handler return early.
#Region " Imports(s) "

Imports System.Windows.Forms


#End Region

Public Class frmContentDownload
    Inherits obleTec.WTR.frmWizardPanelH

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
        makeControlsTransparent()
    End Sub
#End Region

#Region "Member Object Declarations"
    ''' <summary>
    ''' setupHTTPDownloader replaces this with a new instance for each item. Because the field is
    ''' WithEvents, assigning it moves the Handles bindings to the new object, so only the current
    ''' download's events reach this form.
    ''' </summary>
    Private WithEvents cHDrDownloader As obleTec.WTR.httpDownloader = New obleTec.WTR.httpDownloader()
#End Region

#Region "Member Variable Declarations"
    ''' <summary>
    ''' Addresses still to fetch, consumed from index 0.
    ''' </summary>
    Private cAltContentToDownload As ArrayList = New ArrayList()
    ''' <summary>
    ''' Full paths of files successfully moved to their final or staging place. This list drives the
    ''' overall progress bar and is the list the archive is built from.
    ''' </summary>
    Private cAltContentDownloaded As ArrayList = New ArrayList()
    ''' <summary>
    ''' Paths actually written into the archive. While it is non-empty, createZipFile's Finally
    ''' block may delete the staging folder, so it is cleared whenever compression is declined or
    ''' fails.
    ''' </summary>
    Private cAltZippedFiles As ArrayList = New ArrayList()
    Private cURICurURI As Uri
    ''' <summary>
    ''' Running total of the elapsed-time values of finished items, added from lblCurETime each time
    ''' an item ends.
    ''' </summary>
    Private cIntCurEllapsed As Integer
    ''' <summary>
    ''' Staging folder for downloads when the destination is a ZIP. It is set only in that mode.
    ''' </summary>
    Private cStrTempZIPDir As String
    ''' <summary>
    ''' Set once the form begins closing. downloadNext and the handlers return early on it, so the
    ''' cancel issued on close does not start the next item.
    ''' </summary>
    Private cBlnClosing As Boolean
#End Region

#Region "Member Procedure Declarations"

#Region "Control Members"
    ''' <summary>
    ''' The flag is set before the cancel so that the downloader events which follow are ignored.
    ''' </summary>
    Private Sub frmContentDownload_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        cBlnClosing = True
        cHDrDownloader.cancel()
    End Sub
#End Region

#Region "Class Members"

    ''' <summary>
    ''' Registers the two properties this panel publishes to the wizard. downloaddirpath later holds
    ''' either the folder the files went to or the path of the finished archive.
    ''' </summary>
    Private Sub frmContentDownload_OnPanelSetup() Handles MyBase.OnPanelSetup
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmContentDownload_OnPanelSetup", 0))
        properties.Add("contentdownloaded", Nothing)
        properties.Add("downloaddirpath", String.Empty)
    End Sub

    Private Sub frmContentDownload_OnPanelSelected() Handles MyBase.OnPanelSelected

        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmContentDownload_OnPanelSelected", 0))

        ' Folder mode resolves the final directory now: either a new unique subfolder, or the
        ' given folder with exactly one trailing backslash, so C:\out\\ and C:\out both become
        ' C:\out\. ZIP mode only creates a unique staging folder under the temp directory.
        If doGetProperty(5, "destination").ToString = "folder" Then
            If doGetProperty(5, "uniquedir") Then
                replaceProperty("downloaddirpath", newUniqueFolder(doGetProperty(5, "destfolder").ToString, "ntWebmirror"))
            Else
                replaceProperty("downloaddirpath", doGetProperty(5, "destfolder").ToString.TrimEnd("\"c) & "\")
            End If
        Else
            cStrTempZIPDir = newUniqueFolder(doGetProperty(5, "tempdir").ToString, "ntWebmirror")
        End If

        ' ArrayList.Clone is a shallow copy, so removing items from the queue leaves panel 4's
        ' selection as it was. The overall bar's maximum is the item count.
        cAltContentToDownload = CType(doGetProperty(4, "selectedcontent"), ArrayList).Clone
        proTotalProgress.Value = 0
        proTotalProgress.Maximum = cAltContentToDownload.Count
        cAltContentDownloaded.Clear()
        cAltZippedFiles.Clear()
        cIntCurEllapsed = 0

        cIntCurEllapsed = 0
        ' Cancel stays available and Next stays off until downloadNext finds the queue empty.
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.cancel)
        raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)

        ' InvokeRequired stays False until the panel has a handle, so on the first visit
        ' the download's first events ran on its thread while Show built the controls.
        If Not IsHandleCreated Then CreateHandle()
        downloadNext()

    End Sub

#End Region

#Region "httpDownloader Members"

    Private Sub downloadNext()

        If cBlnClosing Then Exit Sub

        If cAltContentToDownload.Count = 0 Then
            ' The archive is written once the queue is empty, also when the last item failed.
            If doGetProperty(5, "destination").ToString <> "folder" Then createZipFile(doGetProperty(5, "destzip").ToString)
            globals.gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.paper tear.wav"))
            proTotalProgress.Value = proTotalProgress.Maximum
            ' Adds the last item's time to the total before showing it. lblCurETime must hold
            ' integer text here; the reset to 0 and the elapsed handler both write integers to it.
            cIntCurEllapsed = cIntCurEllapsed + CType(lblCurETime.Text, Integer)
            lblTotalETime.Text = cIntCurEllapsed.ToString
            raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)
        Else
            ' Takes the head of the queue. The overall bar counts stored files, not attempts: with
            ' five items of which the second failed, starting the fourth shows 2.
            cURICurURI = New Uri(cAltContentToDownload(0).ToString)
            cAltContentToDownload.RemoveAt(0)
            proTotalProgress.Value = cAltContentDownloaded.Count
            lblURI.Text = cURICurURI.ToString
            ' The previous item's time is folded into the total before the per-item label is
            ' reset. For example, a total of 30 and a last item of 12 gives 42.
            cIntCurEllapsed = (cIntCurEllapsed + CType(lblCurETime.Text, Integer))
            lblCurETime.Text = "0"
            lblTotalETime.Text = cIntCurEllapsed.ToString
            lblSpeed.Text = "0"
            lnkStatus.Text = ""
            lnkStatus.Tag = Nothing
            ' A maximum of 1 with a value of 0 shows an empty bar until the first progress event
            ' supplies the real length.
            proCurProgress.Value = 0
            proCurProgress.Maximum = 1
            setupHTTPDownloader(cURICurURI, True)
        End If

    End Sub

    ''' <summary>
    ''' Builds a new downloader from the current settings for one address and starts it when iStart
    ''' is True. The temporary file it writes is what storeFile later moves.
    ''' </summary>
    Private Sub setupHTTPDownloader(ByVal iURI As Uri, ByVal iStart As Boolean)

        cHDrDownloader = New obleTec.WTR.httpDownloader

        With cHDrDownloader

            .downloadURI = iURI
            .authentication = doGetProperty(5, "authentication")

            If .authentication = True Then
                .credentials = New System.Net.NetworkCredential(doGetProperty(5, "username").ToString, doGetProperty(5, "password").ToString)
            End If

            .useProxy = doGetProperty(5, "useproxy")

            ' With the environment option, the system default proxy is used only if it has an
            ' address; otherwise no proxy is assigned even though useProxy is set. The manual
            ' option always builds a proxy from the stored address and credentials.
            If .useProxy Then
                If doGetProperty(5, "proxyenv") = True Then
                    If System.Net.WebProxy.GetDefaultProxy.Address IsNot Nothing Then
                        .proxyServer = System.Net.WebProxy.GetDefaultProxy
                        .proxyCredentials = System.Net.CredentialCache.DefaultCredentials
                    End If
                Else
                    .proxyServer = New System.Net.WebProxy(doGetProperty(5, "proxyadd").ToString)
                    .proxyCredentials = New System.Net.NetworkCredential(doGetProperty(5, "proxyusername").ToString, doGetProperty(5, "proxypassword").ToString)
                End If
            End If

            ' Each item gets its own new temporary file in the temp directory.
            .fileName = newTemporaryFile(doGetProperty(5, "tempdir").ToString, "ntWebmirror", True, "tmp")

            ' An empty referer setting leaves the downloader's referer untouched.
            If doGetProperty(5, "referer").ToString.Length > 0 Then
                .referer = doGetProperty(5, "referer").ToString
            End If

            .userAgent = doGetProperty(5, "useragent").ToString
            .bufferSize = CInt(doGetProperty(5, "buffersize"))

            ' The download is started with a fresh GUID string as its tag.
            If iStart = True Then cHDrDownloader.start(System.Guid.NewGuid().ToString)

        End With

    End Sub

    ''' <summary>
    ''' Returns iPath &amp; iName.iExtension, or the first free name with an _n suffix. If page.html
    ''' and page_1.html exist, it returns page_2.html. iPath is joined as given, so it must already
    ''' end with a separator.
    ''' </summary>
    Private Function offsetFile(ByVal iPath As String, ByVal iName As String, ByVal iExtension As String) As String
        Dim fullPath As String, cnt As Integer
        fullPath = iPath & iName & "." & iExtension
        If IO.File.Exists(fullPath) Then
            Do Until IO.File.Exists(fullPath) = False
                cnt = cnt + 1
                fullPath = (iPath & iName & "_" & cnt.ToString & "." & iExtension)
            Loop
            Return fullPath
        Else
            Return fullPath
        End If
    End Function


    ''' <summary>
    ''' If the move fails, the file is left in place, is not recorded as downloaded, and the error
    ''' is shown on the status link.
    ''' </summary>
    Private Sub storeFile(ByVal iSourceURI As Uri, ByVal iFileName As String)

        Dim fileName As String, extrName As String, ext As String

        ext = iSourceURI.ToString.Substring(iSourceURI.ToString.LastIndexOf(".") + 1, iSourceURI.ToString.Length - iSourceURI.ToString.LastIndexOf(".") - 1)
        extrName = iSourceURI.ToString.Substring(iSourceURI.ToString.LastIndexOf("/") + 1, iSourceURI.ToString.Length - iSourceURI.ToString.LastIndexOf("/") - 1)
        ' A folder address has no last segment, and an extensionless one no dot: such a file is
        ' stored without an extension, a folder's under the name Download.
        If extrName.Length = 0 Then extrName = "Download"
        If extrName.IndexOf(".") < 0 Then extrName = extrName & "." : ext = String.Empty
        ' The base name stops at the first dot, so archive.tar.gz is stored with the base archive
        ' and the extension gz.
        fileName = extrName.Substring(0, extrName.IndexOf("."))

        If doGetProperty(5, "destination").ToString = "folder" Then

            Dim fileToDownload As String

            ' With original names, a clash gets an _n suffix. Otherwise newTemporaryFile picks a
            ' name from the prefix Download and the same extension.
            If doGetProperty(5, "useorignames") Then
                fileToDownload = offsetFile(properties.Item("downloaddirpath").ToString, fileName, ext)
            Else
                fileToDownload = newTemporaryFile(properties.Item("downloaddirpath").ToString, "Download", False, ext)
            End If


            Try

                ' Only a successful move records the path, so a failed item neither advances the
                ' overall bar nor enters the archive.
                System.IO.File.Move(iFileName, fileToDownload)
                cAltContentDownloaded.Add(fileToDownload)

            Catch ex As Exception
                lnkStatus.Text = "Error"
                lnkStatus.Tag = ex
            End Try

        Else

            ' Same naming rules, but into the staging folder. Names there are kept unique, so the
            ' flat entry names in the archive do not clash.
            Dim fileToDownload As String

            If doGetProperty(5, "useorignames") Then
                fileToDownload = offsetFile(cStrTempZIPDir, fileName, ext)
            Else
                fileToDownload = newTemporaryFile(cStrTempZIPDir, "Download", False, ext)
            End If


            Try
                System.IO.File.Move(iFileName, fileToDownload)
                cAltContentDownloaded.Add(fileToDownload)
            Catch ex As Exception
                lnkStatus.Text = "Error"
                lnkStatus.Tag = ex
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Packs every still-existing downloaded file into one archive and returns whether it was
    ''' written. On success, downloaddirpath becomes the archive's path.
    ''' </summary>
    Private Function createZipFile(ByVal iFileName As String) As Boolean
        Dim zp As ICSharpCode.SharpZipLib.Zip.ZipOutputStream = Nothing

        Try

            ' Reset first, so a declined overwrite or an early failure leaves it empty and the
            ' Finally block deletes nothing.
            cAltZippedFiles = New ArrayList

            ' An existing file is never overwritten. The user either accepts a generated name in
            ' the downloads folder, or the method returns False; the Finally block still runs and
            ' restores the status.
            If IO.File.Exists(iFileName) Then
                If MessageBox.Show("The destination ZIP file you specified already exists, would you like WebMirror to generate a random one and continue?", "ZIP content downloads", _
                   MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                    iFileName = newTemporaryFile(userDownloadsPath(), "ntWebmirror", False, "zip")
                Else
                    Return False
                End If
            End If

            Dim listFileNames As String() = CType(cAltContentDownloaded.ToArray(GetType(String)), String())

            'Open ZIP file
            zp = New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(IO.File.Create(iFileName))

            'Set password
            If doGetProperty(5, "zippass").ToString.Length > 0 Then zp.Password = doGetProperty(5, "zippass").ToString

            lnkStatus.Text = "Compressing..."
            proCompress.Visible = True
            proCompress.Value = 0
            proCompress.Maximum = listFileNames.Length - 1

            ' Files missing from disk are skipped. Each remaining file is read whole into memory
            ' and written at maximum compression as an entry named by its bare file name.
            For intRef As Integer = 0 To listFileNames.Length - 1
                proCompress.Value = intRef
                Dim fil As New IO.FileInfo(listFileNames(intRef))

                If fil.Exists Then

                    Dim b As Byte(), nm As String, entry As ICSharpCode.SharpZipLib.Zip.ZipEntry

                    zp.SetLevel(9)

                    nm = fil.Name
                    b = fileToByteArray(fil.FullName)

                    entry = New ICSharpCode.SharpZipLib.Zip.ZipEntry(nm)
                    zp.PutNextEntry(entry)
                    zp.Write(b, 0, b.Length)

                    ' Recorded only after its bytes are written.
                    cAltZippedFiles.Add(fil.FullName)

                End If
            Next


            ' Finish writes the archive's closing directory. zp is cleared so the Finally block
            ' does not finish it a second time.
            zp.Finish()
            zp.Close()
            zp = Nothing

            ' Later panels now see the archive path instead of a folder.
            replaceProperty("downloaddirpath", iFileName)

            Return True

        Catch ex As Exception
            ' Clearing the list on failure keeps the originals, because the deletion below is then
            ' skipped.
            cAltZippedFiles.Clear()
            Return False
        Finally
            proCompress.Visible = False
            lnkStatus.Text = "Compression complete."
            ' Closes the stream if an exception left it open.
            If zp IsNot Nothing Then
                zp.Finish()
                zp.Close()
                zp = Nothing
            End If

            'Delete positively zipped files
            If cAltZippedFiles.Count > 0 AndAlso doGetProperty(5, "deleteorig") = True Then
                ' Deletion removes the whole staging folder, not just the zipped files, and only
                ' when the deleteorig setting is on. A failure is logged and otherwise ignored.
                raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Deleting files that have been successfuly compressed...", 1))
                Try
                    raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Deleting directory '" + cStrTempZIPDir + "'.", 1))
                    System.IO.Directory.Delete(cStrTempZIPDir, True)
                    raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Directory deleted.", 1))
                Catch ex As Exception
                    raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Failed to delete the directory.", 1))
                End Try
            End If

        End Try

    End Function

    Private Sub cHDrDownloader_downloadProgress(ByVal oDownloadTag As Object, ByVal oPosition As Long, ByVal oLength As Long) Handles cHDrDownloader.downloadProgress
        ' The downloader raises this on its own thread: the controls are updated on the UI thread.
        If InvokeRequired Then Invoke(New httpDownloader.downloadProgressEventHandler(AddressOf cHDrDownloader_downloadProgress), oDownloadTag, oPosition, oLength) : Exit Sub

        If cBlnClosing Then Exit Sub

        lnkStatus.Text = "Downloading..."
        butCancel.Enabled = True

        ' Updates only while the position is within the reported length, e.g. 40 of 100. A length
        ' below the position, as when the size is unknown, leaves the bar as it was.
        If oLength >= oPosition Then

            proCurProgress.Maximum = CType(oLength, Integer)
            proCurProgress.Value = oPosition

        End If

    End Sub

    ''' <summary>
    ''' A failed item keeps its error on the status link, and the batch moves straight on to the
    ''' next address.
    ''' </summary>
    Private Sub cHDrDownloader_downloadError(ByVal oDownloadTag As Object, ByVal oException As System.Exception) Handles cHDrDownloader.downloadError
        If InvokeRequired Then Invoke(New httpDownloader.downloadErrorEventHandler(AddressOf cHDrDownloader_downloadError), oDownloadTag, oException) : Exit Sub

        If cBlnClosing Then Exit Sub

        lnkStatus.Text = "Error"
        lnkStatus.Tag = oException
        butCancel.Enabled = False

        downloadNext()

    End Sub

    ''' <summary>
    ''' Shows the current item's time and speed and keeps the best-speed statistic. This label is
    ''' what downloadNext adds to the running total.
    ''' </summary>
    Private Sub cHDrDownloader_downloadEllapsed(ByVal oDownloadTag As Object, ByVal oTime As Integer, ByVal oSpeed As Integer) Handles cHDrDownloader.downloadEllapsed
        If InvokeRequired Then Invoke(New httpDownloader.downloadEllapsedEventHandler(AddressOf cHDrDownloader_downloadEllapsed), oDownloadTag, oTime, oSpeed) : Exit Sub

        If cBlnClosing Then Exit Sub

        lblCurETime.Text = oTime.ToString
        lblSpeed.Text = oSpeed.ToString
        replaceStatIfHigher("highestavgcontentspeed", oSpeed)

    End Sub

    ''' <summary>
    ''' Statistics use the current item's time from lblCurETime and the size of the finished
    ''' temporary file.
    ''' </summary>
    Private Sub cHDrDownloader_downloadComplete(ByVal oDownloadTag As Object, ByVal oFileName As String) Handles cHDrDownloader.downloadComplete
        If InvokeRequired Then Invoke(New httpDownloader.downloadCompleteEventHandler(AddressOf cHDrDownloader_downloadComplete), oDownloadTag, oFileName) : Exit Sub

        If cBlnClosing Then Exit Sub

        'DOWNLOAD COMPLETE
        lnkStatus.Text = "Download complete."
        butCancel.Enabled = False

        proCurProgress.Value = 1
        proCurProgress.Maximum = 1

        incrementStat("noofcontentdownloads", 1)
        replaceStatIfLower("shortestcontenttime", CInt(lblCurETime.Text))
        replaceStatIfHigher("longestcontenttime", CInt(lblCurETime.Text))
        replaceStatIfHigher("largestcontentfilesize", (New System.IO.FileInfo(oFileName).Length))

        ' The file is stored before downloadNext runs, which builds the ZIP once the queue is
        ' empty and reads the stored count for the progress bar.
        storeFile(cHDrDownloader.downloadURI, oFileName)

        downloadNext()

    End Sub

    ''' <summary>
    ''' A cancel skips only this item, since this handler and the aborted one both continue with
    ''' downloadNext.
    ''' </summary>
    Private Sub cHDrDownloader_downloadCancelled(ByVal oDownloadTag As Object) Handles cHDrDownloader.downloadCancelled
        If InvokeRequired Then Invoke(New httpDownloader.downloadCancelledEventHandler(AddressOf cHDrDownloader_downloadCancelled), oDownloadTag) : Exit Sub

        If cBlnClosing Then Exit Sub

        lnkStatus.Text = "Download cancelled."
        butCancel.Enabled = False

        downloadNext()

    End Sub

    ''' <summary>
    ''' Treated like a cancel: the item is dropped and the queue continues.
    ''' </summary>
    Private Sub cHDrDownloader_downloadAborted(ByVal oDownloadTag As Object) Handles cHDrDownloader.downloadAborted

        If cBlnClosing Then Exit Sub

        lnkStatus.Text = "Download aborted."
        butCancel.Enabled = False

        downloadNext()

    End Sub

#End Region

#Region "User Initiated Event Procedure Declarations"

    ''' <summary>
    ''' Sends cancel to the current downloader only. The remaining queue is untouched.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click

        globals.gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))
        cHDrDownloader.cancel()

    End Sub

    ''' <summary>
    ''' Shows the full exception kept in the link's Tag. downloadNext clears Tag for each new item,
    ''' so clicking a status that has no stored error does nothing.
    ''' </summary>
    Private Sub lnkStatus_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkStatus.LinkClicked
        If lnkStatus.Tag IsNot Nothing Then
            Dim ex As Exception = CType(lnkStatus.Tag, Exception)
            MessageBox.Show(ex.ToString, "WebMirror - Download error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

#End Region

End Class
