' A wizard panel that downloads one file over HTTP into a new temporary file and shows its
' progress. Selecting the panel resets the on-screen figures, then builds and starts a fresh
' httpDownloader from settings read through doGetProperty. The downloader's events are marshalled
' onto the UI thread and update labels, the progress bar, statistics and the wizard buttons. Next
' stays disabled until the complete event; error, cancel and abort enable Back instead. The
' temporary file's path is stored in the "filename" property, which OnPanelSetup adds empty.
Option Explicit On
Option Strict On

Imports System.net
Imports system.IO

Public Class frmRootDownload


    ' Constructor for the from.
    Public Sub New()
        ' This call is required by the Window Form Designer.
        InitializeComponent()

        makeControlsTransparent()

    End Sub


#Region " local properties "

    ' cHDrDowload - the object that performs the download.
    Private WithEvents cHDrDownloader As New httpDownloader

#End Region

#Region " frmRootDownload_OnPanelSelected "

    Private Sub frmRootDownload_OnPanelSelected() Handles MyBase.OnPanelSelected

        ' Notification message to log.
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmRootDownload_OnPanelSelected", 0))

        ' Update the progress information on screen.
        Call updateProgressInformation()

        ' InvokeRequired stays False until the panel has a handle, so on the first visit
        ' the download's first events ran on its thread while Show built the controls.
        If Not IsHandleCreated Then CreateHandle()

        ' Setup the HTTP downloader.
        Call setupHTTPDownloader(True)

        ' Can't move on from here yet.
        raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)

        ' Can cancel, though.
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.cancel)

    End Sub

#End Region

#Region " frmRootDownload_OnPanelSetup "

    Private Sub frmRootDownload_OnPanelSetup() Handles MyBase.OnPanelSetup

        ' Notification message to log.
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmRootDownload_OnPanelSetup", 0))

        ' This is a filename property.
        Call properties.Add("filename", "")

    End Sub

#End Region

#Region " updateProgressInformation "

    Private Sub updateProgressInformation()

        ' Notification message to log.
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Updating progress information.", 0))

        lblURI.Text = CType(Me.doGetProperty(1, "uri"), Uri).ToString
        lblETime.Text = "0"
        lblSpeed.Text = "0"
        lnkStatus.Text = ""
        lnkStatus.Tag = Nothing
        ' Value is cleared before Maximum becomes 1, which leaves an empty bar that a later
        ' Maximum change cannot push out of range.
        proProgress.Value = 0
        proProgress.Maximum = 1

    End Sub

    Private Sub setupHTTPDownloader(ByVal iStart As Boolean)

        ' Notification message to log.
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Setting up HTTP downloader.", 0))
        ' Create a new instance.
        cHDrDownloader = New httpDownloader
        With cHDrDownloader

            .downloadURI = CType(Me.doGetProperty(1, "uri"), Uri)
            .authentication = CBool(Me.doGetProperty(1, "authentication"))
            If .authentication = True Then

                .credentials = New NetworkCredential _
                    (Me.doGetProperty(1, "username").ToString, Me.doGetProperty(1, "password").ToString)

            End If
            .useProxy = CBool(Me.doGetProperty(1, "useproxy"))
            If .useProxy = True Then

                ' With proxyenv set, the system default proxy is used only when it has an address;
                ' otherwise no proxy server is assigned here.
                If CBool(Me.doGetProperty(1, "proxyenv")) = True Then

                    If WebProxy.GetDefaultProxy.Address Is Nothing = False Then

                        .proxyServer = WebProxy.GetDefaultProxy
                        .proxyCredentials = CType(CredentialCache.DefaultCredentials, System.Net.NetworkCredential)

                    End If

                Else

                    .proxyServer = _
                        New System.Net.WebProxy(Me.doGetProperty(1, "proxyadd").ToString)

                    .proxyCredentials = _
                        New NetworkCredential(Me.doGetProperty(1, "proxyusername").ToString, Me.doGetProperty(1, "proxypassword").ToString)

                End If

            End If

            ' Each download gets its own new temporary file in the configured temp directory.
            .fileName = IOUtility.newTemporaryFile(Me.doGetProperty(1, "tempdir").ToString, "ntWebmirror", True, "tmp")
            ' Publishes the path under the key added in OnPanelSetup, so other code can read it
            ' through the properties.
            Call replaceProperty("filename", .fileName)
            If Me.doGetProperty(1, "referer").ToString.Length > 0 Then .referer = Me.doGetProperty(1, "referer").ToString
            .userAgent = Me.doGetProperty(1, "useragent").ToString
            .bufferSize = CInt(Me.doGetProperty(1, "buffersize"))

            ' A new GUID tags this run; the handlers receive it as oDownloadTag but do not use it.
            If iStart = True Then cHDrDownloader.start(System.Guid.NewGuid.ToString)

        End With

    End Sub

#End Region

