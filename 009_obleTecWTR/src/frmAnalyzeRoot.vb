Imports System.Text.RegularExpressions

Public Class frmAnalyzeRoot
    Inherits frmWizardPanelH

    ''' <summary>
    ''' Holds the root file bytes, read again each time the panel is selected. They are decoded as
    ''' ASCII, so non-ASCII bytes become "?".
    ''' </summary>
    Private pBytRootFile As Byte()

    ' Balloon tooltip manager.
    Private WithEvents cBTMTips As xpBalloonTipManager

    Public Sub New()
        InitializeComponent()
        setupXpBalloonTips()
        makeControlsTransparent()
    End Sub

#Region "Framework Code"

    Private Sub frmAnalyzeRoot_OnPanelSetup() Handles Me.OnPanelSetup

        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmAnalyzeRoot_OnPanelSetup", 0))

        ' Initialize textboxes.
        txtRegEx.Text = gINIConfig.GetString("usersettings", "rootregex", String.Empty)
        ' Only the exact text "True" checks the box, which matches Boolean.ToString as written on
        ' closing. A missing key leaves it unchecked.
        cbxCaseSensitive.Checked = IIf(gINIConfig.GetString("usersettings", "rootcs", "False") = "True", True, False)

        ' Declare parameters produced by this panel.
        ' availablecontent
        properties.Add("availablecontent", Nothing)

    End Sub

    Private Sub frmAnalyzeRoot_OnPanelSelected() Handles Me.OnPanelSelected

        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmAnalyzeRoot_OnPanelSelected", 0))

        ' Digest the root file into a byte array.
        pBytRootFile = fileToByteArray(doGetProperty(2, "filename").ToString)

        ' Validates the restored expression so that Analyze is enabled only for a pattern that
        ' compiles.
        txtRegEx_TextChanged(Me, Nothing)
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.back)
        ' Next stays disabled until an analysis finds at least one item.
        raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)
    End Sub

    Private Sub frmAnalyzeRoot_OnParentCalledHide() Handles Me.OnParentCalledHide
        ' Hide any balloon tooltips associated with the parent tooltip manager.
        cBTMTips.hideAllTips()
    End Sub

    Private Sub frmAnalyzeRoot_OnPanelClosing() Handles Me.OnPanelClosing

        ' Save the users choices for regular expression and case sensitivity.
        gINIConfig.WriteString("usersettings", "rootregex", txtRegEx.Text)
        gINIConfig.WriteString("usersettings", "rootcs", cbxCaseSensitive.Checked.ToString)

    End Sub

    ' Add balloon tooltips to components.
    Private Sub setupXpBalloonTips()
        ' Initialize balloon tip manager.
        cBTMTips = New xpBalloonTipManager(Me)

        ' Regular expression text box.
        cBTMTips.addBalloonTip(txtRegEx)
        Dim iBT As xpBalloonTip = cBTMTips.balloonTips(txtRegEx)
        iBT.title = "Help me!"
        iBT.text = "You must enter a well formed regular expression into this box.  The expression will then be used to analyze the HTML data.  Any matches will be checked and modified by WebMirror before being made available.  For more information on regular expressions goto <A>http://regex-guide.example/howto/regex/.</A>"
        iBT.titleIcon = xpBalloonTip.TooltipIcon.Info
        iBT.align = xpBalloonTip.BalloonAlignment.RightMiddle
        iBT.parseLinks = True
        iBT.closeOnLinkClick = True
        iBT.tag = "http://regex-guide.example/howto/regex/"
        ' This only clears the local reference. The tip stays held by the manager and is looked up
        ' again by control.
        iBT = Nothing

        ' Regular expression case sensitivity check box.
        cBTMTips.addBalloonTip(cbxCaseSensitive)
        iBT = cBTMTips.balloonTips(cbxCaseSensitive)
        iBT.title = "Help me!"
        iBT.text = "If the regular expression you entered above is case sensitive check this box.  For more information on regular expressions goto <A>http://regex-guide.example/howto/regex/.</A>"
        iBT.titleIcon = xpBalloonTip.TooltipIcon.Info
        iBT.align = xpBalloonTip.BalloonAlignment.BottomMiddle
        iBT.parseLinks = True
        iBT.closeOnLinkClick = True
        iBT.tag = "http://regex-guide.example/howto/regex/"
        iBT = Nothing

    End Sub

    ' Search the root file with a regular expression.
    Private Sub parseHTML(ByVal sHTMLContent As String)
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Analyzing root file for content.", 0))
        Dim iArrListData As New ArrayList
        Dim iMatchStr As String
        ' Parse the target HTML.
        Dim iRE As Regex = New Regex(txtRegEx.Text, CInt(IIf(cbxCaseSensitive.Checked, RegexOptions.None, RegexOptions.IgnoreCase)))
        ' The whole match text is passed on, not the url group, so fixMatch must extract the
        ' address again from the href and quote characters.
        For Each iMatch As Match In iRE.Matches(sHTMLContent)
            iMatchStr = fixMatch(iMatch.ToString)
            ' Empty strings returned by fixMatch are dropped, so rejected links never reach later
            ' panels.
            If iMatchStr.Length > 0 Then
                iArrListData.Add(iMatchStr)
            End If
        Next
        ' Display the collection of links just incase.
        If iArrListData.Count = 0 Then
            raiseEvent_log(Me, New logMessage(logMessage.messageType.Error, "No content was found in the root file.", 0))
            raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)
        Else
            raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "'" & iArrListData.Count.ToString & "' items were found in the root file.", 0))

            ' Allow progession to the next wizard panel.
            raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)

            ' Hide any visible tooltips.
            cBTMTips.hideAllTips()

            ' Flash the Next button 16 times.
            CType(Me.ParentForm, frmMain).startFlashNextButton(16)
            gFrmMain.showNextButtonBalloon()

        End If
        ' Roll up the data found as a property of this panel for other panels.
        replaceProperty("availablecontent", iArrListData)
    End Sub

    ' This function fixes a match by stripping off unrequired HREF element, removing ending
    ' double quotes and converting relative filenames to absolute ones.
    Private Function fixMatch(ByVal iMatch As String) As String
        Dim iStartPos As Integer ' Start position of the url within the match.
        Dim iFinishPos As Integer ' End position of the url within the match..
        Dim iAbsoluteMatch As String ' Absolute URL.

        ' Get the current root Uri object.
        Dim iRootUri As Uri = doGetProperty(1, "uri")

        ' Determine if match has double quotes.
        If iMatch.IndexOf("""") <> -1 Then

            ' Match has double quotes.  Assume first and last quotes are those surrounding the URL.
            iStartPos = iMatch.IndexOf("""") + 1
            iFinishPos = iMatch.LastIndexOf("""")

            ' If legal finish position found, trim the match and return, otherwise return match as is.
            If iFinishPos > iStartPos Then
                iAbsoluteMatch = iMatch.Substring(iStartPos, iFinishPos - iStartPos)
            Else
                iAbsoluteMatch = iMatch
            End If
        Else
            ' There are no double quotes.  Assume URL starts just after the equals sign through up to the ">" or end of string.
            iStartPos = iMatch.IndexOf("=")
            ' Everything after the first "=" is kept, so `href=page.htm>` becomes "page.htm>" and
            ' is then cut to "page.htm". With no "=" the index is -1 and the whole match is kept.
            iAbsoluteMatch = iMatch.Substring(iStartPos + 1, iMatch.Length - iStartPos - 1)
            If iAbsoluteMatch.IndexOf(">") <> -1 Then
                iAbsoluteMatch = iAbsoluteMatch.Substring(0, iAbsoluteMatch.IndexOf(">"))
            End If
        End If

        ' Determine if a relative URL has been returned.
        If iAbsoluteMatch.IndexOf("/") <> -1 Then
            If iAbsoluteMatch.ToLower.StartsWith("http://") OrElse iAbsoluteMatch.ToLower.StartsWith("https://") Then
                ' Non relative URL.  No Change.
            ElseIf iAbsoluteMatch.StartsWith("/") Then
                ' Relative URL starting with a "/".
                Dim iAuthority As String = iRootUri.GetLeftPart(UriPartial.Authority)
                ' GetLeftPart(Authority) keeps the scheme, host and port but drops the root's
                ' path, so a leading "/" resolves from the server root.
                iAbsoluteMatch = iAuthority & iAbsoluteMatch
            Else
                ' Relative URL not starting with a "/".
                Dim iPath As String = iRootUri.ToString.Substring(0, iRootUri.ToString.LastIndexOf("/") + 1)
                iAbsoluteMatch = iPath & iAbsoluteMatch
            End If
        Else
            ' Match consists of a single filename.  Rebuild absolute path.
            Dim iPath As String = iRootUri.ToString.Substring(0, iRootUri.ToString.LastIndexOf("/") + 1)
            iAbsoluteMatch = iPath & iAbsoluteMatch
        End If

        ' Remove query string from absolute URL.
        Try
            ' Relative or malformed strings make the Uri constructor throw, and the catch turns
            ' them into an empty string.
            Dim iAbsoluteUri As Uri = New Uri(iAbsoluteMatch)
            If iAbsoluteUri.Query.Length > 0 Then
                ' Everything from the "?" on is removed. The Query property keeps its escapes,
                ' which ToString undoes, so the text is cut at the "?" instead.
                iAbsoluteMatch = iAbsoluteUri.ToString.Substring(0, iAbsoluteUri.ToString.IndexOf("?"))
            End If
            ' Remove any ending back slash from the url.
            If iAbsoluteMatch.EndsWith("\") Then
                iAbsoluteMatch = iAbsoluteMatch.Substring(0, iAbsoluteMatch.Length - 1)
            End If
        Catch e As Exception
            ' The match is probably a malformed or containts a ref to and external resource.
            iAbsoluteMatch = ""
        End Try

        Return iAbsoluteMatch
    End Function

    Private Sub txtRegEx_TextChanged(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles txtRegEx.TextChanged
        Try
            ' The regex is built only to test that it compiles, and any parse error lands in the
            ' catch. IIf returns Object, hence the CInt.
            Dim iRE As Regex = New Regex(txtRegEx.Text, CInt(IIf(cbxCaseSensitive.Checked, RegexOptions.None, RegexOptions.IgnoreCase)))
            eprError.SetError(txtRegEx, Nothing)
            butAnalyze.Enabled = True
            raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "A well formed regular expression has been entered.", 0))
        Catch iException As Exception
            raiseEvent_log(Me, New logMessage(logMessage.messageType.Error, "A badly formed regular expression has been entered.", 0))
            eprError.SetError(txtRegEx, iException.Message)
            butAnalyze.Enabled = False
        End Try
    End Sub

#End Region

    Private Sub butDefault_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles butDefault.Click
        ' Play sound.
        gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

        ' Set default regular expression.
        txtRegEx.Text = "href\s*=\s*(?:(?:\""(?<url>[^\""]*)\"")|(?<url>[^\s>\""']+))"
    End Sub

    Private Sub butAnalyze_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles butAnalyze.Click
        ' Play sound.
        gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

        ' Search the HTML content for matches with the regular expression.
        parseHTML(System.Text.Encoding.ASCII.GetString(pBytRootFile))
    End Sub

    Private Sub cBTMTips_tipLinkClick(ByVal iParent As System.Windows.Forms.Control) _
    Handles cBTMTips.tipLinkClick

        ' The tag set in setupXpBalloonTips holds the address that is opened here.
        Process.Start(cBTMTips.balloonTips(iParent).tag.ToString)

    End Sub

    Private Sub butSelectRegex_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles butSelectRegex.Click
        ' A dialog shown with ShowDialog is not disposed on close, so it is disposed explicitly
        ' after selectedRegex is read.
        Dim myFrm As New frmRegexSelect(userSystemPath() & "\regexes.xml")
        If myFrm.ShowDialog = DialogResult.OK Then
            txtRegEx.Text = myFrm.selectedRegex
        End If
        myFrm.Dispose()
    End Sub

    Private Sub txtRegEx_HelpRequested(ByVal sender As Object, _
                                       ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles txtRegEx.HelpRequested
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(txtRegEx).Show()
    End Sub

    Private Sub cbxCaseSensitive_HelpRequested(ByVal sender As Object, _
                                               ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cbxCaseSensitive.HelpRequested
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(cbxCaseSensitive).Show()
    End Sub

    Private Sub panStep_Paint(ByVal sender As System.Object, _
                              ByVal e As System.Windows.Forms.PaintEventArgs) Handles panStep.Paint

    End Sub
End Class
