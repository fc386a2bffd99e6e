Option Explicit On
Option Strict On

''' <summary>
''' This contains methods to show a visual panel in a Wizard.
''' It requires a button and all the other stuff that goes on the wizard to be drawn.
''' </summary>
''' <remarks>
''' History:
''' - 04.05.05: add 'backdrop' bitmap
''' 
''' </remarks>
Public Class frmWizardPanelV
    Implements IWizardPanel

    ''' <summary>
    ''' The hosting wizard handles these to change its buttons, write log entries and read or store
    ''' per-step properties.
    ''' </summary>
    Public Event enableButton(ByVal oSender As System.Windows.Forms.Form, ByVal oButton As obleTec.WTR.IWizardPanel.stepButton) Implements obleTec.WTR.IWizardPanel.enableButton
    Public Event disableButton(ByVal oSender As System.Windows.Forms.Form, ByVal oButton As obleTec.WTR.IWizardPanel.stepButton) Implements obleTec.WTR.IWizardPanel.disableButton
    Public Event log(ByVal oSender As System.Windows.Forms.Form, ByVal oMessage As logMessage) Implements IWizardPanel.log
    Public Event getProperty(ByVal oSender As System.Windows.Forms.Form, ByVal oIndex As Integer, ByVal oKey As String, ByRef oValue As Object) Implements obleTec.WTR.IWizardPanel.getProperty
    Public Event setProperty(ByVal oSender As System.Windows.Forms.Form, ByVal oIndex As Integer, ByVal oKey As String, ByVal oValue As Object) Implements obleTec.WTR.IWizardPanel.setProperty

    'Forces events to the parent form
    Protected Event OnPanelSelected()
    ''' <summary>
    ''' These protected events forward the host's interface calls to derived panels, which handle
    ''' them through MyBase.
    ''' </summary>
    Protected Event OnPanelSetup()
    Protected Event OnNextClicked()
    Protected Event OnParentCalledHide()
    Protected Event OnPanelClosing()

    Private pIntStepNumber As Integer = 0
    Private cHTeProperties As Hashtable = New Hashtable
    ''' <summary>
    ''' Panels allow returning with Previous unless a panel switches this off.
    ''' </summary>
    Private cBlnComeBackOn As Boolean = True
    ''' <summary>
    ''' This starts False and is only changed through the again property.
    ''' </summary>
    Private cBlnAgain As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This is the number of the step in the wizzard, for example: 0 = welcome panel, 1 = licence, etc.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Appearance")> Property stepNumber() As Integer
        Get
            Return pIntStepNumber
        End Get
        Set(ByVal Value As Integer)
            pIntStepNumber = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> Property title() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal Value As String)
            lblTitle.Text = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> Property subTitle() As String
        Get
            Return lblSubTitle.Text
        End Get
        Set(ByVal Value As String)
            lblSubTitle.Text = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> Property description() As String
        Get
            Return lblDescription.Text
        End Get
        Set(ByVal Value As String)
            lblDescription.Text = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> Property descriptionHeight() As Integer
        Get
            Return lblDescription.Height
        End Get
        Set(ByVal Value As Integer)
            ' The designer places the description at top 80 with height 192, ending at 272 in the
            ' 312-high panel. Larger values run past the panel's bottom edge.
            lblDescription.Height = Value
        End Set
    End Property

    ''' <summary>
    ''' The collection of properties held by this panel
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Behavior")> Property properties() As Hashtable Implements obleTec.WTR.IWizardPanel.properties
        Get
            ' This hands out the panel's own Hashtable, not a copy, so callers' changes alter this
            ' panel's properties.
            properties = cHTeProperties
        End Get
        Set(ByVal Value As Hashtable)
            ' Assigning Nothing here makes replaceProperty throw on its next call.
            cHTeProperties = Value
        End Set
    End Property

    ''' <summary>
    ''' Enable/disable users from being able to use 'Previous' to come back to this panel
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Behavior")> Property comeBackOn() As Boolean
        Get
            comeBackOn = cBlnComeBackOn
        End Get
        Set(ByVal Value As Boolean)
            cBlnComeBackOn = Value
        End Set
    End Property

    ''' <summary>
    ''' 'Again' shows that the step has been visited once before.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Behavior")> Property again() As Boolean
        Get
            again = cBlnAgain
        End Get
        Set(ByVal Value As Boolean)
            cBlnAgain = Value
        End Set
    End Property

#Region " FUNCTIONS "

    ''' <summary>
    ''' The Paint handler keeps the first bitmap this returns in a Static local, so it is built at
    ''' the panel's size and colour at first paint. Later resizes or colour changes are not
    ''' reflected.
    ''' </summary>
    Private Function getBackdrop(ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iBackColour As Color) As Bitmap
        'Work out the coordinates at which to draw the logo
        Dim oObleTecLogo As Image = IOUtility.getImageFromResource("obleTec.WTR.obletec.png")
        Dim oBackdropBitmap As New Bitmap(iWidth, iHeight)
        Dim oGraFIX As Graphics = Graphics.FromImage(oBackdropBitmap)
        ' Clearing with the panel's back colour makes the area around the logo match the panel
        ' instead of the bitmap's initial transparent pixels.
        oGraFIX.Clear(iBackColour)
        ' The logo is placed flush with the bottom-right corner: x = bitmap width minus logo
        ' width. For the 248 x 312 step panel and a 60-pixel-wide logo, x = 188. A logo larger
        ' than the bitmap gets a negative offset and is clipped.
        oGraFIX.DrawImage(oObleTecLogo, New Rectangle(oBackdropBitmap.Width - oObleTecLogo.Width, oBackdropBitmap.Height - oObleTecLogo.Height, oObleTecLogo.Width, oObleTecLogo.Height), 0, 0, oObleTecLogo.Width, oObleTecLogo.Height, GraphicsUnit.Pixel)
        oGraFIX.Dispose()
        Return oBackdropBitmap
    End Function

    ''' <summary>
    ''' Go through each of the controls, if they can fit in with the back color then override the form color, like labels.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub makeControlsTransparent()
        Dim oControl As System.Windows.Forms.Control
        ' Only direct children of panStep are changed. Controls nested inside containers keep
        ' their own back colour and will hide the backdrop.
        For Each oControl In panStep.Controls
            If TypeOf oControl Is System.Windows.Forms.Label Then
                ' Transparent lets the backdrop painted on panStep show through behind the text.
                CType(oControl, System.Windows.Forms.Label).BackColor = Color.Transparent
            ElseIf TypeOf oControl Is System.Windows.Forms.CheckBox Then
                CType(oControl, System.Windows.Forms.CheckBox).BackColor = Color.Transparent
            ElseIf TypeOf oControl Is System.Windows.Forms.RadioButton Then
                CType(oControl, System.Windows.Forms.RadioButton).BackColor = Color.Transparent
            End If
        Next
    End Sub

    ''' <summary>
    ''' This is a comfort function.
    ''' It fires the getproperty event which should be bound in the controller.
    ''' </summary>
    ''' <param name="iStepNumber"></param>
    ''' <param name="iKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function doGetProperty(ByVal iStepNumber As Integer, ByVal iKey As String) As Object
        Dim iValue As Object = Nothing
        ' The value comes back through the ByRef argument. If no handler is attached, or none
        ' assigns it, the result is Nothing.
        RaiseEvent getProperty(Me, iStepNumber, iKey, iValue)
        Return iValue
    End Function

    Sub replaceProperty(ByVal iKey As String, ByVal iValue As Object)
        ' A key already present is replaced, an unknown key is added. A Nothing key makes
        ' Hashtable.Contains throw.
        If properties.Contains(iKey) Then
            properties.Remove(iKey)
        End If
        properties.Add(iKey, iValue)
    End Sub

