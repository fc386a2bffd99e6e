' Runs a step-by-step wizard that embeds panel forms in one area and shows one at a time. Each
' panel is registered in two hashtables, key to panel and step number to key, so navigation can
' work by number and lookups by name. Back, Next and Cancel move the current step number,
' re-select the matching panel and tell every panel first through parentCalledHide. Panels reach
' the form and each other through events wired in addPanel: enabling and disabling buttons,
' logging, and reading or writing properties on another panel by its step number. The form also
' manages help balloons, a timer that flashes the Next button for a set number of ticks, and
' hiding to a tray icon when minimized.
Imports obleTec.WTR.xpBalloonTip
Imports obleTec.WTR.logMessage
Imports System.Timers
Public Class frmMain

    ''' <summary>
    ''' The balloon tips are set up after InitializeComponent because they attach to buttons that
    ''' call creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        setupXpBalloonTips()
        ' The flash timer's ticks change the Next button, so they run on the form's thread.
        cTimNextFlash.SynchronizingObject = Me

    End Sub

    ''' <summary>
    ''' Window class style bit that CreateParams ORs into ClassStyle when the drop shadow option
    ''' applies.
    ''' </summary>
    Const CS_DROPSHADOW As Integer = &H20000
    Private WithEvents cBTMTips As xpBalloonTipManager
    ''' <summary>
    ''' Maps a panel key to its panel form; both panel base types are stored here and cast to
    ''' IWizardPanel when the form calls them.
    ''' </summary>
    Private cHTePanels As New Hashtable
    ''' <summary>
    ''' Maps a step number to a panel key; its Count is the next auto step number, so auto-numbered
    ''' panels get 0, 1, 2 and so on in the order they are added.
    ''' </summary>
    Private cHTePanelIndexes As New Hashtable
    ''' <summary>
    ''' Panel currently shown; Nothing until the first selectPanel, which is why selectPanel checks
    ''' before hiding it.
    ''' </summary>
    Private cFrmSelectedPanel As Form
    ''' <summary>
    ''' Navigation position, kept apart from cFrmSelectedPanel: selectPanelByStepNumber does not
    ''' change it, so callers set it themselves.
    ''' </summary>
    Private cIntCurrentStepNumber As Int32 = 0
    ''' <summary>
    ''' Ticks every 250 ms while a flash is running; each tick toggles the Next button colours once.
    ''' </summary>
    Private WithEvents cTimNextFlash As New Timer(250)
    ''' <summary>
    ''' Ticks left in the current flash; a tick that brings it to zero or below ends the flash.
    ''' </summary>
    Private cIntCurNoofFlashesLeft As Int32
    ''' <summary>
    ''' The step whose panel holds each kind of found content: the analyze panel's for a page mirror.
    ''' </summary>
    Public Enum icontextTypes
        ''' <summary>
        ''' Value 3 matches the analyze panel only while frmMain_Load keeps its current panel order
        ''' (start 0, uriselect 1, rootdownload 2, analyzeroot 3).
        ''' </summary>
        htmlmirror = 3
    End Enum

