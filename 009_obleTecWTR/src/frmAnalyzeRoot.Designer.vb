<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnalyzeRoot
    Inherits frmWizardPanelH

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtRegEx As System.Windows.Forms.TextBox
    Friend WithEvents eprError As System.Windows.Forms.ErrorProvider
    Friend WithEvents butAnalyze As System.Windows.Forms.Button
    Friend WithEvents butDefault As System.Windows.Forms.Button
    Friend WithEvents cbxCaseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents butSelectRegex As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnalyzeRoot))
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtRegEx = New System.Windows.Forms.TextBox
        Me.eprError = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.butAnalyze = New System.Windows.Forms.Button
        Me.butDefault = New System.Windows.Forms.Button
        Me.cbxCaseSensitive = New System.Windows.Forms.CheckBox
        Me.butSelectRegex = New System.Windows.Forms.Button
        Me.panStep.SuspendLayout()
        CType(Me.eprError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.butSelectRegex)
        Me.panStep.Controls.Add(Me.cbxCaseSensitive)
        Me.panStep.Controls.Add(Me.butDefault)
        Me.panStep.Controls.Add(Me.butAnalyze)
        Me.panStep.Controls.Add(Me.txtRegEx)
        Me.panStep.Controls.Add(Me.lblDescription)
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(8, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(392, 56)
        Me.lblDescription.TabIndex = 5
        Me.lblDescription.Text = "Before the root file is analyzed you have the opportinuty to specify the  regular" & _
            " expression to be used in the analysis.  If you have *no idea* what this means, " & _
            "just leave it how it is."
        '
        'txtRegEx
        '
        Me.txtRegEx.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegEx.Location = New System.Drawing.Point(40, 72)
        Me.txtRegEx.Name = "txtRegEx"
        Me.txtRegEx.Size = New System.Drawing.Size(336, 20)
        Me.txtRegEx.TabIndex = 6
        Me.txtRegEx.Text = "href\s*=\s*(?:(?:\""(?<url>[^\""]*)\"")|(?<url>[^\s>\""']+))"
        '
        'eprError
        '
        Me.eprError.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.eprError.ContainerControl = Me
        Me.eprError.DataMember = ""
        Me.eprError.Icon = CType(resources.GetObject("eprError.Icon"), System.Drawing.Icon)
        '
        'butAnalyze
        '
        Me.butAnalyze.BackColor = System.Drawing.Color.Lime
        Me.butAnalyze.Enabled = False
        Me.butAnalyze.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butAnalyze.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butAnalyze.ForeColor = System.Drawing.Color.Black
        Me.butAnalyze.Image = CType(resources.GetObject("butAnalyze.Image"), System.Drawing.Image)
        Me.butAnalyze.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butAnalyze.Location = New System.Drawing.Point(8, 224)
        Me.butAnalyze.Name = "butAnalyze"
        Me.butAnalyze.Size = New System.Drawing.Size(80, 24)
        Me.butAnalyze.TabIndex = 7
        Me.butAnalyze.Text = "Analyze"
        Me.butAnalyze.UseVisualStyleBackColor = False
        '
        'butDefault
        '
        Me.butDefault.BackColor = System.Drawing.Color.Blue
        Me.butDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butDefault.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butDefault.ForeColor = System.Drawing.Color.White
        Me.butDefault.Image = CType(resources.GetObject("butDefault.Image"), System.Drawing.Image)
        Me.butDefault.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butDefault.Location = New System.Drawing.Point(8, 192)
        Me.butDefault.Name = "butDefault"
        Me.butDefault.Size = New System.Drawing.Size(80, 24)
        Me.butDefault.TabIndex = 8
        Me.butDefault.Text = "Default"
        Me.butDefault.UseVisualStyleBackColor = False
        '
        'cbxCaseSensitive
        '
        Me.cbxCaseSensitive.BackColor = System.Drawing.SystemColors.Control
        Me.cbxCaseSensitive.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxCaseSensitive.Location = New System.Drawing.Point(12, 98)
        Me.cbxCaseSensitive.Name = "cbxCaseSensitive"
        Me.cbxCaseSensitive.Size = New System.Drawing.Size(388, 20)
        Me.cbxCaseSensitive.TabIndex = 9
        Me.cbxCaseSensitive.Text = "The regular expression is case sensitive"
        Me.cbxCaseSensitive.UseVisualStyleBackColor = False
        '
        'butSelectRegex
        '
        Me.butSelectRegex.BackColor = System.Drawing.Color.Blue
        Me.butSelectRegex.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butSelectRegex.ForeColor = System.Drawing.Color.White
        Me.butSelectRegex.Image = CType(resources.GetObject("butSelectRegex.Image"), System.Drawing.Image)
        Me.butSelectRegex.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSelectRegex.Location = New System.Drawing.Point(12, 72)
        Me.butSelectRegex.Name = "butSelectRegex"
        Me.butSelectRegex.Size = New System.Drawing.Size(24, 20)
        Me.butSelectRegex.TabIndex = 10
        Me.butSelectRegex.UseVisualStyleBackColor = False
        '
        'frmAnalyzeRoot
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.Name = "frmAnalyzeRoot"
        Me.stepNumber = 3
        Me.subTitle = "Analyze root file for content"
        Me.panStep.ResumeLayout(False)
        Me.panStep.PerformLayout()
        CType(Me.eprError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
