Imports System.Windows.Forms

Public Class frmURISelect

    Public Sub New()
        InitializeComponent()
        ' Balloon tips are created before the panel is shown, because the hide and help handlers
        ' dereference cBTMTips without a null check.
        setupXpBalloonTips()
        makeControlsTransparent()
    End Sub

    ''' <summary>
    ''' Tip manager built in setupXpBalloonTips; it holds one balloon keyed by the txtURI control
    ''' and is used by the hide and help handlers.
    ''' </summary>
    Private WithEvents cBTMTips As xpBalloonTipManager
    Private Sub frmURLSelect_OnPanelSelected() Handles Me.OnPanelSelected
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmURLSelect_OnPanelSelected", 0))
        ' Reads the "uri" entry added in OnPanelSetup, so setup must run before the panel is first
        ' selected.
        txtURI.Text = properties.Item("uri").ToString
        ' Next starts disabled, and the direct call below re-validates the text and enables it if
        ' the text parses; it is called explicitly because assigning an unchanged Text does not
        ' raise TextChanged.
        raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.back)
        txtURI_TextChanged(Me, Nothing)
    End Sub

#Region " Form Handels "

    Private Sub frmURISelect_OnPanelSetup() Handles Me.OnPanelSetup
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmURISelect_OnPanelSetup", 0))
        ' This code should be common for every form
        ' The form will attempt to read its saved     
        ' settings from the INI file. If the settings
        ' are present they're loaded into the properties
        ' dictionary. If not, a default value is loaded. 
        properties.Add("uri", gINIConfig.GetString("usersettings", "lasturi", ""))
        ' This code should be form specific
        properties.Add("authentication", (gINIConfig.GetString("usersettings", "rootauthenticate", "False") = "True"))
        properties.Add("username", gINIConfig.GetString("usersettings", "rootusername", "N/A"))
        properties.Add("password", gINIConfig.GetString("usersettings", "rootpassword", "N/A"))

        properties.Add("useproxy", (gINIConfig.GetString("usersettings", "rootproxy", "False") = "True"))
        properties.Add("proxyenv", (gINIConfig.GetString("usersettings", "rootproxyenv", "True") = "True"))
        ' With proxyenv set, the proxy address and credentials come from the system defaults
        ' instead of the INI values. The address is stored as a Uri when present, otherwise as an
        ' empty string.
        If CType(properties.Item("proxyenv"), Boolean) Then
            If System.Net.WebProxy.GetDefaultProxy().Address Is Nothing Then
                properties.Add("proxyadd", String.Empty)
            Else
                properties.Add("proxyadd", System.Net.WebProxy.GetDefaultProxy().Address)
            End If
            ' DefaultCredentials is cast to NetworkCredential to read its user name and password.
            properties.Add("proxyusername", CType(System.Net.CredentialCache.DefaultCredentials(), System.Net.NetworkCredential).UserName)
            properties.Add("proxypassword", CType(System.Net.CredentialCache.DefaultCredentials(), System.Net.NetworkCredential).Password)
        Else
            properties.Add("proxyadd", gINIConfig.GetString("usersettings", "rootproxyadd", String.Empty))
            properties.Add("proxyusername", gINIConfig.GetString("usersettings", "rootproxyusername", String.Empty))
            properties.Add("proxypassword", gINIConfig.GetString("usersettings", "rootproxypassword", String.Empty))
        End If
        properties.Add("tempdir", gINIConfig.GetString("usersettings", "tempdir", "(default)"))
        ' "(default)" is only a marker: it is replaced by the user temp path, and OnPanelClosing
        ' then writes that real path back to the INI, so later runs read the path rather than the
        ' marker.
        If properties.Item("tempdir").ToString = "(default)" Then
            replaceProperty("tempdir", IOUtility.userTempPath)
        End If
        properties.Add("referer", gINIConfig.GetString("usersettings", "rootreferer", String.Empty))
        properties.Add("useragent", gINIConfig.GetString("usersettings", "rootuseragent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; .NET CLR 1.0.3705)"))
        ' Stored as an Integer, default 512; butSetup_Click and OnPanelClosing read it back with
        ' CType to Integer.
        properties.Add("buffersize", gINIConfig.GetInteger("usersettings", "rootbuffersize", 512))
    End Sub

    Private Sub frmURISelect_OnParentCalledHide() Handles Me.OnParentCalledHide
        ' Hides any open balloons when the parent hides the panel, so no balloon stays on screen
        ' without its panel.
        cBTMTips.hideAllTips()
    End Sub

    Private Sub frmURISelect_OnPanelClosing() Handles Me.OnPanelClosing
        ' This code should be common for every form
        ' The form will save its values from the
        ' properties dictionary into the INI file
        gINIConfig.WriteString("usersettings", "lasturi", properties.Item("uri").ToString)
        ' This code should be form specific
        gINIConfig.WriteString("usersettings", "rootauthenticate", properties.Item("authentication").ToString)
        gINIConfig.WriteString("usersettings", "rootusername", properties.Item("username").ToString)
        gINIConfig.WriteString("usersettings", "rootpassword", properties.Item("password").ToString)

        gINIConfig.WriteString("usersettings", "rootproxy", properties.Item("useproxy").ToString)
        gINIConfig.WriteString("usersettings", "rootproxyenv", properties.Item("proxyenv").ToString)
        gINIConfig.WriteString("usersettings", "rootproxyadd", properties.Item("proxyadd").ToString)
        gINIConfig.WriteString("usersettings", "rootproxyusername", properties.Item("proxyusername").ToString)
        gINIConfig.WriteString("usersettings", "rootproxypassword", properties.Item("proxypassword").ToString)

        gINIConfig.WriteString("usersettings", "tempdir", properties.Item("tempdir").ToString)
        gINIConfig.WriteString("usersettings", "rootreferer", properties.Item("referer").ToString)
        gINIConfig.WriteString("usersettings", "rootuseragent", properties.Item("useragent").ToString)
        ' Buffer size goes through WriteInteger, matching the GetInteger read in OnPanelSetup.
        gINIConfig.WriteInteger("usersettings", "rootbuffersize", CType(properties.Item("buffersize"), Integer))
    End Sub
