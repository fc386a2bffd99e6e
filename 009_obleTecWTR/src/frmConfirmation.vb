Public Class frmConfirmation
    Inherits frmWizardPanelH

    ''' <summary>
    ''' The balloon tips must be set up after InitializeComponent, because they are registered
    ''' against cbxConfirm, which does not exist before that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        ' initialize xp balloon tips
        setupXpBalloonTips()

        ' make controls transparent
        makeControlsTransparent()

    End Sub

    '----------------------------------------------------
    ' declare handlers for events raised by contained objects
    '----------------------------------------------------

    Private Sub frmConfirmation_OnPanelSetup() Handles Me.OnPanelSetup
        ' log message
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmConfirmation_OnPanelSetup", 0))

    End Sub

    ''' <summary>
    ''' Each time this step is shown the box is unticked and the text rebuilt, so choices changed on
    ''' earlier steps are always re-confirmed before Next is enabled.
    ''' </summary>
    Private Sub frmConfirmation_OnPanelSelected() Handles Me.OnPanelSelected
        ' log message
        raiseEvent_log(Me, New logMessage(logMessage.messageType.Notification, "frmConfirmation_OnPanelSelected", 0))

        ' uncheck the confirmation check box
        cbxConfirm.Checked = False
        ' disable the next and finish button
        raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)

        '---------------------------------------------------------------
        ' update the choices box
        '---------------------------------------------------------------

        ' update the choices
        updateChoices()

    End Sub

    ''' <summary>
    ''' Hiding the tips here stops a shown tip from staying on screen after the panel is hidden.
    ''' </summary>
    Private Sub frmConfirmation_OnParentCalledHide() Handles Me.OnParentCalledHide
        ' make sure all balloon tips are hidden
        cBTMTips.hideAllTips()
    End Sub

    '----------------------------------------------------
    ' implement xp balloon tips
    '----------------------------------------------------
    Private WithEvents cBTMTips As xpBalloonTipManager 'To manage balloon tips

    Private Sub setupXpBalloonTips()
        ' create and setup the balloon tip manager
        cBTMTips = New xpBalloonTipManager(Me)

        ' register components with balloon tip manager
        cBTMTips.addBalloonTip(cbxConfirm)

        ' --------------------------------------
        ' configure the balloon tips
        ' --------------------------------------

        ' checkbox
        With cBTMTips.balloonTips(cbxConfirm)
            .title = "Help me!"
            .text = "In order for you to proceed to the final stage you must confirm your choices by checking this box.  If you can spot a mistake you have made in your choices then now is the time to go and rectify it!"
            .titleIcon = xpBalloonTip.TooltipIcon.Warning
            .align = xpBalloonTip.BalloonAlignment.BottomMiddle
        End With
    End Sub

    '----------------------------------------------------
    ' declare non-event handling subs and functions
    '----------------------------------------------------

    Private Sub updateChoices()
        ' If the uri property is Nothing, the ToString call throws a NullReferenceException, and a
        ' value that is not a Uri makes the CType call throw.
        Dim theChoices As String    ' used to build the choices string
        Dim aContent As System.Collections.ArrayList    ' holds the selectedcontent that the user selected to download

        ' start off with the uri
        theChoices = "By analyzing the HTML resource that you downloaded from URI " _
            & CType(doGetProperty(1, "uri"), System.Uri).ToString _
            & ", you have chosen to download the following files,"
        theChoices &= ControlChars.CrLf & ControlChars.CrLf

        ' add the list of files
        aContent = CType(doGetProperty(4, "selectedcontent"), System.Collections.ArrayList)
        ' An empty selection adds no file lines, leaving just the blank line below.
        For i As Integer = 0 To aContent.Count - 1
            theChoices &= aContent(i).ToString & ControlChars.CrLf
        Next
        theChoices &= ControlChars.CrLf

        ' add the list of destinations
        theChoices &= "All of these files are to be downloaded to "
        ' Any destination value other than "folder" is described as a ZIP file.
        If doGetProperty(5, "destination").ToString = "folder" Then
            If CBool(doGetProperty(5, "uniquedir")) = True Then
                ' specify a unique folder at the chosen location
                theChoices &= "a unique folder within the following folder,"
            Else
                ' specify the chosen location
                theChoices &= "the following folder,"
            End If


            theChoices &= ControlChars.CrLf & ControlChars.CrLf
            theChoices &= doGetProperty(5, "destfolder").ToString
        Else
            ' The ZIP is described as password protected only when the password is non-empty.
            If doGetProperty(5, "zippass").ToString.Length > 0 Then
                theChoices &= "the following password protected ZIP compressed file,"
            Else
                theChoices &= "the following ZIP compressed file,"
            End If
            theChoices &= ControlChars.CrLf & ControlChars.CrLf
            theChoices &= doGetProperty(5, "destzip").ToString
        End If
        theChoices &= ControlChars.CrLf & ControlChars.CrLf

        ' complete the confirmation request
        theChoices &= "If this all seems correct you must first check the confirmation box before proceeding.  If you have spotted a mistake, you can rectify it by clicking the ""Back"" button."

        ' configure the textbox
        txtChoices.Text = theChoices

    End Sub

    ''' <summary>
    ''' The Next button follows only the tick state, so unticking at any time disables it again.
    ''' </summary>
    Private Sub cbxConfirm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirm.CheckedChanged
        If cbxConfirm.Checked = True Then
            raiseEvent_enableButton(Me, IWizardPanel.stepButton.next)
        Else
            raiseEvent_disableButton(Me, IWizardPanel.stepButton.next)
        End If

    End Sub

    ''' <summary>
    ''' Hiding every tip first ensures only this one is visible.
    ''' </summary>
    Private Sub cbxConfirm_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cbxConfirm.HelpRequested
        ' hides all tips and shows the required tip
        cBTMTips.hideAllTips()
        cBTMTips.balloonTips(cbxConfirm).Show()
    End Sub

End Class
