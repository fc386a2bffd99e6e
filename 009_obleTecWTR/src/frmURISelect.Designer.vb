Partial Class frmURISelect
    Inherits frmWizardPanelH

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents eprError As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtURI As System.Windows.Forms.TextBox
    Friend WithEvents butSetup As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmURISelect))
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtURI = New System.Windows.Forms.TextBox
        Me.eprError = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.butSetup = New System.Windows.Forms.Button
        Me.panStep.SuspendLayout()
        CType(Me.eprError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.butSetup)
        Me.panStep.Controls.Add(Me.lblDescription)
        Me.panStep.Controls.Add(Me.txtURI)
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(8, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(392, 61)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "Type the root URL of the HTML resource that you wish Web Mirror to download.  Ple" & _
        "ase note that the downloaded page will be analyzed for content only if it is an " & _
        "HTML file."
        '
        'txtURI
        '
        Me.txtURI.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtURI.Location = New System.Drawing.Point(8, 72)
        Me.txtURI.Name = "txtURI"
        Me.txtURI.Size = New System.Drawing.Size(368, 20)
        Me.txtURI.TabIndex = 4
        '
        'eprError
        '
        Me.eprError.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.eprError.ContainerControl = Me
        Me.eprError.DataMember = ""
        Me.eprError.Icon = CType(resources.GetObject("eprError.Icon"), System.Drawing.Icon)
        '
        'butSetup
        '
        Me.butSetup.BackColor = System.Drawing.Color.Blue
        Me.butSetup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butSetup.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butSetup.ForeColor = System.Drawing.Color.White
        Me.butSetup.Image = CType(resources.GetObject("butSetup.Image"), System.Drawing.Image)
        Me.butSetup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSetup.Location = New System.Drawing.Point(8, 224)
        Me.butSetup.Name = "butSetup"
        Me.butSetup.Size = New System.Drawing.Size(80, 24)
        Me.butSetup.TabIndex = 5
        Me.butSetup.Text = "Setup"
        Me.butSetup.UseVisualStyleBackColor = False
        '
        'frmURISelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.Name = "frmURISelect"
        Me.stepNumber = 1
        Me.subTitle = "URL Selection"
        Me.panStep.ResumeLayout(False)
        Me.panStep.PerformLayout()
        CType(Me.eprError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
