' Lets the user choose where downloads go, either a folder or a new ZIP file, and holds the
' connection settings for the downloader as one panel of a wizard. On setup it loads every setting
' from the shared INI configuration into the panel's properties collection. On selection it copies
' those properties into the controls, and on closing it writes them back to the INI. Control
' events lead to checkProceed, which copies control values into properties and enables or disables
' the wizard's Next button depending on whether the chosen destination is usable. The cBlnReady
' flag makes checkProceed ignore the events raised while the panel fills its own controls.
#Region "   Imports..."
Imports System.IO
Imports System.Net
Imports obleTec.nplibrary.nputility
Imports obleTec.nplibrary.win32.nputility
Imports obleTec.WTR.IOUtility
Imports obleTec.WTR.globals
Imports obleTec.WTR.logMessage
#End Region

''' <summary>
''' The base panel supplies what the code here relies on: the properties collection,
''' replaceProperty, the raiseEvent_log and enable/disable button events, and the OnPanelSetup,
''' OnPanelSelected, OnParentCalledHide and OnPanelClosing events handled below.
''' </summary>
Public Class frmDestination
    Inherits frmWizardPanelH

#Region "   Variables..."
    ''' <summary>
    ''' Holds one balloon per helped control, keyed by the control itself. Help handlers and
    ''' checkProceed look balloons up by the same control, so a control must be registered in
    ''' setupXpBalloonTips before its balloon is used.
    ''' </summary>
    Private WithEvents cBTMTips As xpBalloonTipManager
    ''' <summary>
    ''' Stays False while OnPanelSelected pushes properties into the controls. Each assignment there
    ''' raises CheckedChanged or TextChanged, and without this gate checkProceed would read
    ''' half-filled controls. For example, rbnFolder would be set while txtDestFolder still held old
    ''' text.
    ''' </summary>
    Private cBlnReady As Boolean = False
#End Region

