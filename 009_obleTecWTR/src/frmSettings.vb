''' <summary>
''' Settings dialog. Nothing is applied when it closes; the caller must call applyAndSaveSettings
''' for the checkbox to take effect.
''' </summary>
Public Class frmSettings

    Private WithEvents cBTMTips As xpBalloonTipManager

    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Setup the balloon tips
        setupXpBalloonTips()

        'Make the controls on the form transparent
        makeControlsTransparent()

        'Reflect the settings
        reflectSettings()

    End Sub

    ''' <summary>
    ''' Static builds the backdrop once, at the tab's size on first paint. A later tab resize would
    ''' not rebuild it, which holds while the form stays FixedSingle.
    ''' </summary>
    Private Sub tabAdvanced_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles tabAdvanced.Paint

        'Create the backdrop the first time the tab is painted
        Static lBackdrop As Bitmap = getBackdrop(tabAdvanced.Width, tabAdvanced.Height, tabAdvanced.BackColor)

        'Draw the background image onto the tab     
        e.Graphics.DrawImageUnscaled(lBackdrop, 0, 0)

    End Sub

    Private Sub reflectSettings()

        ' The checkbox shows the current integration state, not a stored preference, so it is
        ' right even if integration changed outside this dialog.
        cbxIEIntegrate.Checked = isIntegratedWithIE()

    End Sub

    Private Sub setupXpBalloonTips()

        Me.cBTMTips = New xpBalloonTipManager(Me)

        'Add a balloon tip for each control
        Me.cBTMTips.addBalloonTip(Me.cbxIEIntegrate)

        'Now setup the balloon tips
        With Me.cBTMTips.balloonTips(Me.cbxIEIntegrate)
            .title = "Help me!"
            .text = "If you would like WebMirror to integrate with Internet Explorer, check this box.  Once integrated you will be able to send the currently opened web page of the browser to WebMirror."
            .titleIcon = xpBalloonTip.TooltipIcon.Info
            .align = xpBalloonTip.BalloonAlignment.BottomMiddle
        End With

    End Sub

    Private Function getBackdrop(ByVal iWidth As Integer, ByVal iHeight As Integer, _
                                 ByVal iBackColour As Color) As Bitmap

        'Need to create an image at the largest size we wish to display (although we can never be sure)
        Dim lTargetBitmap As New Bitmap(iWidth, iHeight)
        ' Centring example: on a 288x222 tab a 32x32 image lands at 128,95. CInt rounds halves to
        ' even, so 94.5 becomes 94.
        Dim lSpanner As Image = getImageFromResource("obleTec.WTR.spanner.png")
        Dim lTargetGraphics As Graphics = Graphics.FromImage(lTargetBitmap)

        lTargetGraphics.Clear(iBackColour)

        'Draw the spanner to the target
        lTargetGraphics.DrawImage(lSpanner, _
                                  New Rectangle(CInt(lTargetBitmap.Width / 2 - lSpanner.Width / 2), _
                                                CInt(lTargetBitmap.Height / 2 - lSpanner.Height / 2), _
                                                lSpanner.Width, lSpanner.Height), _
                                  0, 0, lSpanner.Width, lSpanner.Height, GraphicsUnit.Pixel)

        lTargetGraphics.Dispose()

        Return lTargetBitmap

    End Function

    ''' <summary>
    ''' Only direct children of the tab are changed. Controls inside nested containers keep their
    ''' colours.
    ''' </summary>
    Private Sub makeControlsTransparent()

        makeControlsInCollectionTransparent(Me.tabAdvanced.Controls)

    End Sub

    Private Sub makeControlsInCollectionTransparent(ByVal iControls As Control.ControlCollection)

        'Loop through the collection
        Dim lControl As Control

        'Make any checkboxes, radiobuttons and labels transparent
        For Each lControl In iControls
            ' Transparent backgrounds let the painted backdrop show behind these controls. Other
            ' control types are left as they are.
            If TypeOf lControl Is Label Then
                DirectCast(lControl, Label).BackColor = Color.Transparent
            ElseIf TypeOf lControl Is CheckBox Then
                DirectCast(lControl, CheckBox).BackColor = Color.Transparent
            ElseIf TypeOf lControl Is RadioButton Then
                DirectCast(lControl, RadioButton).BackColor = Color.Transparent
            End If
        Next lControl

    End Sub

#Region " Public Methods "

    ''' <summary>
    ''' Integration is added or removed only when the checkbox differs from the current state, so
    ''' applying an unchanged dialog does nothing.
    ''' </summary>
    Public Sub applyAndSaveSettings()

        If cbxIEIntegrate.Checked Then
            If Not isIntegratedWithIE() Then
                integrateWithIE()
            End If
        ElseIf isIntegratedWithIE() Then
            removeIntegrateWithIE()
        End If

    End Sub

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' This fires for the form's help button, as HelpButton is set, and for F1.
    ''' </summary>
    Private Sub cbxIEIntegrate_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cbxIEIntegrate.HelpRequested

        'Hide any open tips and show this one
        Me.cBTMTips.hideAllTips()
        ' The other tips are hidden first so only one balloon is ever open.
        Me.cBTMTips.balloonTips(Me.cbxIEIntegrate).Show()

    End Sub

#End Region

End Class