#End Region

    Private Sub txtURI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtURI.TextChanged
        Dim objURI As System.Uri
        Try
            objURI = New System.Uri(txtURI.Text)
            replaceProperty("uri", objURI)
            ' Passing Nothing clears any error icon left by an earlier bad entry.
            eprError.SetError(txtURI, Nothing)
            raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)
            raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "A well formed URI has been entered.", 0))
        Catch ex As Exception
            raiseEvent_log(Me, New logMessage(logMessage.messageType.Error, "A badly formed URI has been entered.", 0))
            eprError.SetError(txtURI, ex.Message)
            raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)
        End Try
    End Sub

    Private Sub butSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSetup.Click
        ' Plays a click sound loaded from an embedded resource before the dialog opens.
        gWPrPlayer.fromBuffer(IOUtility.getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "butSetup_Click", 0))
        Dim frmHDRSetup As New frmHDRSetup
        ' Loads the dialog with the current property values so it opens showing the settings in
        ' effect.
        With frmHDRSetup
            .HelpButton = gBlnHelpSystem
            .authentication = CType(properties.Item("authentication"), Boolean)
            .username = properties.Item("username").ToString
            .password = properties.Item("password").ToString

            .useProxy = CType(properties.Item("useproxy"), Boolean)
            .proxyEnv = CType(properties.Item("proxyenv"), Boolean)
            .proxyAddress = properties.Item("proxyadd").ToString
            .proxyUsername = properties.Item("proxyusername").ToString
            .proxyPassword = properties.Item("proxypassword").ToString

            .tempDir = properties.Item("tempdir").ToString
            .referer = properties.Item("referer").ToString
            .useragent = properties.Item("useragent").ToString
            .bufferSize = CType(properties.Item("buffersize"), Integer)

            ' Values are copied back only on OK, so Cancel leaves every property unchanged.
            If frmHDRSetup.ShowDialog = Windows.Forms.DialogResult.OK Then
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
        ' Disposed after its values have been read, because the dialog was shown modally and is
        ' not reused.
        frmHDRSetup.Dispose()

    End Sub

#Region " xpBalloonTip Setup "

    Private Sub setupXpBalloonTips()
        ' The manager is given this form, and the tip is registered against txtURI, which is also
        ' the key used to look it up later.
        cBTMTips = New xpBalloonTipManager(Me)
        cBTMTips.addBalloonTip(txtURI)
        With cBTMTips.balloonTips.Item(txtURI)
            .title = "Help me!"
            .text = "Enter the *full* URL in here, including 'http://'.  If no page is specified WebMirror will attempt to download the default one."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.RightMiddle
        End With
    End Sub


#End Region

#Region " Tool Tips "

    Private Sub txtURI_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles txtURI.HelpRequested
        ' On a help request, any open tips are hidden first so that only the URI balloon is
        ' visible.
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips.Item(txtURI).Show()
    End Sub

#End Region


End Class
