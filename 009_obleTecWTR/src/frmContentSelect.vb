' Lets the user choose entries from a list of available content by checking rows, in bulk by
' regular expression, inside one wizard step. On panel setup it restores the last pattern and case
' setting from the INI config and builds a preset menu from the contentselectexpressions section.
' On selection it loads the availablecontent list from the htmlmirror context into the list view.
' Every edit of the pattern revalidates it, which enables or disables the Analyze button. Analyze
' checks or unchecks the matching rows, and Next stores the checked row texts as the
' selectedcontent property. Closing writes the pattern and case flag back to the config.
Imports System.Text.RegularExpressions
Public Class frmContentSelect
    Inherits frmWizardPanelH

    ''' <summary>
    ''' Refilled on every panel selection, and each element's ToString becomes the text of one list
    ''' row.
    ''' </summary>
    Private cAltAvailableContent As ArrayList

    Private WithEvents cBTMTips As xpBalloonTipManager

    ''' <summary>
    ''' The key is the MenuItem object itself, so the click handler can find a preset's pattern
    ''' straight from its sender.
    ''' </summary>
    Private cHTeRegExPresets As New Hashtable

    Public Sub New()
        InitializeComponent()
        setupXpBalloonTips()
        makeControlsTransparent()
    End Sub

#Region "Steps"
    Private Sub frmContentSelect_OnPanelSetup() Handles Me.OnPanelSetup
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmContentSelect_OnPanelSetup", 0))
        ' The default "()" is an empty group, which compiles and matches any text.
        txtRegEx.Text = gINIConfig.GetString("usersettings", "contentregex", "()")
        ' The flag is stored as the Boolean's ToString in OnPanelClosing, so any stored value
        ' other than exactly "True" leaves the box unchecked.
        cbxCaseSensitive.Checked = gINIConfig.GetString("usersettings", "contentcs", "False") = "True"
        properties.Add("selectedcontent", Nothing)

        'populating the context menu with presets
        Dim i As Integer
        Dim expressions As String() = gINIConfig.enumerateValues("contentselectexpressions")
        Dim preset As MenuItem
        Dim presetName, presetPattern As String
        ' Each config entry is split into a caption and a pattern. Every preset menu item shares
        ' one click handler.
        For i = 0 To expressions.Length - 1
            presetName = INIFile.getNameFromString(expressions(i))
            presetPattern = INIFile.getValueFromString(expressions(i))
            preset = New MenuItem(presetName, AddressOf ctxRegExPresets_PresetSelect)
            ctxRegExPresets.MenuItems.Add(preset)
            cHTeRegExPresets.Add(preset, presetPattern)
        Next
    End Sub
    Private Sub frmContentSelect_OnPanelSelected() Handles Me.OnPanelSelected
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmContentSelect_OnPanelSelected", 0))
        raiseEvent_enableButton(Me, IWizardPanel.stepButton.cancel)
        ' Next stays disabled until at least one row is checked.
        raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)

        cAltAvailableContent = doGetProperty(frmMain.icontextTypes.htmlmirror, "availablecontent")
        displayAvailableContent()
        ' Validates the restored pattern so that the error icon and the Analyze button match it
        ' before the user types anything.
        txtRegEx_TextChanged(Me, Nothing)
    End Sub
    Private Sub frmContentSelect_OnParentCalledHide() Handles Me.OnParentCalledHide
        cBTMTips.hideAllTips()
    End Sub
    Private Sub frmContentSelect_OnNextClicked() Handles Me.OnNextClicked
        ' Captures the checked texts only when the user moves forward.
        replaceProperty("selectedcontent", getSelectedContent())
    End Sub
    Private Sub frmContentSelect_OnPanelClosing() Handles Me.OnPanelClosing
        ' Saved even when the pattern is malformed, so the next setup may restore a pattern that
        ' shows the error icon.
        gINIConfig.WriteString("usersettings", "contentregex", txtRegEx.Text)
        gINIConfig.WriteString("usersettings", "contentcs", cbxCaseSensitive.Checked.ToString())
    End Sub
#End Region