#Region " Form Events "

    ''' <summary>
    ''' Panels are auto-numbered in call order, so the order of the addPanel calls defines the
    ''' wizard's steps. processArgs runs last, so anything it triggers, such as startWithURI, finds
    ''' every panel registered and step 0 already shown.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'If this is the first time wtr has been run
        setStateIfEmpty("firstload", Now.ToString())

        'Increment the noofloads state
        incrementStat("noofloads", 1)

        'add the panels
        addPanel("start", New frmStart(), True)
        ' Each auto-numbered panel takes the count of panels already added, so this one is step 1
        ' and finish ends up as step 8.
        addPanel("uriselect", New frmURISelect(), True)
        addPanel("rootdownload", New frmRootDownload(), True)
        addPanel("analyzeroot", New frmAnalyzeRoot(), True)
        addPanel("contentselect", New frmContentSelect(), True)
        addPanel("destination", New frmDestination(), True)
        addPanel("confirmation", New frmConfirmation(), True)
        addPanel("contentdownload", New frmContentDownload(), True)
        addPanel("finish", New frmFinish(), True)

        'Select the first panel
        selectPanelByStepNumber(0)

        'check the args to se if the application has been opened through the shell
        processArgs()

    End Sub

    ''' <summary>
    ''' The config value must be exactly "True" and defaults to it when missing;
    ''' ctxTrayIconShow_Click later restores the window.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        'If the window has been minimized, then hide it and display the runtime tray icon
        If WindowState = FormWindowState.Minimized Then

            'Get the minimiseToTray
            If gINIConfig.GetString("advanced", "minimizetotray", "True") = "True" Then

                Me.Hide()
                ninTrayIcon.Visible = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Every registered panel gets panelClosing, in hashtable order rather than step order; each
    ''' stored panel must implement IWizardPanel or the assignment fails.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'When the application is closing, call panelClosing on those panels that implement the function
        Dim cIteKeys As IEnumerator = cHTePanels.Keys.GetEnumerator()
        Dim cStrCurrentKey As String
        Dim cFrmCurPanel As IWizardPanel

        While cIteKeys.MoveNext

            cStrCurrentKey = cIteKeys.Current.ToString()
            cFrmCurPanel = cHTePanels(cStrCurrentKey)

            cFrmCurPanel.panelClosing()

        End While

    End Sub

    ''' <summary>
    ''' Read when the window handle is created, so a change to the dropshadow option only applies to
    ''' handles made afterwards. The shadow is added only on XP and only when the option is exactly
    ''' "True".
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cCp As CreateParams = MyBase.CreateParams

            If getWindowsPlatform() = platformWindows.platformWindowsXP Then
                If gINIConfig.GetString("advanced", "dropshadow", "False") = "True" Then

                    cCp.ClassStyle = cCp.ClassStyle Or CS_DROPSHADOW

                End If
            End If

            Return cCp
        End Get
    End Property

#End Region

#Region " XP BalloonTip Helper Methods "

    ''' <summary>
    ''' Each tip is added and then looked up again by its button control to set its title, text,
    ''' icon and alignment.
    ''' </summary>
    Private Sub setupXpBalloonTips()

        'Create our balloon tips
        cBTMTips = New xpBalloonTipManager(Me)

        ' Options
        cBTMTips.addBalloonTip(butSettings)
        With cBTMTips.balloonTips.Item(butSettings)
            .title = "Help me!"
            .text = "Click this button to view and change the application settings."
            .titleIcon = TooltipIcon.Info
            .align = BalloonAlignment.RightMiddle
        End With

        ' User Profile Folder
        cBTMTips.addBalloonTip(butUserFolder)
        With cBTMTips.balloonTips.Item(butUserFolder)
            .title = "Help me!"
            .text = "Click this button to open the current users profile folder."
            .titleIcon = TooltipIcon.Info
            .align = BalloonAlignment.RightMiddle
        End With

        ' Next
        cBTMTips.addBalloonTip(butNext)
        With cBTMTips.balloonTips.Item(butNext)
            .title = "Help me!"
            .text = "You may now proceed to the next step by clicking this button!"
            .titleIcon = TooltipIcon.Info
            .align = BalloonAlignment.RightMiddle
        End With

    End Sub

#End Region