#Region " Download events "

    Private Sub cHDrDownloader_downloadProgress(ByVal oDownloadTag As Object, ByVal oPosition As Long, ByVal oLength As Long) Handles cHDrDownloader.downloadProgress
        ' The downloader raises this on its own thread: the controls are updated on the UI thread.
        If InvokeRequired Then Invoke(New httpDownloader.downloadProgressEventHandler(AddressOf cHDrDownloader_downloadProgress), oDownloadTag, oPosition, oLength) : Exit Sub

        ' Update progress information on screen.
        lnkStatus.Text = "Downloading..."
        ' Cancel is re-enabled on each progress event; error, complete and cancel disable it
        ' again.
        butCancel.Enabled = True
        ' The bar is updated only while the position does not exceed the length. Maximum is set
        ' before Value so Value never exceeds it: position 500 of length 2000 gives Maximum 2000
        ' and Value 500, a quarter-full bar.
        If oLength >= oPosition Then

            proProgress.Maximum = CInt(oLength)
            proProgress.Value = CInt(oPosition)

        End If

    End Sub

    Private Sub cHDrDownloader_downloadError(ByVal oDownloadTag As Object, ByVal oException As System.Exception) Handles cHDrDownloader.downloadError
        If InvokeRequired Then Invoke(New httpDownloader.downloadErrorEventHandler(AddressOf cHDrDownloader_downloadError), oDownloadTag, oException) : Exit Sub

        ' Report error in label.
        lnkStatus.Text = "Error"
        ' Keeps the exception so clicking the status link can show its details;
        ' updateProgressInformation clears it on the next visit.
        lnkStatus.Tag = oException
        butCancel.Enabled = False
        ' Next stays disabled after an error, so the only way on is Back.
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.back)

    End Sub

    Private Sub cHDrDownloader_downloadEllapsed(ByVal oDownloadTag As Object, ByVal oTime As Integer, ByVal oSpeed As Integer) Handles cHDrDownloader.downloadEllapsed
        If InvokeRequired Then Invoke(New httpDownloader.downloadEllapsedEventHandler(AddressOf cHDrDownloader_downloadEllapsed), oDownloadTag, oTime, oSpeed) : Exit Sub

        lblETime.Text = oTime.ToString
        lblSpeed.Text = oSpeed.ToString
        ' Updates the stored statistic only when this speed is above the recorded one.
        Call globals.replaceStatIfHigher("highestavgrootspeed", oSpeed)

    End Sub

    Private Sub cHDrDownloader_downloadComplete(ByVal oDownloadTag As Object, ByVal oFileName As String) Handles cHDrDownloader.downloadComplete
        If InvokeRequired Then Invoke(New httpDownloader.downloadCompleteEventHandler(AddressOf cHDrDownloader_downloadComplete), oDownloadTag, oFileName) : Exit Sub

        lnkStatus.Text = "Download complete."
        butCancel.Enabled = False
        ' Shows a full bar whatever the byte length was.
        proProgress.Value = 1
        proProgress.Maximum = 1

        ' Increment stats.
        Call incrementStat("noofrootdownloads", 1)
        ' The elapsed time comes from the label last written by the elapsed handler, or the "0"
        ' set in updateProgressInformation if none arrived.
        Call replaceStatIfLower("shortestroottime", CInt(lblETime.Text))
        Call replaceStatIfHigher("longestroottime", CInt(lblETime.Text))
        ' The finished file's size on disk, taken from the path the downloader reports.
        Call replaceStatIfHigher("largestrootfilesize", CInt(New FileInfo(oFileName).Length))

        raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)

    End Sub

    Private Sub cHDrDownloader_downloadCancelled(ByVal oDownloadTag As Object) Handles cHDrDownloader.downloadCancelled
        If InvokeRequired Then Invoke(New httpDownloader.downloadCancelledEventHandler(AddressOf cHDrDownloader_downloadCancelled), oDownloadTag) : Exit Sub

        ' Report error in label.
        lnkStatus.Text = "Download cancelled."
        butCancel.Enabled = False
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.back)

    End Sub

    Private Sub cHDrDownloader_downloadAborted(ByVal oDownloadTag As Object) Handles cHDrDownloader.downloadAborted

        ' Report error in label.
        lnkStatus.Text = "Download aborted."
        butCancel.Enabled = False
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.back)

    End Sub

#End Region

#Region " Cancel "

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click

        ' Play sound.
        Call gWPrPlayer.fromBuffer(IOUtility.getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

        ' Cancel.
        Call cHDrDownloader.cancel()

    End Sub

#End Region

#Region " LinkStatus_LinkClicked "

    Private Sub lnkStatus_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkStatus.LinkClicked

        ' The Tag is set only by the error handler, so clicking the link after a success or a
        ' cancel does nothing.
        If lnkStatus.Tag Is Nothing = False Then

            With CType(lnkStatus.Tag, System.Exception)

                ' Exception.ToString includes the type, message and stack trace.
                MessageBox.Show(.ToString, "WebMirror - Download error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End With

        End If

    End Sub

#End Region

End Class