#End Region ' FUNCTIONS

#Region " IWIZARDPANEL "

    ''' <summary>
    ''' VB only allows RaiseEvent inside the declaring class, so these wrappers let derived panels
    ''' and other code raise the host-facing events.
    ''' </summary>
    Public Sub raiseEvent_enableButton(ByVal oSender As System.Windows.Forms.Form, ByVal oButton As obleTec.WTR.IWizardPanel.stepButton)
        RaiseEvent enableButton(oSender, oButton)
    End Sub

    Public Sub raiseEvent_disableButton(ByVal oSender As System.Windows.Forms.Form, ByVal oButton As obleTec.WTR.IWizardPanel.stepButton)
        RaiseEvent disableButton(oSender, oButton)
    End Sub

    Public Sub raiseEvent_log(ByVal oSender As System.Windows.Forms.Form, ByVal oMessage As logMessage)
        RaiseEvent log(oSender, oMessage)
    End Sub

    Public Sub raiseEvent_getProperty(ByVal oSender As System.Windows.Forms.Form, ByVal oIndex As Integer, ByVal oKey As String, ByRef oValue As Object)
        RaiseEvent getProperty(oSender, oIndex, oKey, oValue)
    End Sub

    Public Sub raiseEvent_setProperty(ByVal oSender As System.Windows.Forms.Form, ByVal oIndex As Integer, ByVal oKey As String, ByVal oValue As Object)
        RaiseEvent setProperty(oSender, oIndex, oKey, oValue)
    End Sub

    ''' <summary>
    ''' Panel has been made to show (each time)
    ''' </summary>
    ''' <remarks></remarks>
    Sub panelSelected() Implements obleTec.WTR.IWizardPanel.panelSelected
        RaiseEvent OnPanelSelected()
    End Sub

    ''' <summary>
    ''' The very first time this panel has been set to show
    ''' </summary>
    ''' <remarks></remarks>
    Sub panelSetup() Implements obleTec.WTR.IWizardPanel.panelSetup
        RaiseEvent OnPanelSetup()
    End Sub

    ''' <summary>
    ''' The next button has been clicked - adjust anything here relating to the state of things
    ''' </summary>
    ''' <remarks></remarks>
    Sub nextClicked() Implements obleTec.WTR.IWizardPanel.nextClicked
        RaiseEvent OnNextClicked()
    End Sub

#End Region ' IWIZARDPANEL

    Sub parentCalledHide() Implements obleTec.WTR.IWizardPanel.parentCalledHide
        RaiseEvent OnParentCalledHide()
    End Sub

    Sub panelClosing() Implements obleTec.WTR.IWizardPanel.panelClosing
        RaiseEvent OnPanelClosing()
    End Sub

#Region " PAINT "

    ''' <summary>
    ''' If cached backdrop image has not been set, set it.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub panStep_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panStep.Paint
        'Only build the backdrop the first time, then keep it cached
        Static backdrop As Bitmap = Me.getBackdrop(Me.panStep.Width, Me.panStep.Height, Me.panStep.BackColor)
        'Then paint the cached backdrop
        e.Graphics.DrawImageUnscaled(backdrop, 0, 0)

    End Sub

#End Region ' PAINT

    Private Sub lblDescription_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDescription.Click

    End Sub
End Class