#Region " Panel Hashtable and Navigation "

    ''' <summary>
    ''' Every panel is told, not just the visible one; this runs before Back, Next and Cancel act
    ''' and when the tip manager raises parentCalledHide.
    ''' </summary>
    Private Sub notifyPanelsOfCallingHide()

        Dim cIteKeys As IEnumerator = cHTePanels.Keys.GetEnumerator()
        Dim cStrCurrentKey As String

        While cIteKeys.MoveNext

            cStrCurrentKey = cIteKeys.Current.ToString()
            CType(cHTePanels(cStrCurrentKey), IWizardPanel).parentCalledHide()

        End While

    End Sub

    ''' <summary>
    ''' A duplicate step number throws before any handler or table entry is added. Handlers are
    ''' attached before panelSetup, so events a panel raises during setup already reach this form.
    ''' The panel is embedded last and stays hidden until selectPanel shows it.
    ''' </summary>
    Private Sub addPanel(ByVal iKey As String, ByVal iForm As frmWizardPanelV, ByVal iAutoNumber As Boolean)

        If iAutoNumber Then
            iForm.stepNumber = cHTePanelIndexes.Count
        End If

        If Not cHTePanelIndexes.Contains(iForm.stepNumber) Then

            AddHandler iForm.enableButton, AddressOf OnEnableButton
            AddHandler iForm.disableButton, AddressOf OnDisableButton
            AddHandler iForm.log, AddressOf OnLog
            AddHandler iForm.getProperty, AddressOf OnGetProperty
            AddHandler iForm.setProperty, AddressOf onSetProperty

            cHTePanels.Add(iKey, iForm)
            cHTePanelIndexes.Add(iForm.stepNumber, iKey)
            iForm.panelSetup()
            addForm(iForm)

        Else

            Throw New Exception("A panel already exists at index '" + iForm.stepNumber.ToString() + "'.")

        End If

    End Sub
    ''' <summary>
    ''' Same steps as the frmWizardPanelV overload, repeated for the other panel base type, so a
    ''' change to one must be made in both.
    ''' </summary>
    Private Sub addPanel(ByVal iKey As String, ByVal iForm As frmWizardPanelH, ByVal iAutoNumber As Boolean)

        If iAutoNumber Then
            iForm.stepNumber = cHTePanelIndexes.Count
        End If

        If Not cHTePanelIndexes.Contains(iForm.stepNumber) Then

            AddHandler iForm.enableButton, AddressOf OnEnableButton
            AddHandler iForm.disableButton, AddressOf OnDisableButton
            AddHandler iForm.log, AddressOf OnLog
            AddHandler iForm.getProperty, AddressOf OnGetProperty
            AddHandler iForm.setProperty, AddressOf onSetProperty

            cHTePanels.Add(iKey, iForm)
            cHTePanelIndexes.Add(iForm.stepNumber, iKey)
            iForm.panelSetup()
            addForm(iForm)

        Else

            Throw New Exception("A panel already exists at index '" + iForm.stepNumber.ToString() + "'.")

        End If

    End Sub

    ''' <summary>
    ''' A form must have TopLevel set to False before it can be added as a child control; Windows
    ''' Forms throws otherwise.
    ''' </summary>
    Private Sub addForm(ByVal iForm As Form)

        With iForm
            .TopLevel = False
            'the panel to add it to needs to be the wizard panel
            Me.panWizard.Controls.Add(iForm)
            .Location = New Point(0, 0)
        End With

    End Sub

    ''' <summary>
    ''' An unknown step number throws, unlike selectPanel, which ignores an unknown key.
    ''' </summary>
    Private Sub selectPanelByStepNumber(ByVal iStepNumber As Int32)

        If cHTePanelIndexes.Contains(iStepNumber) Then

            Dim cStrKey As String = cHTePanelIndexes.Item(iStepNumber).ToString()

            selectPanel(cStrKey)

        Else

            Throw New Exception("No panel exists at index '" + iStepNumber.ToString() + "'.")

        End If

    End Sub

    ''' <summary>
    ''' The new panel gets panelSelected before Show, so it can prepare its content while still
    ''' hidden. Selecting the already shown panel hides and shows it again.
    ''' </summary>
    Private Sub selectPanel(ByVal iKey As String)

        If cHTePanels.Contains(iKey) Then

            If cFrmSelectedPanel IsNot Nothing Then

                cFrmSelectedPanel.Hide()

            End If

            cFrmSelectedPanel = cHTePanels(iKey)

            CType(cFrmSelectedPanel, IWizardPanel).panelSelected()

            cFrmSelectedPanel.Show()

        End If

    End Sub

    ''' <summary>
    ''' When the last panel's again flag is True the wizard restarts at step 0 instead of closing; a
    ''' panel of neither base type also falls through to the restart.
    ''' </summary>
    Private Sub finish()

        Dim cStrKey As String = cHTePanelIndexes.Item(cIntCurrentStepNumber).ToString()
        Dim cFrmCurPanel As Form = cHTePanels(cStrKey)

        If TypeOf cFrmCurPanel Is frmWizardPanelV Then

            Dim cFrmCurWPV As frmWizardPanelV = cFrmCurPanel
            If Not cFrmCurWPV.again Then
                Me.Close()
            End If

        ElseIf TypeOf cFrmCurPanel Is frmWizardPanelH Then

            Dim cFrmCurWPH As frmWizardPanelH = cFrmCurPanel
            If Not cFrmCurWPH.again Then
                Me.Close()
            End If

        End If

        cIntCurrentStepNumber = 0
        selectPanelByStepNumber(cIntCurrentStepNumber)

    End Sub

    ''' <summary>
    ''' Walks down from the current step and returns the first panel whose comeBackOn is True. For
    ''' example, from step 5, with steps 4 and 3 off and step 2 on, it returns 2. Below step 0 the
    ''' lookup misses and the loop exits, so 0 is returned even when step 0 itself has comeBackOn
    ''' off. In the H branch a False flag simply lets the loop continue, which has the same effect
    ''' as Continue While in the V branch.
    ''' </summary>
    Private Function nextPanelBack() As Int32

        Dim cIntStepNumber As Int32 = cIntCurrentStepNumber

        While True

            cIntStepNumber -= 1

            If cHTePanelIndexes.Contains(cIntStepNumber) Then

                Dim cStrKey As String = cHTePanelIndexes.Item(cIntStepNumber).ToString()
                Dim cFrmCurPanel As Form = cHTePanels(cStrKey)

                If TypeOf cFrmCurPanel Is frmWizardPanelV Then

                    Dim cFrmCurWPV As frmWizardPanelV = cFrmCurPanel
                    If Not cFrmCurWPV.comeBackOn Then

                        Continue While

                    End If

                    Return cIntStepNumber

                ElseIf TypeOf cFrmCurPanel Is frmWizardPanelH Then

                    Dim cFrmCurWPH As frmWizardPanelH = cFrmCurPanel
                    If cFrmCurWPH.comeBackOn Then

                        Return cIntStepNumber

                    End If

                End If

            Else

                Exit While

            End If

        End While

        Return 0

    End Function

    ''' <summary>
    ''' The value goes back through the ByRef argument; a missing panel, a missing key or a panel of
    ''' neither base type throws rather than leaving the value unchanged.
    ''' </summary>
    Private Sub getProperty(ByVal iStepNumber As Int32, ByVal iKey As String, ByRef iValue As Object)

        If cHTePanelIndexes.Contains(iStepNumber) Then

            Dim cStrKey As String = cHTePanelIndexes.Item(iStepNumber).ToString()
            Dim cFrmCurPanel As Form = cHTePanels(cStrKey)

            If TypeOf cFrmCurPanel Is frmWizardPanelV Then

                Dim cFrmCurWPV As frmWizardPanelV = cFrmCurPanel

                If cFrmCurWPV.properties.Contains(iKey) Then

                    Console.WriteLine("property '" & iKey & "'=" & cFrmCurWPV.properties.Item(iKey).ToString())
                    iValue = cFrmCurWPV.properties(iKey)

                Else

                    Throw New Exception("The panel at index '" + iStepNumber.ToString() + "', does not contain a property named '" + iKey + "'.")

                End If

            ElseIf TypeOf cFrmCurPanel Is frmWizardPanelH Then

                Dim cFrmCurWPH As frmWizardPanelH = cFrmCurPanel

                If cFrmCurWPH.properties.Contains(iKey) Then

                    iValue = cFrmCurWPH.properties(iKey)

                Else

                    Throw New Exception("The panel at index '" + iStepNumber.ToString() + "', does not contain a property named '" + iKey + "'.")

                End If

            Else

                Throw New Exception("The panel at index '" + iStepNumber.ToString() + "', does not support the getProperty method.")

            End If

        Else

            Throw New Exception("No panel exists at index '" + iStepNumber.ToString() + "'.")

        End If

    End Sub

    ''' <summary>
    ''' Only replaces a key the panel already holds, so a property must exist before it can be set.
    ''' A panel of neither base type is silently skipped here, whereas getProperty throws in that
    ''' case.
    ''' </summary>
    Private Sub setProperty(ByVal iStepNumber As Int32, ByVal iKey As String, ByVal iValue As Object)

        If cHTePanelIndexes.Contains(iStepNumber) Then

            Dim cStrKey As String = cHTePanelIndexes.Item(iStepNumber).ToString()
            Dim cFrmCurPanel As Form = cHTePanels(cStrKey)

            If TypeOf cFrmCurPanel Is frmWizardPanelV Then

                Dim cFrmCurWPV As frmWizardPanelV = cFrmCurPanel

                If cFrmCurWPV.properties.Contains(iKey) Then

                    cFrmCurWPV.properties(iKey) = iValue

                Else

                    Throw New Exception("The panel at index '" + iStepNumber.ToString() + "', does not contain a property named '" + iKey + "'.")

                End If

            ElseIf TypeOf cFrmCurPanel Is frmWizardPanelH Then

                Dim cFrmCurWPH As frmWizardPanelH = cFrmCurPanel

                If cFrmCurWPH.properties.Contains(iKey) Then

                    cFrmCurWPH.properties(iKey) = iValue

                Else

                    Throw New Exception("The panel at index '" + iStepNumber.ToString() + "', does not contain a property named '" + iKey + "'.")

                End If

            End If

        Else

            Throw New Exception("No panel exists at index '" + iStepNumber.ToString() + "'.")

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Other tips are hidden first so only the Next tip is visible.
    ''' </summary>
    Public Sub showNextButtonBalloon()

        cBTMTips.hideAllTips()
        cBTMTips.balloonTips.Item(butNext).Show()

    End Sub

    ''' <summary>
    ''' With iCount 8, ticks 1 to 7 alternate red and normal and tick 8 restores the normal colours,
    ''' about two seconds in all.
    ''' </summary>
    Public Sub startFlashNextButton(ByVal iCount As Int32)

        cIntCurNoofFlashesLeft = iCount
        cTimNextFlash.Start()

    End Sub

    ''' <summary>
    ''' Also called on every Next click, so a running flash never outlives the step it was meant
    ''' for.
    ''' </summary>
    Public Sub stopFlashNextButton()

        Me.butNext.BackColor = SystemColors.Control
        Me.butNext.ForeColor = SystemColors.ControlText
        cTimNextFlash.Stop()

    End Sub

    ''' <summary>
    ''' The "uriselect" panel is cast to frmWizardPanelH, so it must stay that type. The current
    ''' step is set before selecting, so Back and Next continue from this panel.
    ''' </summary>
    Public Sub startWithURI(ByVal iURI As Uri)

        Dim cFrmWpH As frmWizardPanelH = cHTePanels.Item("uriselect")
        cFrmWpH.replaceProperty("uri", iURI)

        cIntCurrentStepNumber = cFrmWpH.stepNumber
        selectPanelByStepNumber(cIntCurrentStepNumber)

    End Sub

#Region " Tray Icon Events "

    ''' <summary>
    ''' Reverses frmMain_Resize: show the form, drop the tray icon and restore the window state.
    ''' </summary>
    Private Sub ctxTrayIconShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxTrayIconShow.Click

        Me.Show()
        ninTrayIcon.Visible = False
        WindowState = FormWindowState.Normal

    End Sub

    Private Sub ctxTrayIconClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxTrayIconClose.Click

        Me.Close()

    End Sub