#Region "   Constructor..."
    ''' <summary>
    ''' InitializeComponent has to run first, because the balloon setup attaches tips to the
    ''' designer-created controls and would find them unset otherwise.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        'Setup xpBalloonTips...
        setupXpBalloonTips()

        'Make controls the same color as the form background...
        makeControlsTransparent()
    End Sub
#End Region

#Region "   Private Sub/Functions..."
    ''' <summary>
    ''' Registers each control with the tip manager and then sets the balloon's title, text, icon
    ''' and anchor. Text boxes anchor to the right middle and check boxes and radio buttons to the
    ''' bottom middle. Each registration must precede its balloonTips lookup.
    ''' </summary>
    Private Sub setupXpBalloonTips()
        'Init the tooltip manager...
        cBTMTips = New xpBalloonTipManager(Me)

        'Add the rbnFolder tips...
        cBTMTips.addBalloonTip(rbnFolder)
        With cBTMTips.balloonTips(rbnFolder)
            .title = "Help me!"
            .text = "If you would like WebMirror to download all files into the same folder, select this option."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.BottomMiddle
        End With

        'Add the txtDestFolder tips...
        cBTMTips.addBalloonTip(txtDestFolder)
        With cBTMTips.balloonTips(txtDestFolder)
            .title = "Help me!"
            .text = "If you have selected to download all files to the same folder you must select the destination here.  " & _
                                "Press the browse button to the right of this box to use the folder browser."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.RightMiddle
        End With

        'Add the cbxUniqueDir tips...
        cBTMTips.addBalloonTip(cbxUniqueDir)
        With cBTMTips.balloonTips(cbxUniqueDir)
            .title = "Help me!"
            .text = "If you would like WebMirror to make a unique folder for your downloads, you can check this box.  " & _
                            "WebMirror will make the unique folder in the same folder as specified above."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.BottomMiddle
        End With

        'Add the rbnZip tips...
        cBTMTips.addBalloonTip(rbnZip)
        With cBTMTips.balloonTips(rbnZip)
            .title = "Help me!"
            .text = "If you would like WebMirror to download all files into a ZIP compressed file, select this option."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.BottomMiddle
        End With

        'Add the txtZIPPath tips...
        cBTMTips.addBalloonTip(txtZIPPath)
        With cBTMTips.balloonTips(txtZIPPath)
            .title = "Help me!"
            .text = "If you have selected to download all files to a ZIP compressed file you must select the destination here.  " & _
                                "Press the browse button to the right of this box to use the save file dialog."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.RightMiddle
        End With

        'Add the butZIPPathBrowse tips...
        cBTMTips.addBalloonTip(butZIPPathBrowse)
        ' Unlike the other balloons, this one uses the error icon and has no HelpRequested
        ' handler. It is shown only by checkProceed, after it has swapped in a generated ZIP name.
        With cBTMTips.balloonTips(butZIPPathBrowse)
            .title = "Help me!"
            .text = "The ZIP file that *was* entered is now invalid as the file already exists.  WebMirror has automatically changed the " & _
                                "filename to a new *random* one, you can change it by clicking here."
            .titleIcon = xpBalloonTip.TooltipIcon.Error
            .align = xpBalloonTip.BalloonAlignment.RightMiddle
        End With

        'Add the txtZIPPass tips...
        cBTMTips.addBalloonTip(txtZIPPass)
        With cBTMTips.balloonTips(txtZIPPass)
            .title = "Help me!"
            .text = "If you would like to protect your ZIP file, you can specify a password in this box.  Leave blank to omit the password."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.RightMiddle
        End With

        'Add the cbxDeleteOrig tips...
        cBTMTips.addBalloonTip(cbxDeleteOrig)
        With cBTMTips.balloonTips(cbxDeleteOrig)
            .title = "Help me!"
            .text = "If you would like WebMirror to delete the original files once the ZIP file has been successfully made you can check this box.  " & _
                            "If you do not check this box then the files will be left where they were downloaded to."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.BottomMiddle
        End With

        'Add the cbxOriginalNames tips...
        cBTMTips.addBalloonTip(cbxOriginalNames)
        With cBTMTips.balloonTips(cbxOriginalNames)
            .title = "Help me!"
            .text = "If you would like WebMirror to attempt to keep the original filenames of the content being downloaded you can check this box.  " & _
                            "If a filename conflicts during the downloading process WebMirror will automatically offset the filename to prevent anything from being " & _
                            "overwritten.  If you do not check this box WebMirror will rename each download sequentially."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.BottomMiddle
        End With
    End Sub

    ''' <summary>
    ''' Runs on every relevant control change and once at the end of OnPanelSelected. It leaves Next
    ''' enabled only when the chosen destination is usable: an existing folder, or a non-empty ZIP
    ''' path that does not yet exist. It writes useorignames in every case. Any branch that enables
    ''' Next has first stored the matching destination properties.
    ''' </summary>
    Private Sub checkProceed()
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "Checking if it is okay to proceed.", _
                                            0))

        'Check if okay to proceed...
        If Not cBlnReady Then Exit Sub

        'Set the dest like normal...
        replaceProperty("useorignames", cbxOriginalNames.Checked)

        'If the user selected folder then check if it exists...
        If rbnFolder.Checked Then
            ' The folder branch is taken whenever rbnFolder is checked. Otherwise the ZIP branch
            ' runs, even when neither radio button is checked.
            replaceProperty("destination", "folder")
            replaceProperty("uniquedir", cbxUniqueDir.Checked)

            ' An empty or missing path fails Directory.Exists. In that case destfolder keeps its
            ' previous value, because only a confirmed folder is copied into properties. For
            ' example, typing a half-finished path leaves the last good folder stored and Next
            ' disabled.
            If Directory.Exists(txtDestFolder.Text) Then
                replaceProperty("destfolder", txtDestFolder.Text)
                raiseEvent_enableButton(Me, IWizardPanel.stepButton.Next)
            Else
                raiseEvent_disableButton(Me, IWizardPanel.stepButton.Next)
            End If

            'Otherwise to the ZIP file...
        Else
            ' destination is set to zip even when the path check below fails, so properties
            ' reflect the radio choice before the ZIP path is known to be valid.
            replaceProperty("destination", "zip")

            'Set the zip file...
            If txtZIPPath.Text.Length > 0 AndAlso Not File.Exists(txtZIPPath.Text) Then
                ' Password and delete flag are copied only along with a valid path. When the path
                ' is rejected, zippass and deleteorig keep whatever was stored before.
                replaceProperty("destzip", txtZIPPath.Text)
                replaceProperty("zippass", txtZIPPass.Text)
                replaceProperty("deleteorig", cbxDeleteOrig.Checked)
                raiseEvent_enableButton(Me, IWizardPanel.stepButton.Next)
            Else
                ' An empty path or one that already exists is replaced with a generated name from
                ' newTemporaryFile in userDownloadsPath. For example, if the box holds an existing
                ' file, destzip and the text box both receive the generated name and Next stays
                ' disabled. The user then has to change a control or browse again before
                ' checkProceed re-runs and can accept it.
                replaceProperty("destzip", newTemporaryFile(userDownloadsPath, "ntWebmirror", False, "zip"))
                txtZIPPath.Text = properties("destzip").ToString

                'display tooltip...
                cBTMTips.hideAllTips()
                ' Other balloons are hidden first so that only the error balloon on the browse
                ' button is visible.
                cBTMTips.balloonTips(butZIPPathBrowse).Show()

                'Disable the next button...
                raiseEvent_disableButton(Me, IWizardPanel.stepButton.Next)
            End If
        End If
    End Sub
