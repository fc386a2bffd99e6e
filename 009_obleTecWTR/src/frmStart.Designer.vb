Partial Class frmStart
    Inherits frmWizardPanelV

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lnkUseStats As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStart))
        Me.lnkUseStats = New System.Windows.Forms.LinkLabel
        Me.lblVersion = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.panStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.Label3)
        Me.panStep.Controls.Add(Me.Label2)
        Me.panStep.Controls.Add(Me.Label1)
        Me.panStep.Controls.Add(Me.lnkUseStats)
        Me.panStep.Controls.Add(Me.lblVersion)
        Me.panStep.Controls.SetChildIndex(Me.lblVersion, 0)
        Me.panStep.Controls.SetChildIndex(Me.lnkUseStats, 0)
        Me.panStep.Controls.SetChildIndex(Me.Label1, 0)
        Me.panStep.Controls.SetChildIndex(Me.Label2, 0)
        Me.panStep.Controls.SetChildIndex(Me.Label3, 0)
        '
        'lnkUseStats
        '
        Me.lnkUseStats.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkUseStats.Location = New System.Drawing.Point(8, 288)
        Me.lnkUseStats.Name = "lnkUseStats"
        Me.lnkUseStats.Size = New System.Drawing.Size(232, 16)
        Me.lnkUseStats.TabIndex = 3
        Me.lnkUseStats.TabStop = True
        Me.lnkUseStats.Text = "My personal usage statistics"
        '
        'lblVersion
        '
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblVersion.Location = New System.Drawing.Point(8, 272)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(232, 16)
        Me.lblVersion.TabIndex = 4
        Me.lblVersion.Text = "x.x.x.x"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 150)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Welcome to WebMirror. This application is designed to remove the repetative actio" & _
        "ns of downloading web content from the same web page. It is also designed to be " & _
        "very simple to use. Enjoy."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(232, 31)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Net Tools - Alex Sample"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(166, 40)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Web Mirror"
        '
        'frmStart
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.description = resources.GetString("$this.description")
        Me.descriptionHeight = 100
        Me.Name = "frmStart"
        Me.subTitle = "WebMirror "
        Me.title = "WebMirror"
        Me.panStep.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
