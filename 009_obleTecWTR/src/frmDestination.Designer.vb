<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDestination
    Inherits obleTec.WTR.frmWizardPanelH

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents rbnFolder As System.Windows.Forms.RadioButton
    Friend WithEvents butDestFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDestFolder As System.Windows.Forms.TextBox
    Friend WithEvents cbxUniqueDir As System.Windows.Forms.CheckBox
    Friend WithEvents rbnZip As System.Windows.Forms.RadioButton
    Friend WithEvents butZIPPathBrowse As System.Windows.Forms.Button
    Friend WithEvents txtZIPPath As System.Windows.Forms.TextBox
    Friend WithEvents txtZIPPass As System.Windows.Forms.TextBox
    Friend WithEvents lblZIPPassL As System.Windows.Forms.Label
    Friend WithEvents butSetup As System.Windows.Forms.Button
    Friend WithEvents cbxDeleteOrig As System.Windows.Forms.CheckBox
    Friend WithEvents cbxOriginalNames As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDestination))
        Me.rbnFolder = New System.Windows.Forms.RadioButton
        Me.butDestFolderBrowse = New System.Windows.Forms.Button
        Me.txtDestFolder = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.cbxUniqueDir = New System.Windows.Forms.CheckBox
        Me.rbnZip = New System.Windows.Forms.RadioButton
        Me.butZIPPathBrowse = New System.Windows.Forms.Button
        Me.txtZIPPath = New System.Windows.Forms.TextBox
        Me.txtZIPPass = New System.Windows.Forms.TextBox
        Me.lblZIPPassL = New System.Windows.Forms.Label
        Me.butSetup = New System.Windows.Forms.Button
        Me.cbxDeleteOrig = New System.Windows.Forms.CheckBox
        Me.cbxOriginalNames = New System.Windows.Forms.CheckBox
        Me.panStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.cbxOriginalNames)
        Me.panStep.Controls.Add(Me.cbxDeleteOrig)
        Me.panStep.Controls.Add(Me.butSetup)
        Me.panStep.Controls.Add(Me.lblZIPPassL)
        Me.panStep.Controls.Add(Me.txtZIPPass)
        Me.panStep.Controls.Add(Me.butZIPPathBrowse)
        Me.panStep.Controls.Add(Me.txtZIPPath)
        Me.panStep.Controls.Add(Me.rbnZip)
        Me.panStep.Controls.Add(Me.cbxUniqueDir)
        Me.panStep.Controls.Add(Me.lblDescription)
        Me.panStep.Controls.Add(Me.butDestFolderBrowse)
        Me.panStep.Controls.Add(Me.txtDestFolder)
        Me.panStep.Controls.Add(Me.rbnFolder)
        '
        'rbnFolder
        '
        Me.rbnFolder.Checked = True
        Me.rbnFolder.Location = New System.Drawing.Point(12, 32)
        Me.rbnFolder.Name = "rbnFolder"
        Me.rbnFolder.Size = New System.Drawing.Size(388, 24)
        Me.rbnFolder.TabIndex = 0
        Me.rbnFolder.TabStop = True
        Me.rbnFolder.Text = "Download all files to a folder on my hard drive"
        '
        'butDestFolderBrowse
        '
        Me.butDestFolderBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butDestFolderBrowse.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butDestFolderBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butDestFolderBrowse.Location = New System.Drawing.Point(372, 60)
        Me.butDestFolderBrowse.Name = "butDestFolderBrowse"
        Me.butDestFolderBrowse.Size = New System.Drawing.Size(28, 20)
        Me.butDestFolderBrowse.TabIndex = 15
        Me.butDestFolderBrowse.Text = "..."
        '
        'txtDestFolder
        '
        Me.txtDestFolder.Location = New System.Drawing.Point(32, 60)
        Me.txtDestFolder.Name = "txtDestFolder"
        Me.txtDestFolder.ReadOnly = True
        Me.txtDestFolder.Size = New System.Drawing.Size(336, 20)
        Me.txtDestFolder.TabIndex = 14
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(12, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(388, 20)
        Me.lblDescription.TabIndex = 17
        Me.lblDescription.Text = "You may now decide where you want to download the content to."
        '
        'cbxUniqueDir
        '
        Me.cbxUniqueDir.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxUniqueDir.Location = New System.Drawing.Point(36, 88)
        Me.cbxUniqueDir.Name = "cbxUniqueDir"
        Me.cbxUniqueDir.Size = New System.Drawing.Size(364, 20)
        Me.cbxUniqueDir.TabIndex = 19
        Me.cbxUniqueDir.Text = "Create a unique folder for my downloads"
        '
        'rbnZip
        '
        Me.rbnZip.Location = New System.Drawing.Point(12, 112)
        Me.rbnZip.Name = "rbnZip"
        Me.rbnZip.Size = New System.Drawing.Size(388, 24)
        Me.rbnZip.TabIndex = 20
        Me.rbnZip.Text = "Download all files to a compressed ZIP file"
        '
        'butZIPPathBrowse
        '
        Me.butZIPPathBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butZIPPathBrowse.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butZIPPathBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butZIPPathBrowse.Location = New System.Drawing.Point(372, 140)
        Me.butZIPPathBrowse.Name = "butZIPPathBrowse"
        Me.butZIPPathBrowse.Size = New System.Drawing.Size(28, 20)
        Me.butZIPPathBrowse.TabIndex = 22
        Me.butZIPPathBrowse.Text = "..."
        '
        'txtZIPPath
        '
        Me.txtZIPPath.Location = New System.Drawing.Point(32, 140)
        Me.txtZIPPath.Name = "txtZIPPath"
        Me.txtZIPPath.ReadOnly = True
        Me.txtZIPPath.Size = New System.Drawing.Size(336, 20)
        Me.txtZIPPath.TabIndex = 21
        '
        'txtZIPPass
        '
        Me.txtZIPPass.Location = New System.Drawing.Point(132, 164)
        Me.txtZIPPass.Name = "txtZIPPass"
        Me.txtZIPPass.Size = New System.Drawing.Size(268, 20)
        Me.txtZIPPass.TabIndex = 24
        '
        'lblZIPPassL
        '
        Me.lblZIPPassL.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZIPPassL.Location = New System.Drawing.Point(32, 168)
        Me.lblZIPPassL.Name = "lblZIPPassL"
        Me.lblZIPPassL.Size = New System.Drawing.Size(96, 16)
        Me.lblZIPPassL.TabIndex = 26
        Me.lblZIPPassL.Text = "Password protect"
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
        Me.butSetup.TabIndex = 29
        Me.butSetup.Text = "Setup"
        Me.butSetup.UseVisualStyleBackColor = False
        '
        'cbxDeleteOrig
        '
        Me.cbxDeleteOrig.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxDeleteOrig.Location = New System.Drawing.Point(36, 188)
        Me.cbxDeleteOrig.Name = "cbxDeleteOrig"
        Me.cbxDeleteOrig.Size = New System.Drawing.Size(364, 20)
        Me.cbxDeleteOrig.TabIndex = 31
        Me.cbxDeleteOrig.Text = "Delete the original files upon successful compression."
        '
        'cbxOriginalNames
        '
        Me.cbxOriginalNames.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxOriginalNames.Location = New System.Drawing.Point(96, 228)
        Me.cbxOriginalNames.Name = "cbxOriginalNames"
        Me.cbxOriginalNames.Size = New System.Drawing.Size(304, 20)
        Me.cbxOriginalNames.TabIndex = 32
        Me.cbxOriginalNames.Text = "Use original filenames"
        '
        'frmDestination
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.Name = "frmDestination"
        Me.stepNumber = 5
        Me.subTitle = "Select the download destination"
        Me.panStep.ResumeLayout(False)
        Me.panStep.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