#End Region

#Region "   Event procedures, functions..."
    ''' <summary>
    ''' Runs once, before the panel is first selected, and seeds every key the rest of the class
    ''' reads. replaceProperty is used only after a key has been added here. The downloader settings
    ''' are stored on this panel although the setup dialog is their only editor.
    ''' </summary>
    Private Sub frmDestination_OnPanelSetup() Handles Me.OnPanelSetup
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "frmDestination_OnPanelSetup", _
                                            0))

        'Get config...
        properties.Add("destination", gINIConfig.GetString("usersettings", "destination", "folder"))
        properties.Add("destfolder", gINIConfig.GetString("usersettings", "destfolder", "(default)"))
        ' "(default)" is a marker in the INI, replaced at load by userDownloadsPath.
        ' OnPanelClosing reverses this, so a stored "(default)" loads as the downloads path and is
        ' saved back as "(default)".
        If properties("destfolder").ToString = "(default)" Then
            replaceProperty("destfolder", userDownloadsPath)
        End If
        ' Booleans are stored with Boolean.ToString ("True" or "False") and read back by exact
        ' comparison with "True". A value such as "true" in the INI therefore reads as False.
        properties.Add("uniquedir", gINIConfig.GetString("usersettings", "uniquedir", "True") = "True")
        ' destzip is never read from the INI and never written to it, so every run starts with a
        ' freshly generated ZIP name.
        properties.Add("destzip", newTemporaryFile(userDownloadsPath, "ntWebmirror", False, "zip"))
        properties.Add("zippass", gINIConfig.GetString("usersettings", "zippass", String.Empty))
        properties.Add("deleteorig", gINIConfig.GetString("usersettings", "deleteorig", "True") = "True")
        properties.Add("useorignames", gINIConfig.GetString("usersettings", "useorignames", "False") = "True")

        'Get config...for hour download routine...
        properties.Add("authentication", gINIConfig.GetString("usersettings", "contentauthenticate", "False") = "True")
        properties.Add("username", gINIConfig.GetString("usersettings", "contentusername", "N/A"))
        properties.Add("password", gINIConfig.GetString("usersettings", "contentpassword", "N/A"))
        properties.Add("useproxy", gINIConfig.GetString("usersettings", "contentproxy", "False") = "True")
        properties.Add("proxyenv", gINIConfig.GetString("usersettings", "contentproxyenv", "True") = "True")

        '15July2004 - bug fix for WebProxy.GetDefaultProxy.Address bug
        '              returns "" instead of nothing.
        If CBool(properties("proxyenv")) Then
            ' When the system proxy has no address, an empty string is stored so that later
            ' ToString calls on proxyadd have a value to work with. Otherwise the address object
            ' itself is stored and converted to text when saved or passed to the setup dialog.
            If WebProxy.GetDefaultProxy.Address Is Nothing Then
                properties.Add("proxyadd", String.Empty)
            Else
                properties.Add("proxyadd", WebProxy.GetDefaultProxy.Address)
            End If
            ' With proxyenv on, the proxy user name and password come from the process default
            ' credentials instead of the INI, although OnPanelClosing still writes them to the
            ' INI.
            properties.Add("proxyusername", CType(CredentialCache.DefaultCredentials, NetworkCredential).UserName)
            properties.Add("proxypassword", CType(CredentialCache.DefaultCredentials, NetworkCredential).Password)
        Else
            ' Without proxyenv, the three proxy values are taken from the INI, with empty strings
            ' as defaults.
            properties.Add("proxyadd", gINIConfig.GetString("usersettings", "contentproxyadd", String.Empty))
            properties.Add("proxyusername", gINIConfig.GetString("usersettings", "contentproxyusername", String.Empty))
            properties.Add("proxypassword", gINIConfig.GetString("usersettings", "contentproxypassword", String.Empty))
        End If

        properties.Add("tempdir", gINIConfig.GetString("usersettings", "tempdir", "(default)"))
        ' tempdir uses the same "(default)" marker as destfolder. On closing, however, the
        ' resolved path is written, so later loads see the actual folder rather than the marker.
        If properties("tempdir").ToString = "(default)" Then
            replaceProperty("tempdir", userTempPath)
        End If

        ' referer starts empty and is not read from the INI. OnPanelSelected fills it, and
        ' OnPanelClosing writes it under contentreferer.
        properties.Add("referer", String.Empty)
        properties.Add("useragent", gINIConfig.GetString("usersettings", "contentuseragent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; .NET CLR 1.0.3705)"))
        ' GetInteger is used here, so buffersize holds an integer. The setup dialog and the
        ' closing save both convert it with CInt.
        properties.Add("buffersize", gINIConfig.GetInteger("usersettings", "contentbuffersize", 512))

        '5May2006...
        outputProperties()
    End Sub

    ''' <summary>
    ''' Fills the controls from properties on every visit to the panel. Next is disabled first, and
    ''' checkProceed then decides it from the restored values. This order means Next is never left
    ''' enabled for a destination that has not been checked.
    ''' </summary>
    Private Sub frmDestination_OnPanelSelected() Handles Me.OnPanelSelected
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "frmDestination_OnPanelSelected", _
                                            0))

        'Set cBlnReady...
        cBlnReady = False

        'Set destination...
        rbnFolder.Checked = properties("destination").ToString = "folder"
        txtDestFolder.Text = properties("destfolder").ToString
        cbxUniqueDir.Checked = CBool(properties("uniquedir"))

        ' Each radio button is set by its own string comparison. If the INI holds a value other
        ' than "folder" or "zip", neither button is checked and checkProceed takes the ZIP branch.
        rbnZip.Checked = properties("destination").ToString = "zip"
        txtZIPPath.Text = properties("destzip").ToString
        txtZIPPass.Text = properties("zippass").ToString
        cbxDeleteOrig.Checked = CBool(properties("deleteorig"))
        cbxOriginalNames.Checked = CBool(properties("useorignames"))

        'Set referer for hour downloader...
        replaceProperty("referer", doGetProperty(1, "uri").ToString)

        'Set enabled buttons...
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.back)

        'Disable buttons...
        raiseEvent_disableButton(Me, IWizardPanel.stepButton.Next)

        'Set cBlnReady...
        cBlnReady = True

        '18June2005 - fix checkProceed bug...
        checkProceed()
    End Sub

    Private Sub frmDestination_OnParentCalledHide() Handles Me.OnParentCalledHide
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "frmDestination_OnParentCalledHide", _
                                            0))

        'Hide all tooltips...
        cBTMTips.hideAllTips()
    End Sub


    ''' <summary>
    ''' Saves settings when the panel closes. Some values come straight from the controls
    ''' (destination, uniquedir, zippass, deleteorig) and others from properties, which checkProceed
    ''' or the setup dialog last updated.
    ''' </summary>
    Private Sub frmDestination_OnPanelClosing() Handles Me.OnPanelClosing
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "frmDestination_OnPanelClosing", _
                                            0))

        'Save config...
        gINIConfig.WriteString("usersettings", "destination", IIf(rbnFolder.Checked, "folder", "zip").ToString)
        ' destfolder is read from properties, not from the text box, so a typed folder that never
        ' passed Directory.Exists is not saved.
        gINIConfig.WriteString("usersettings", "destfolder", _
                                                IIf(properties("destfolder").ToString = userDownloadsPath, _
                                                    "(default)", _
                                                    properties("destfolder").ToString).ToString)
        gINIConfig.WriteString("usersettings", "uniquedir", cbxUniqueDir.Checked.ToString)
        gINIConfig.WriteString("usersettings", "zippass", txtZIPPass.Text)
        gINIConfig.WriteString("usersettings", "deleteorig", cbxDeleteOrig.Checked.ToString)
        ' useorignames is written from properties, which checkProceed updates on every run, even
        ' when cBlnReady has just been set.
        gINIConfig.WriteString("usersettings", "useorignames", properties("useorignames").ToString)

        'Save config for hour downloader...
        gINIConfig.WriteString("usersettings", "contentauthenticate", properties("authentication").ToString)
        gINIConfig.WriteString("usersettings", "contentusername", properties("username").ToString)
        gINIConfig.WriteString("usersettings", "contentpassword", properties("password").ToString)

        gINIConfig.WriteString("usersettings", "contentproxy", properties("useproxy").ToString)
        gINIConfig.WriteString("usersettings", "contentproxyenv", properties("proxyenv").ToString)
        gINIConfig.WriteString("usersettings", "contentproxyadd", properties("proxyadd").ToString)
        gINIConfig.WriteString("usersettings", "contentproxyusername", properties("proxyusername").ToString)
        gINIConfig.WriteString("usersettings", "contentproxypassword", properties("proxypassword").ToString)

        ' tempdir is saved as the resolved path, even when it was loaded from the "(default)"
        ' marker.
        gINIConfig.WriteString("usersettings", "tempdir", properties("tempdir").ToString)

        ' The referer saved here is the one set on the last selection, or a later value from the
        ' setup dialog.
        gINIConfig.WriteString("usersettings", "contentreferer", properties("referer").ToString)
        gINIConfig.WriteString("usersettings", "contentuseragent", properties("useragent").ToString)
        gINIConfig.WriteInteger("usersettings", "contentbuffersize", CInt(properties("buffersize")))
    End Sub

    ''' <summary>
    ''' When the user switches between the two radio buttons, both raise CheckedChanged, so
    ''' checkProceed runs once for each.
    ''' </summary>
    Private Sub rbnFolder_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnFolder.CheckedChanged
        'Check if it is okay to proceed...
        checkProceed()
    End Sub

    Private Sub rbnZip_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnZip.CheckedChanged
        'Check if it is okay to proceed...
        checkProceed()
    End Sub

    Private Sub cbxUniqueDir_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxUniqueDir.CheckedChanged
        'Check if it is okay to proceed...
        checkProceed()
    End Sub

    Private Sub cbxDeleteOrig_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxDeleteOrig.CheckedChanged
        'Check if it is okay to proceed...
        checkProceed()
    End Sub

    Private Sub txtZIPPass_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtZIPPass.TextChanged
        'Check if it is okay to proceed...
        checkProceed()
    End Sub

    ''' <summary>
    ''' Checking rbnFolder first may itself run checkProceed through CheckedChanged, before the
    ''' dialog opens. Cancelling the dialog leaves the folder choice selected but the text box
    ''' unchanged.
    ''' </summary>
    Private Sub butDestFolderBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDestFolderBrowse.Click
        'Set rbnFolder...
        rbnFolder.Checked = True

        'New folder browser...
        Dim newFBrowser As New folderBrowser

        With newFBrowser
            'Config dir browser...
            .description = "Browse for a folder..."
            .startLocation = folderBrowser.folderBrowserLocation.myComputer
            .style = folderBrowser.folderBrowserStyle.RestrictToSubfolders

            'Show dialog...if ok then set...
            If .showDialog = DialogResult.OK Then
                'Set the text box...
                txtDestFolder.Text = .DirectoryPath
                ' The property is stored directly, so the closing save keeps the chosen folder
                ' even before checkProceed confirms it exists.
                replaceProperty("destfolder", .DirectoryPath)

                'Check if it is okay to proceed...
                checkProceed()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checking rbnZip first can run checkProceed immediately. An empty or existing path may then
    ''' be swapped for a generated name, with the error balloon shown before the save dialog
    ''' appears.
    ''' </summary>
    Private Sub butZIPPathBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butZIPPathBrowse.Click
        'Set rbnZip...
        rbnZip.Checked = True

        'Save...
        Dim newSDialog As SaveFileDialog

        ' Repeats until the user picks a file that does not exist yet or cancels. A new dialog is
        ' created on each pass, so settings are reapplied every time. For example, picking an
        ' existing file shows the error box and reopens the dialog.
        While True
            newSDialog = New SaveFileDialog
            With newSDialog
                .AddExtension = True
                .CheckFileExists = False
                .CheckPathExists = True
                .Title = "Save ZIP file as..."

                If .ShowDialog = DialogResult.OK Then
                    If Not File.Exists(.FileName) Then
                        Exit While
                    Else
                        MessageBox.Show("That file already exists, please enter another.", "Save ZIP file error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    ' Cancel returns without touching txtZIPPath or destzip, so the earlier path
                    ' and the result of the checkProceed triggered by rbnZip stay in place.
                    Exit Sub
                End If
            End With
        End While

        'Set the text box...
        txtZIPPath.Text = newSDialog.FileName
        ' The text box and the property are both set, so checkProceed sees the new path and
        ' accepts it because the loop already made sure it does not exist.
        replaceProperty("destzip", newSDialog.FileName)

        'Check if it is okay to proceed...
        checkProceed()
    End Sub

    ''' <summary>
    ''' Opens the downloader settings dialog, loaded from properties. The dialog edits copies, and
    ''' values come back only when it closes with OK.
    ''' </summary>
    Private Sub butSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSetup.Click
        'Play sound...
        gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "butSetup_Click", _
                                            0))

        'Show form...
        Dim newFrmHDRSetup As New frmHDRSetup

        ' The help button appears only when gBlnHelpSystem is set. The remaining assignments map
        ' property keys onto the dialog's fields one to one.
        With newFrmHDRSetup
            .HelpButton = gBlnHelpSystem
            .authentication = CBool(properties("authentication"))
            .username = properties("username").ToString
            .password = properties("password").ToString
            .useProxy = CBool(properties("useproxy"))
            .proxyEnv = CBool(properties("proxyenv"))
            .proxyAddress = properties("proxyadd").ToString
            .proxyUsername = properties("proxyusername").ToString
            .proxyPassword = properties("proxypassword").ToString
            .tempDir = properties("tempdir").ToString
            .referer = properties("referer").ToString
            .useragent = properties("useragent").ToString
            .bufferSize = CInt(properties("buffersize"))

            'If ok then save...
            If .ShowDialog = DialogResult.OK Then
                ' These writes change only properties. The INI is not touched until
                ' OnPanelClosing.
                replaceProperty("authentication", .authentication)
                replaceProperty("username", .username)
                replaceProperty("password", .password)
                replaceProperty("useproxy", .useProxy)
                replaceProperty("proxyenv", .proxyEnv)
                replaceProperty("proxyadd", .proxyAddress)
                replaceProperty("proxyusername", .proxyUsername)
                replaceProperty("proxypassword", .proxyPassword)
                replaceProperty("tempdir", .tempDir)
                replaceProperty("referer", .referer)
                replaceProperty("useragent", .useragent)
                replaceProperty("buffersize", .bufferSize)
            End If
        End With

        '16June2006...
        newFrmHDRSetup.Dispose()
    End Sub

    Private Sub cbxOriginalNames_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxOriginalNames.CheckedChanged
        'Check if it is okay to proceed....
        checkProceed()
    End Sub

    ''' <summary>
    ''' Each HelpRequested handler, this one and the seven below, hides every balloon before showing
    ''' its own, so at most one help balloon is visible at a time.
    ''' </summary>
    Private Sub rbnFolder_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles rbnFolder.HelpRequested
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "rbnFolder_HelpRequested", _
                                            0))

        'Show tooltip...
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(rbnFolder).Show()
    End Sub

    Private Sub txtDestFolder_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles txtDestFolder.HelpRequested
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "txtDestFolder_HelpRequested", _
                                            0))

        'Show tooltip...
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(txtDestFolder).Show()
    End Sub

    Private Sub cbxUniqueDir_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cbxUniqueDir.HelpRequested
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "cbxUniqueDir_HelpRequested", _
                                            0))

        'Show tooltip...
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(cbxUniqueDir).Show()
    End Sub

    Private Sub rbnZip_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles rbnZip.HelpRequested
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "rbnZip_HelpRequested", _
                                            0))

        'Show tooltip...
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(rbnZip).Show()
    End Sub

    Private Sub txtZIPPath_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles txtZIPPath.HelpRequested
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "txtZIPPath_HelpRequested", _
                                            0))

        'Show tooltip...
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(txtZIPPath).Show()
    End Sub

    Private Sub txtZIPPass_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles txtZIPPass.HelpRequested
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "txtZIPPass_HelpRequested", _
                                            0))

        'Show tooltip...
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(txtZIPPass).Show()
    End Sub

    Private Sub cbxDeleteOrig_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cbxDeleteOrig.HelpRequested
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "cbxDeleteOrig_HelpRequested", _
                                            0))

        'Show tooltip...
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(cbxDeleteOrig).Show()
    End Sub

    ''' <summary>
    ''' Ends the set of help handlers. Any new helped control needs a balloon in setupXpBalloonTips
    ''' and a handler shaped like these.
    ''' </summary>
    Private Sub cbxOriginalNames_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cbxOriginalNames.HelpRequested
        'Log method call...
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, _
                                            "cbxOriginalNames_HelpRequested", _
                                            0))

        'Show tooltip...
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(cbxOriginalNames).Show()
    End Sub
#End Region

End Class
