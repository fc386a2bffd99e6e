' A base wizard step form that implements IWizardPanel. It turns the host's lifecycle calls
' (selected, setup, next clicked, hide, closing) into protected events that derived step forms
' handle. Public raiseEvent_ helpers let other code fire the interface events. Each step keeps its
' own values in a Hashtable, and values from other steps are fetched by raising getProperty with a
' ByRef slot that a handler fills in. The step panel paints a backdrop: the logo centred on the
' panel colour, built on first paint and reused afterwards.
Imports System.ComponentModel
Imports System.Collections
Imports System.Windows.Forms

Partial Public Class frmWizardPanelH
    Implements IWizardPanel

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Events "

    Public Event enableButton(ByVal iSender As Form, ByVal iButton As IWizardPanel.stepButton) Implements IWizardPanel.enableButton
    Public Event disableButton(ByVal iSender As Form, ByVal iButton As IWizardPanel.stepButton) Implements IWizardPanel.disableButton
    Public Event log(ByVal iSender As Form, ByVal iMessage As logMessage) Implements IWizardPanel.log
    ''' <summary>
    ''' iValue is ByRef so a handler can write its answer straight into the caller's variable;
    ''' doGetProperty depends on this.
    ''' </summary>
    Public Event getProperty(ByVal iSender As Form, ByVal iStepNumber As Int32, ByVal iKey As String, _
                             ByRef iValue As Object) Implements IWizardPanel.getProperty
    Public Event setProperty(ByVal iSender As Form, ByVal iStepNumber As Int32, ByVal iKey As String, _
                             ByVal iValue As Object) Implements IWizardPanel.setProperty
    ''' <summary>
    ''' Derived forms handle these protected events; each one is raised only from the matching
    ''' IWizardPanel method further down.
    ''' </summary>
    Protected Event OnPanelSelected()
    Protected Event OnPanelSetup()
    Protected Event OnNextClicked()
    Protected Event OnParentCalledHide()
    Protected Event OnPanelClosing()

#End Region

#Region "Interface"

    'public interface to define the step number and sub title
    <System.ComponentModel.Category("Appearance")> _
    Public Property stepNumber() As Int32
        Get
            Return pIntStepNumber
        End Get
        Set(ByVal Value As Int32)
            ' The field and lblStepNumber are updated together, so the label shows whatever value
            ' was last set here; for example, setting 3 displays "3".
            pIntStepNumber = Value
            lblStepNumber.Text = pIntStepNumber.ToString
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property subTitle() As String
        Get
            Return lblSubTitle.Text
        End Get
        Set(ByVal Value As String)
            lblSubTitle.Text = Value
        End Set
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property properties() As Hashtable Implements IWizardPanel.properties
        Get
            ' Returns the panel's own Hashtable instance, so changes made by callers show up in
            ' replaceProperty and outputProperties.
            Return cHTeProperties
        End Get
        Set(ByVal Value As Hashtable)
            cHTeProperties = Value
        End Set
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property comeBackOn() As Boolean
        Get
            Return cBlnComeBackOn
        End Get
        Set(ByVal Value As Boolean)
            cBlnComeBackOn = Value
        End Set
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property again() As Boolean
        Get
            Return cBlnAgain
        End Get
        Set(ByVal Value As Boolean)
            cBlnAgain = Value
        End Set
    End Property

#End Region