#End Region

#Region " IWizardPanel Event Handlers "

    ''' <summary>
    ''' stepButton is tested bit by bit, so one call can enable several buttons; back Or next
    ''' enables both and leaves cancel as it was.
    ''' </summary>
    Private Sub OnEnableButton(ByVal oSender As Form, ByVal oButton As IWizardPanel.stepButton)

        If (oButton And IWizardPanel.stepButton.back) Then

            butBack.Enabled = True

        End If

        If (oButton And IWizardPanel.stepButton.next) Then

            butNext.Enabled = True

        End If

        If (oButton And IWizardPanel.stepButton.cancel) Then

            butCancel.Enabled = True

        End If

    End Sub
    ''' <summary>
    ''' Mirror of OnEnableButton; only the buttons whose bits are set change.
    ''' </summary>
    Private Sub OnDisableButton(ByVal oSender As Form, ByVal oButton As IWizardPanel.stepButton)

        If (oButton And IWizardPanel.stepButton.back) Then

            butBack.Enabled = False

        End If

        If (oButton And IWizardPanel.stepButton.next) Then

            butNext.Enabled = False

        End If

        If (oButton And IWizardPanel.stepButton.cancel) Then

            butCancel.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Panel log messages go only to the console, prefixed with the sending form's name.
    ''' </summary>
    Private Sub OnLog(ByVal oSender As Form, ByVal oMessage As logMessage)

        Console.WriteLine(oSender.Name & "::" & oMessage.type & "-" & oMessage.text)

    End Sub

    ''' <summary>
    ''' The ByRef value travels back through the event to the panel that raised it, letting one
    ''' panel read another panel's property by step number.
    ''' </summary>
    Private Sub OnGetProperty(ByVal oSender As Form, ByVal oStepNumber As Integer, ByVal oKey As String, ByRef oValue As Object)

        getProperty(oStepNumber, oKey, oValue)

    End Sub

    Private Sub onSetProperty(ByVal oSender As Form, ByVal oStepNumber As Integer, ByVal oKey As String, ByVal oValue As Object)

        setProperty(oStepNumber, oKey, oValue)

    End Sub
