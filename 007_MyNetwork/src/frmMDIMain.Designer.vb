<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDIMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.lblProfiles = New System.Windows.Forms.Label
        Me.dgvProfiles = New System.Windows.Forms.DataGridView
        Me.lblAdapters = New System.Windows.Forms.Label
        Me.lstAdapters = New System.Windows.Forms.ListBox
        Me.btnApply = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuHelp.Text = "&Help"
        Me.mnuAbout.Text = "&About"
        Me.mnuHelp.DropDownItems.Add(Me.mnuAbout)
        Me.mnuMain.Items.Add(Me.mnuHelp)
        '
        'lblProfiles
        '
        Me.lblProfiles.Location = New System.Drawing.Point(12, 30)
        Me.lblProfiles.Size = New System.Drawing.Size(300, 16)
        Me.lblProfiles.Text = "Profiles (profile.ini)"
        '
        'dgvProfiles
        '
        Me.dgvProfiles.AllowUserToAddRows = False
        Me.dgvProfiles.ReadOnly = True
        Me.dgvProfiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProfiles.Location = New System.Drawing.Point(12, 48)
        Me.dgvProfiles.Size = New System.Drawing.Size(660, 160)
        Me.dgvProfiles.Name = "dgvProfiles"
        '
        'lblAdapters
        '
        Me.lblAdapters.Location = New System.Drawing.Point(12, 216)
        Me.lblAdapters.Size = New System.Drawing.Size(300, 16)
        Me.lblAdapters.Text = "Network adapters"
        '
        'lstAdapters
        '
        Me.lstAdapters.Location = New System.Drawing.Point(12, 234)
        Me.lstAdapters.Size = New System.Drawing.Size(560, 82)
        Me.lstAdapters.Name = "lstAdapters"
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(584, 234)
        Me.btnApply.Size = New System.Drawing.Size(88, 26)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Text = "&Apply"
        '
        'frmMDIMain
        '
        Me.ClientSize = New System.Drawing.Size(684, 328)
        Me.Controls.Add(Me.mnuMain)
        Me.Controls.Add(Me.lblProfiles)
        Me.Controls.Add(Me.dgvProfiles)
        Me.Controls.Add(Me.lblAdapters)
        Me.Controls.Add(Me.lstAdapters)
        Me.Controls.Add(Me.btnApply)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMDIMain"
        Me.Text = "My Network"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblProfiles As System.Windows.Forms.Label
    Friend WithEvents dgvProfiles As System.Windows.Forms.DataGridView
    Friend WithEvents lblAdapters As System.Windows.Forms.Label
    Friend WithEvents lstAdapters As System.Windows.Forms.ListBox
    Friend WithEvents btnApply As System.Windows.Forms.Button

End Class
