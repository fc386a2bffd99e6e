<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfirmation
    Inherits obleTec.WTR.frmWizardPanelH

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtChoices As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfirmation))
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtChoices = New System.Windows.Forms.TextBox()
        Me.cbxConfirm = New System.Windows.Forms.CheckBox()
        Me.panStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.cbxConfirm)
        Me.panStep.Controls.Add(Me.txtChoices)
        Me.panStep.Controls.Add(Me.lblDescription)
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(8, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(392, 76)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'txtChoices
        '
        Me.txtChoices.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtChoices.Location = New System.Drawing.Point(8, 84)
        Me.txtChoices.Multiline = True
        Me.txtChoices.Name = "txtChoices"
        Me.txtChoices.ReadOnly = True
        Me.txtChoices.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtChoices.Size = New System.Drawing.Size(392, 136)
        Me.txtChoices.TabIndex = 8
        '
        'cbxConfirm
        '
        Me.cbxConfirm.Location = New System.Drawing.Point(11, 226)
        Me.cbxConfirm.Name = "cbxConfirm"
        Me.cbxConfirm.Size = New System.Drawing.Size(388, 27)
        Me.cbxConfirm.TabIndex = 9
        Me.cbxConfirm.Text = "I accept the above choices, please let me proceed!"
        '
        'frmConfirmation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.Name = "frmConfirmation"
        Me.stepNumber = 6
        Me.subTitle = "Confirm your choices"
        Me.panStep.ResumeLayout(False)
        Me.panStep.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbxConfirm As System.Windows.Forms.CheckBox
End Class