#End Region

#Region " Wizard Navigation Buttons - Back/Next/Cancel "

    ''' <summary>
    ''' The Next text is recomputed after the move, so it reads "Finish" only on the last step; with
    ''' 9 panels that is step 8.
    ''' </summary>
    Private Sub butBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBack.Click

        gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

        notifyPanelsOfCallingHide()

        If cIntCurrentStepNumber > 0 Then

            cIntCurrentStepNumber = nextPanelBack()
            selectPanelByStepNumber(cIntCurrentStepNumber)

        End If

        butNext.Text = IIf(cIntCurrentStepNumber = cHTePanels.Count - 1, "Finish", "Next").ToString()

    End Sub

    ''' <summary>
    ''' nextClicked runs on the current panel before the move, so it can store properties that later
    ''' panels read. On the last step finish runs instead of advancing.
    ''' </summary>
    Private Sub butNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click

        gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

        notifyPanelsOfCallingHide()
        stopFlashNextButton()

        ' The step maps to a key and the key to a panel, so the current step must be a registered
        ' one.
        Dim cFrmCurPanel As IWizardPanel = cHTePanels(cHTePanelIndexes(cIntCurrentStepNumber))
        cFrmCurPanel.nextClicked()

        If cIntCurrentStepNumber < cHTePanels.Count - 1 Then

            cIntCurrentStepNumber += 1
            selectPanelByStepNumber(cIntCurrentStepNumber)

        Else

            finish()

        End If

        butNext.Text = IIf(cIntCurrentStepNumber = cHTePanels.Count - 1, "Finish", "Next").ToString()

    End Sub

    ''' <summary>
    ''' Closing then raises frmMain_Closing, which gives every panel panelClosing.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click

        gWPrPlayer.fromBuffer(getBufferFromResource("obleTec.WTR.Windows XP Menu Command.wav"))

        notifyPanelsOfCallingHide()
        Me.Close()

    End Sub

