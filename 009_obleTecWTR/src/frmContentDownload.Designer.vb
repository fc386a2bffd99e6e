<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContentDownload
    Inherits obleTec.WTR.frmWizardPanelH

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Control Item Declarations"

    Friend WithEvents lblStatusL As System.Windows.Forms.Label
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents lblURI As System.Windows.Forms.Label
    Friend WithEvents lblURIL As System.Windows.Forms.Label
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblSpeedL As System.Windows.Forms.Label
    Friend WithEvents lblETimeL As System.Windows.Forms.Label
    Friend WithEvents proCurProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents proTotalProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblCurETime As System.Windows.Forms.Label
    Friend WithEvents lblTotalETime As System.Windows.Forms.Label
    Friend WithEvents proCompress As System.Windows.Forms.ProgressBar
    Friend WithEvents lnkStatus As System.Windows.Forms.LinkLabel
#End Region

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContentDownload))
        Me.lblStatusL = New System.Windows.Forms.Label
        Me.butCancel = New System.Windows.Forms.Button
        Me.lblURI = New System.Windows.Forms.Label
        Me.lblURIL = New System.Windows.Forms.Label
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.lblCurETime = New System.Windows.Forms.Label
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblSpeedL = New System.Windows.Forms.Label
        Me.lblETimeL = New System.Windows.Forms.Label
        Me.proCurProgress = New System.Windows.Forms.ProgressBar
        Me.lblDescription = New System.Windows.Forms.Label
        Me.proTotalProgress = New System.Windows.Forms.ProgressBar
        Me.lblTotalETime = New System.Windows.Forms.Label
        Me.proCompress = New System.Windows.Forms.ProgressBar
        Me.lnkStatus = New System.Windows.Forms.LinkLabel
        Me.panStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.lnkStatus)
        Me.panStep.Controls.Add(Me.proCompress)
        Me.panStep.Controls.Add(Me.lblTotalETime)
        Me.panStep.Controls.Add(Me.proTotalProgress)
        Me.panStep.Controls.Add(Me.lblStatusL)
        Me.panStep.Controls.Add(Me.butCancel)
        Me.panStep.Controls.Add(Me.lblURI)
        Me.panStep.Controls.Add(Me.lblURIL)
        Me.panStep.Controls.Add(Me.lblSpeed)
        Me.panStep.Controls.Add(Me.lblCurETime)
        Me.panStep.Controls.Add(Me.lblProgress)
        Me.panStep.Controls.Add(Me.lblSpeedL)
        Me.panStep.Controls.Add(Me.lblETimeL)
        Me.panStep.Controls.Add(Me.proCurProgress)
        Me.panStep.Controls.Add(Me.lblDescription)
        '
        'lblStatusL
        '
        Me.lblStatusL.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusL.Location = New System.Drawing.Point(8, 152)
        Me.lblStatusL.Name = "lblStatusL"
        Me.lblStatusL.Size = New System.Drawing.Size(104, 16)
        Me.lblStatusL.TabIndex = 27
        Me.lblStatusL.Text = "Status"
        '
        'butCancel
        '
        Me.butCancel.BackColor = System.Drawing.Color.Red
        Me.butCancel.Enabled = False
        Me.butCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butCancel.ForeColor = System.Drawing.Color.White
        Me.butCancel.Image = CType(resources.GetObject("butCancel.Image"), System.Drawing.Image)
        Me.butCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butCancel.Location = New System.Drawing.Point(8, 224)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(80, 24)
        Me.butCancel.TabIndex = 25
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = False
        '
        'lblURI
        '
        Me.lblURI.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURI.Location = New System.Drawing.Point(120, 56)
        Me.lblURI.Name = "lblURI"
        Me.lblURI.Size = New System.Drawing.Size(280, 16)
        Me.lblURI.TabIndex = 24
        Me.lblURI.Text = "<URI>"
        '
        'lblURIL
        '
        Me.lblURIL.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURIL.Location = New System.Drawing.Point(8, 56)
        Me.lblURIL.Name = "lblURIL"
        Me.lblURIL.Size = New System.Drawing.Size(104, 16)
        Me.lblURIL.TabIndex = 23
        Me.lblURIL.Text = "URI"
        '
        'lblSpeed
        '
        Me.lblSpeed.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeed.Location = New System.Drawing.Point(120, 104)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(280, 16)
        Me.lblSpeed.TabIndex = 22
        Me.lblSpeed.Text = "0"
        '
        'lblCurETime
        '
        Me.lblCurETime.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurETime.Location = New System.Drawing.Point(120, 80)
        Me.lblCurETime.Name = "lblCurETime"
        Me.lblCurETime.Size = New System.Drawing.Size(136, 16)
        Me.lblCurETime.TabIndex = 21
        Me.lblCurETime.Text = "0"
        '
        'lblProgress
        '
        Me.lblProgress.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.Location = New System.Drawing.Point(8, 128)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(104, 16)
        Me.lblProgress.TabIndex = 20
        Me.lblProgress.Text = "Progress"
        '
        'lblSpeedL
        '
        Me.lblSpeedL.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeedL.Location = New System.Drawing.Point(8, 104)
        Me.lblSpeedL.Name = "lblSpeedL"
        Me.lblSpeedL.Size = New System.Drawing.Size(104, 16)
        Me.lblSpeedL.TabIndex = 19
        Me.lblSpeedL.Text = "Speed (bps)"
        '
        'lblETimeL
        '
        Me.lblETimeL.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblETimeL.Location = New System.Drawing.Point(8, 80)
        Me.lblETimeL.Name = "lblETimeL"
        Me.lblETimeL.Size = New System.Drawing.Size(104, 16)
        Me.lblETimeL.TabIndex = 18
        Me.lblETimeL.Text = "Ellapsed time (s)"
        '
        'proCurProgress
        '
        Me.proCurProgress.Location = New System.Drawing.Point(120, 128)
        Me.proCurProgress.Name = "proCurProgress"
        Me.proCurProgress.Size = New System.Drawing.Size(136, 16)
        Me.proCurProgress.TabIndex = 17
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(8, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(392, 40)
        Me.lblDescription.TabIndex = 16
        Me.lblDescription.Text = "Please wait while the content downloaded.  This may take some time depending on n" & _
            "etwork conditions and the size of the resources."
        '
        'proTotalProgress
        '
        Me.proTotalProgress.Location = New System.Drawing.Point(264, 128)
        Me.proTotalProgress.Name = "proTotalProgress"
        Me.proTotalProgress.Size = New System.Drawing.Size(136, 16)
        Me.proTotalProgress.TabIndex = 28
        '
        'lblTotalETime
        '
        Me.lblTotalETime.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalETime.Location = New System.Drawing.Point(264, 80)
        Me.lblTotalETime.Name = "lblTotalETime"
        Me.lblTotalETime.Size = New System.Drawing.Size(136, 16)
        Me.lblTotalETime.TabIndex = 29
        Me.lblTotalETime.Text = "0"
        '
        'proCompress
        '
        Me.proCompress.Location = New System.Drawing.Point(120, 232)
        Me.proCompress.Name = "proCompress"
        Me.proCompress.Size = New System.Drawing.Size(280, 16)
        Me.proCompress.TabIndex = 30
        Me.proCompress.Visible = False
        '
        'lnkStatus
        '
        Me.lnkStatus.AutoSize = True
        Me.lnkStatus.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkStatus.Location = New System.Drawing.Point(120, 152)
        Me.lnkStatus.Name = "lnkStatus"
        Me.lnkStatus.Size = New System.Drawing.Size(52, 16)
        Me.lnkStatus.TabIndex = 31
        Me.lnkStatus.TabStop = True
        Me.lnkStatus.Text = "<status>"
        '
        'frmContentDownload
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.comeBackOn = False
        Me.Name = "frmContentDownload"
        Me.stepNumber = 7
        Me.subTitle = "Download selected content"
        Me.panStep.ResumeLayout(False)
        Me.panStep.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
