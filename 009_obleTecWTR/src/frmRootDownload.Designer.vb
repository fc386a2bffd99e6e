Option Explicit On
Option Strict On

Partial Class frmRootDownload
    Inherits frmWizardPanelH

    Private components As System.ComponentModel.IContainer

#Region " windows controls"

    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents proProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblETimeL As System.Windows.Forms.Label
    Friend WithEvents lblSpeedL As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblETime As System.Windows.Forms.Label
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents lblURIL As System.Windows.Forms.Label
    Friend WithEvents lblURI As System.Windows.Forms.Label
    Friend WithEvents butCancel As System.Windows.Forms.Button

#End Region


    ' Dispose of forms and components.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Initialise component functionality.
    Friend WithEvents lblStatusL As System.Windows.Forms.Label
    Friend WithEvents lnkStatus As System.Windows.Forms.LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRootDownload))
        Me.lblDescription = New System.Windows.Forms.Label
        Me.proProgress = New System.Windows.Forms.ProgressBar
        Me.lblETimeL = New System.Windows.Forms.Label
        Me.lblSpeedL = New System.Windows.Forms.Label
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblETime = New System.Windows.Forms.Label
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.lblURIL = New System.Windows.Forms.Label
        Me.lblURI = New System.Windows.Forms.Label
        Me.butCancel = New System.Windows.Forms.Button
        Me.lblStatusL = New System.Windows.Forms.Label
        Me.lnkStatus = New System.Windows.Forms.LinkLabel
        Me.panStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.lnkStatus)
        Me.panStep.Controls.Add(Me.lblStatusL)
        Me.panStep.Controls.Add(Me.butCancel)
        Me.panStep.Controls.Add(Me.lblURI)
        Me.panStep.Controls.Add(Me.lblURIL)
        Me.panStep.Controls.Add(Me.lblSpeed)
        Me.panStep.Controls.Add(Me.lblETime)
        Me.panStep.Controls.Add(Me.lblProgress)
        Me.panStep.Controls.Add(Me.lblSpeedL)
        Me.panStep.Controls.Add(Me.lblETimeL)
        Me.panStep.Controls.Add(Me.proProgress)
        Me.panStep.Controls.Add(Me.lblDescription)
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(8, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(392, 40)
        Me.lblDescription.TabIndex = 4
        Me.lblDescription.Text = "Please wait while the root URL is downloaded.  This may take some time depending" & _
            " on network conditions and the size of the resource."
        '
        'proProgress
        '
        Me.proProgress.Location = New System.Drawing.Point(120, 128)
        Me.proProgress.Name = "proProgress"
        Me.proProgress.Size = New System.Drawing.Size(280, 16)
        Me.proProgress.TabIndex = 5
        '
        'lblETimeL
        '
        Me.lblETimeL.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblETimeL.Location = New System.Drawing.Point(8, 80)
        Me.lblETimeL.Name = "lblETimeL"
        Me.lblETimeL.Size = New System.Drawing.Size(104, 16)
        Me.lblETimeL.TabIndex = 6
        Me.lblETimeL.Text = "Ellapsed time (s)"
        '
        'lblSpeedL
        '
        Me.lblSpeedL.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeedL.Location = New System.Drawing.Point(8, 104)
        Me.lblSpeedL.Name = "lblSpeedL"
        Me.lblSpeedL.Size = New System.Drawing.Size(104, 16)
        Me.lblSpeedL.TabIndex = 7
        Me.lblSpeedL.Text = "Speed (bps)"
        '
        'lblProgress
        '
        Me.lblProgress.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.Location = New System.Drawing.Point(8, 128)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(104, 16)
        Me.lblProgress.TabIndex = 8
        Me.lblProgress.Text = "Progress"
        '
        'lblETime
        '
        Me.lblETime.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblETime.Location = New System.Drawing.Point(120, 80)
        Me.lblETime.Name = "lblETime"
        Me.lblETime.Size = New System.Drawing.Size(280, 16)
        Me.lblETime.TabIndex = 9
        Me.lblETime.Text = "<ellapsed time>"
        '
        'lblSpeed
        '
        Me.lblSpeed.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeed.Location = New System.Drawing.Point(120, 104)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(280, 16)
        Me.lblSpeed.TabIndex = 10
        Me.lblSpeed.Text = "<speed>"
        '
        'lblURIL
        '
        Me.lblURIL.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURIL.Location = New System.Drawing.Point(8, 56)
        Me.lblURIL.Name = "lblURIL"
        Me.lblURIL.Size = New System.Drawing.Size(104, 16)
        Me.lblURIL.TabIndex = 11
        Me.lblURIL.Text = "URI"
        '
        'lblURI
        '
        Me.lblURI.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURI.Location = New System.Drawing.Point(120, 56)
        Me.lblURI.Name = "lblURI"
        Me.lblURI.Size = New System.Drawing.Size(280, 16)
        Me.lblURI.TabIndex = 12
        Me.lblURI.Text = "<URI>"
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
        Me.butCancel.TabIndex = 13
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = False
        '
        'lblStatusL
        '
        Me.lblStatusL.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusL.Location = New System.Drawing.Point(8, 152)
        Me.lblStatusL.Name = "lblStatusL"
        Me.lblStatusL.Size = New System.Drawing.Size(104, 16)
        Me.lblStatusL.TabIndex = 15
        Me.lblStatusL.Text = "Status"
        '
        'lnkStatus
        '
        Me.lnkStatus.AutoSize = True
        Me.lnkStatus.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkStatus.Location = New System.Drawing.Point(120, 152)
        Me.lnkStatus.Name = "lnkStatus"
        Me.lnkStatus.Size = New System.Drawing.Size(52, 16)
        Me.lnkStatus.TabIndex = 16
        Me.lnkStatus.TabStop = True
        Me.lnkStatus.Text = "<status>"
        '
        'frmRootDownload
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.comeBackOn = False
        Me.Name = "frmRootDownload"
        Me.stepNumber = 2
        Me.subTitle = "Download root URI"
        Me.panStep.ResumeLayout(False)
        Me.panStep.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
