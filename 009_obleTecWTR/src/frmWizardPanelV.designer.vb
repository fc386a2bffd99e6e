Option Explicit On 
Option Strict On

Partial Class frmWizardPanelV
    Inherits System.Windows.Forms.Form

    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSubTitle As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizardPanelV))
        Me.panStep = New System.Windows.Forms.Panel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.panStep.SuspendLayout()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.BackColor = System.Drawing.Color.White
        Me.panStep.Controls.Add(Me.lblDescription)
        Me.panStep.Controls.Add(Me.lblSubTitle)
        Me.panStep.Controls.Add(Me.lblTitle)
        Me.panStep.Location = New System.Drawing.Point(160, 0)
        Me.panStep.Name = "panStep"
        Me.panStep.Size = New System.Drawing.Size(248, 312)
        Me.panStep.TabIndex = 0
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(8, 80)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(232, 192)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "<sub title>"
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(8, 56)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(232, 16)
        Me.lblSubTitle.TabIndex = 1
        Me.lblSubTitle.Text = "<sub title>"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Trebuchet MS", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(232, 40)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "<title>"
        '
        'picBanner
        '
        Me.picBanner.Image = CType(resources.GetObject("picBanner.Image"), System.Drawing.Image)
        Me.picBanner.Location = New System.Drawing.Point(0, 0)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(160, 312)
        Me.picBanner.TabIndex = 1
        Me.picBanner.TabStop = False
        '
        'frmWizardPanelV
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.Controls.Add(Me.panStep)
        Me.Controls.Add(Me.picBanner)
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximumSize = New System.Drawing.Size(408, 312)
        Me.MinimumSize = New System.Drawing.Size(408, 312)
        Me.Name = "frmWizardPanelV"
        Me.Text = "frmWizardPanel"
        Me.panStep.ResumeLayout(False)
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents panStep As System.Windows.Forms.Panel

End Class