#Region "Helper functions"
    Private Sub setupXpBalloonTips()
        cBTMTips = New xpBalloonTipManager(Me)
        Dim bt As xpBalloonTip
        With cBTMTips
            .addBalloonTip(txtRegEx)
            bt = .balloonTips(txtRegEx)
            bt.title = "Help me!"
            bt.text = "You must enter a well formed regular expression into this box.  The expression will then be used to analyze the HTML data.  Any matches will be checked and modified by WebMirror before being made available.  For more information on regular expressions goto <A>http://www.regexguide.example/python/howto/regex/.</A>"
            bt.titleIcon = xpBalloonTip.TooltipIcon.Info
            bt.align = xpBalloonTip.BalloonAlignment.RightMiddle
            bt.parseLinks = True
            bt.closeOnLinkClick = True
            ' The tag holds the link target that cBTMTips_tipLinkClick opens.
            bt.tag = "http://www.regexguide.example/python/howto/regex/"
            bt = Nothing

            .addBalloonTip(cbxCaseSensitive)
            bt = .balloonTips(cbxCaseSensitive)
            bt.title = "Help me!"
            bt.text = "If the regular expression you entered above is case sensitive check this box.  For more information on regular expressions goto <A>http://www.regexguide.example/python/howto/regex/.</A>"
            bt.titleIcon = xpBalloonTip.TooltipIcon.Info
            bt.align = xpBalloonTip.BalloonAlignment.BottomMiddle
            bt.parseLinks = True
            bt.closeOnLinkClick = True
            bt.tag = "http://www.regexguide.example/python/howto/regex/"
            bt = Nothing
        End With
    End Sub
    Private Sub displayAvailableContent()
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "Displaying available content...", 0))
        lvwItems.Items.Clear()
        ' Suspends repainting while rows are added one by one. Every row uses image index 0.
        lvwItems.BeginUpdate()
        Dim i As Integer
        Dim oLvwItem As ListViewItem
        For i = 0 To cAltAvailableContent.Count - 1
            oLvwItem = New ListViewItem(cAltAvailableContent.Item(i).ToString(), 0)
            lvwItems.Items.Add(oLvwItem)
        Next
        lvwItems.EndUpdate()
    End Sub
    Private Sub analyzeContent(ByVal iSelect As Boolean)
        ' An unchecked box selects IgnoreCase, so the pattern "jpg" matches "PHOTO.JPG" but
        ' matches it only when the box is unchecked.
        Dim reg As New Regex(txtRegEx.Text, IIf(cbxCaseSensitive.Checked = True, RegexOptions.None, RegexOptions.IgnoreCase))
        Dim i As Integer
        Dim lvi As ListViewItem
        For i = 0 To lvwItems.Items.Count - 1
            lvi = lvwItems.Items.Item(i)
            ' Only matching rows change and the others keep their state. Select and Deselect can
            ' therefore be run with different patterns to build up a selection.
            If reg.IsMatch(lvi.Text) = True Then
                lvi.Checked = iSelect
            End If
        Next
        ' Once anything is checked, Next is enabled, the help tips are hidden, the Next button
        ' flashes and its balloon is shown.
        If lvwItems.CheckedItems.Count > 0 Then
            raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)
            cBTMTips.hideAllTips()
            CType(Me.ParentForm, frmMain).startFlashNextButton(16)
            gFrmMain.showNextButtonBalloon()
        End If
    End Sub
    Private Function getSelectedContent() As ArrayList
        Dim ret As New ArrayList
        Dim i As Integer
        ' Order follows the list view's CheckedItems collection.
        For i = 0 To lvwItems.CheckedItems.Count - 1
            ret.Add(lvwItems.CheckedItems.Item(i).Text)
        Next
        Return ret
    End Function


#End Region

#Region "Control events"
    Private Sub txtRegEx_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegEx.TextChanged
        Try
            ' The Regex constructor throws on a malformed pattern. The object serves only as that
            ' test. Here e may be Nothing when the handler is called from OnPanelSelected, which
            ' is harmless because e is not used.
            Dim reg As New Regex(txtRegEx.Text, IIf(cbxCaseSensitive.Checked = True, RegexOptions.None, RegexOptions.IgnoreCase))
            eprError.SetError(txtRegEx, Nothing)
            butAnalyze.Enabled = True
            raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "A well formed regular expression has been entered.", 0))
        Catch eException As Exception
            raiseEvent_log(Me, New logMessage(logMessage.messageType.Error, "A badly formed regular expression has been entered.", 0))
            butAnalyze.Enabled = False
            eprError.SetError(txtRegEx, eException.Message)
        End Try
    End Sub

    Private Sub butAnalyze_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAnalyze.Click
        ' Plays an embedded sound before the menu pops up.
        gWPrPlayer.fromBuffer(IOUtility.getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))
        ' Opens the menu at the button's bottom-right corner, in the button's own coordinates.
        ctxAnalyze.Show(butAnalyze, New Drawing.Point(butAnalyze.Width, butAnalyze.Height))
    End Sub
    Private Sub ctxAnalyzeSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxAnalyzeSelect.Click
        analyzeContent(True)
    End Sub
    Private Sub ctxAnalyzeDeselect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxAnalyzeDeselect.Click
        analyzeContent(False)
    End Sub

    Private Sub butRegExPreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRegExPreset.Click
        gWPrPlayer.fromBuffer(IOUtility.getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))
        ctxRegExPresets.Show(butRegExPreset, New Drawing.Point(butRegExPreset.Width, butRegExPreset.Height))
    End Sub
    Private Sub ctxRegExPresets_PresetSelect(ByVal sender As Object, ByVal e As EventArgs)
        ' Setting txtRegEx.Text raises TextChanged, so a chosen preset is validated like typed
        ' text.
        If cHTeRegExPresets.Contains(sender) = True Then
            txtRegEx.Text = cHTeRegExPresets.Item(sender).ToString()
        End If
    End Sub

    Private Sub lvwItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwItems.ItemCheck
        ' ItemCheck fires before the change is applied, so CheckedItems still shows the old state.
        ' If more than one row was checked, at least one stays checked after any single change.
        ' Otherwise the new value decides: unchecking the only checked row leaves none.
        If lvwItems.CheckedItems.Count > 1 Then
            raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)
        Else
            If e.NewValue = CheckState.Checked Then
                raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)
            Else
                raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)
            End If
        End If
    End Sub

    Private Sub cBTMTips_tipLinkClick(ByVal iParent As System.Windows.Forms.Control) Handles cBTMTips.tipLinkClick
        ' Hands the tag of the clicked control's tip to the shell to open.
        Process.Start(cBTMTips.balloonTips(iParent).tag.ToString())
    End Sub

    Private Sub txtRegEx_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles txtRegEx.HelpRequested
        ' Pressing F1 closes any open tip, then shows only this control's tip.
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(txtRegEx).Show()
    End Sub

    Private Sub cbxCaseSensitive_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cbxCaseSensitive.HelpRequested
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(cbxCaseSensitive).Show()
    End Sub

#End Region
End Class