#Region "Implementation"

    Private Function getBackdrop(ByVal iWidth As Integer, _
                                 ByVal iHeight As Integer, _
                                 ByVal iBackColour As Color) As Bitmap
        ' The bitmap is the size of the target area, and the logo is drawn at its natural size in
        ' the middle.
        Dim vOutputImage As New Bitmap(iWidth, iHeight)
        Dim vWtrLogo As Image = IOUtility.getImageFromResource("obleTec.WTR.wtr.png")

        With Graphics.FromImage(vOutputImage)
            .Clear(iBackColour)
            ' The top-left corner is half the spare space on each axis: for a 400x300 panel and a
            ' 100x50 logo, the logo is drawn at (150,125).
            .DrawImage(vWtrLogo, New Rectangle(CInt((vOutputImage.Width / 2) - (vWtrLogo.Width / 2)), _
                                               CInt((vOutputImage.Height / 2) - (vWtrLogo.Height / 2)), _
                                               vWtrLogo.Width, _
                                               vWtrLogo.Height), _
                       0, 0, vWtrLogo.Width, vWtrLogo.Height, GraphicsUnit.Pixel)
            ' This disposes only the Graphics object; the bitmap it drew on is still returned to
            ' the caller.
            .Dispose()
        End With
        Return vOutputImage
    End Function

    ' this function loops round controls on the panStep and makes any Labels,
    '  CheckBox'es and RadioButton'ss transparent
    ' This makes the background image appear to be part of everything
    ' you need to call this with a statement like
    '  makeControlsTransparent()
    ' in each of your derived form's InitializeComponents()
    Protected Sub makeControlsTransparent()
        Dim oFormControl As Control

        ' Only direct children of panStep are visited, so controls nested inside another container
        ' keep their own BackColor.
        For Each oFormControl In panStep.Controls
            If TypeOf oFormControl Is Label Then
                CType(oFormControl, Label).BackColor = Color.Transparent
            ElseIf TypeOf oFormControl Is CheckBox Then
                CType(oFormControl, CheckBox).BackColor = Color.Transparent
            ElseIf TypeOf oFormControl Is RadioButton Then
                CType(oFormControl, RadioButton).BackColor = Color.Transparent
            End If
        Next

    End Sub

    'function to write out the properties values to the console
    Public Sub outputProperties()
        Dim vObjKeyCollection As System.Collections.ICollection = properties.Keys
        Dim vStrThisKey As String
        Dim vObjThisKeyEn As System.Collections.IEnumerator = vObjKeyCollection.GetEnumerator()

        ' Keys come out in the Hashtable's hash order, not in the order they were added; a Nothing
        ' value would fail at ToString.
        While vObjThisKeyEn.MoveNext()
            vStrThisKey = vObjThisKeyEn.Current.ToString()
            Console.WriteLine(vStrThisKey & " = " & properties(vStrThisKey).ToString())
        End While

    End Sub

    Public Function doGetProperty(ByVal iStepNumber As Int32, ByVal iKey As String) As Object
        ' Starts as Nothing, so if no handler is attached or none assigns a value, the caller gets
        ' Nothing back.
        Dim vObjRet As Object = Nothing

        RaiseEvent getProperty(Me, iStepNumber, iKey, vObjRet)
        Return vObjRet
    End Function

    Public Sub replaceProperty(ByVal iKey As String, ByVal iValue As Object)

        ' has this already been set?
        If (properties.Contains(iKey)) Then
            ' Hashtable.Add throws on an existing key, so an old entry is removed first; the end
            ' result is that the new value replaces it.
            properties.Remove(iKey)
        End If
        properties.Add(iKey, iValue)

    End Sub

    ''' <summary>
    ''' Visual Basic lets only the declaring class raise its events, so these helpers let other code
    ''' fire them with any sender.
    ''' </summary>
    Public Sub raiseEvent_enableButton(ByVal iSender As System.Windows.Forms.Form, ByVal iButton As IWizardPanel.stepButton)

        RaiseEvent enableButton(iSender, iButton)

    End Sub

    Public Sub raiseEvent_disableButton(ByVal iSender As System.Windows.Forms.Form, ByVal iButton As IWizardPanel.stepButton)

        RaiseEvent disableButton(iSender, iButton)

    End Sub

    Public Sub raiseEvent_log(ByVal iSender As System.Windows.Forms.Form, ByVal iMessage As logMessage)

        RaiseEvent log(iSender, iMessage)

    End Sub

    Public Sub raiseEvent_getProperty(ByVal iSender As System.Windows.Forms.Form, ByVal iStepNumber As Int32, ByVal iKey As String, ByRef iValue As Object)

        RaiseEvent getProperty(iSender, iStepNumber, iKey, iValue)

    End Sub

    Public Sub raiseEvent_setProperty(ByVal iSender As System.Windows.Forms.Form, ByVal iStepNumber As Int32, ByVal iKey As String, ByVal iValue As Object)

        RaiseEvent setProperty(iSender, iStepNumber, iKey, iValue)

    End Sub

    ''' <summary>
    ''' Each lifecycle call from the host simply forwards to its protected event, so a derived form
    ''' with no handler does nothing here.
    ''' </summary>
    Public Sub panelSelected() Implements IWizardPanel.panelSelected

        RaiseEvent OnPanelSelected()

    End Sub

    Public Sub panelSetup() Implements IWizardPanel.panelSetup

        RaiseEvent OnPanelSetup()

    End Sub

    Public Sub nextClicked() Implements IWizardPanel.nextClicked

        RaiseEvent OnNextClicked()

    End Sub

    Public Sub parentCalledHide() Implements IWizardPanel.parentCalledHide

        RaiseEvent OnParentCalledHide()
    End Sub

    Public Sub panelClosing() Implements IWizardPanel.panelClosing

        RaiseEvent OnPanelClosing()
    End Sub

    Private Sub panStep_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panStep.Paint
        ' A Static local persists across calls on this instance, so the backdrop is built once,
        ' using the panel's size and colour at first paint; later resizes or colour changes don't
        ' rebuild it.
        Static vOutputImage As Bitmap = getBackdrop(Me.panStep.Width, Me.panStep.Height, Me.panStep.BackColor)

        e.Graphics.DrawImageUnscaled(vOutputImage, 0, 0)
    End Sub
#End Region

#Region "Variables"

    Private pIntStepNumber As Int32 = 0
    ''' <summary>
    ''' Each panel gets its own empty table, so steps don't share values unless they go through the
    ''' getProperty/setProperty events.
    ''' </summary>
    Private cHTeProperties As New Hashtable
    ''' <summary>
    ''' By default comeBackOn is True and again is False; the step number stays 0 until it is set.
    ''' </summary>
    Private cBlnComeBackOn As Boolean = True
    Private cBlnAgain As Boolean = False

#End Region

End Class
