Partial Public Class frmWizardPanelH
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblStepNumber As System.Windows.Forms.Label
    Friend WithEvents lblSubTitle As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Protected WithEvents panStep As System.Windows.Forms.Panel
    Friend WithEvents panBanner As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizardPanelH))
        Me.panStep = New System.Windows.Forms.Panel
        Me.panBanner = New System.Windows.Forms.Panel
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lblSubTitle = New System.Windows.Forms.Label
        Me.lblStepNumber = New System.Windows.Forms.Label
        Me.panBanner.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Location = New System.Drawing.Point(0, 56)
        Me.panStep.Name = "panStep"
        Me.panStep.Size = New System.Drawing.Size(408, 256)
        Me.panStep.TabIndex = 0
        '
        'panBanner
        '
        Me.panBanner.BackColor = System.Drawing.Color.White
        Me.panBanner.Controls.Add(Me.picIcon)
        Me.panBanner.Controls.Add(Me.lblSubTitle)
        Me.panBanner.Controls.Add(Me.lblStepNumber)
        Me.panBanner.Location = New System.Drawing.Point(0, 0)
        Me.panBanner.Name = "panBanner"
        Me.panBanner.Size = New System.Drawing.Size(408, 56)
        Me.panBanner.TabIndex = 1
        '
        'picIcon
        '
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(340, 6)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(56, 47)
        Me.picIcon.TabIndex = 3
        Me.picIcon.TabStop = False
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(64, 0)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(288, 56)
        Me.lblSubTitle.TabIndex = 2
        Me.lblSubTitle.Text = "<sub title>"
        Me.lblSubTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStepNumber
        '
        Me.lblStepNumber.Font = New System.Drawing.Font("Trebuchet MS", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStepNumber.Location = New System.Drawing.Point(0, 0)
        Me.lblStepNumber.Name = "lblStepNumber"
        Me.lblStepNumber.Size = New System.Drawing.Size(64, 56)
        Me.lblStepNumber.TabIndex = 0
        Me.lblStepNumber.Text = "0"
        Me.lblStepNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmWizardPanelH
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.Controls.Add(Me.panStep)
        Me.Controls.Add(Me.panBanner)
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximumSize = New System.Drawing.Size(408, 312)
        Me.MinimumSize = New System.Drawing.Size(408, 312)
        Me.Name = "frmWizardPanelH"
        Me.Text = "frmWizardPanel"
        Me.panBanner.ResumeLayout(False)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