#End Region

#Region " CTimNextFlash_Elapsed "

    ''' <summary>
    ''' For example, with 3 ticks left, the next tick toggles and leaves 2, so the button changes
    ''' colour; the tick that leaves 0 restores the colours and stops the timer.
    ''' </summary>
    Private Sub cTimNextFlash_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles cTimNextFlash.Elapsed

        ' Static, so it keeps its value between flashes; after an odd count the next flash starts
        ' on normal colours rather than red.
        Static cBlnFlashOn As Boolean

        cBlnFlashOn = Not cBlnFlashOn
        cIntCurNoofFlashesLeft -= 1

        If cIntCurNoofFlashesLeft > 0 Then

            If cBlnFlashOn Then

                Me.butNext.BackColor = Color.Red
                Me.butNext.ForeColor = Color.White

            Else

                Me.butNext.BackColor = SystemColors.Control
                Me.butNext.ForeColor = SystemColors.ControlText

            End If

        Else

            stopFlashNextButton()

        End If

    End Sub


#End Region

#Region " XP BalloonTip Manager parentCalledHide Event Handler "

    ''' <summary>
    ''' Forwards the tip manager's event so panels get the same hide notice as on navigation.
    ''' </summary>
    Private Sub cBTMTips_parentCalledHide() Handles cBTMTips.parentCalledHide

        notifyPanelsOfCallingHide()

    End Sub

#End Region

#Region " frmSettings Help Events "

    ''' <summary>
    ''' Settings are applied only on OK; the dialog is disposed after either result because
    ''' ShowDialog does not dispose the form it shows.
    ''' </summary>
    Private Sub butSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSettings.Click

        Dim settings As New frmSettings()
        With settings

            .HelpButton = gBlnHelpSystem

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                settings.applyAndSaveSettings()

            End If

        End With
        settings.Dispose()

    End Sub

    ''' <summary>
    ''' The shell opens the profile folder path in its default handler.
    ''' </summary>
    Private Sub butUserFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUserFolder.Click

        Process.Start(userPersonalPath())

    End Sub

    ''' <summary>
    ''' A help request on the button shows its balloon, hiding any other tip first.
    ''' </summary>
    Private Sub butSettings_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles butSettings.HelpRequested

        cBTMTips.hideAllTips()
        cBTMTips.balloonTips.Item(butSettings).Show()

    End Sub

    ''' <summary>
    ''' Same as the settings button, for the profile folder button's balloon.
    ''' </summary>
    Private Sub butUserFolder_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles butUserFolder.HelpRequested

        cBTMTips.hideAllTips()
        cBTMTips.balloonTips.Item(butUserFolder).Show()

    End Sub

#End Region

End Class
