Partial Class frmMain
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents panWizard As System.Windows.Forms.Panel
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents butBack As System.Windows.Forms.Button
    Friend WithEvents butNext As System.Windows.Forms.Button
    Friend WithEvents ninTrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents ctxTrayIcon As System.Windows.Forms.ContextMenu
    Friend WithEvents ctxTrayIconShow As System.Windows.Forms.MenuItem
    Friend WithEvents ctxTrayIconSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents ctxTrayIconClose As System.Windows.Forms.MenuItem
    Friend WithEvents butSettings As System.Windows.Forms.Button
    Friend WithEvents butUserFolder As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.panWizard = New System.Windows.Forms.Panel()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.butBack = New System.Windows.Forms.Button()
        Me.butNext = New System.Windows.Forms.Button()
        Me.ninTrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ctxTrayIcon = New System.Windows.Forms.ContextMenu()
        Me.ctxTrayIconShow = New System.Windows.Forms.MenuItem()
        Me.ctxTrayIconSep1 = New System.Windows.Forms.MenuItem()
        Me.ctxTrayIconClose = New System.Windows.Forms.MenuItem()
        Me.butSettings = New System.Windows.Forms.Button()
        Me.butUserFolder = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'panWizard
        '
        Me.panWizard.Location = New System.Drawing.Point(0, 0)
        Me.panWizard.Name = "panWizard"
        Me.panWizard.Size = New System.Drawing.Size(408, 312)
        Me.panWizard.TabIndex = 0
        '
        'butCancel
        '
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butCancel.Location = New System.Drawing.Point(320, 320)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(80, 24)
        Me.butCancel.TabIndex = 1
        Me.butCancel.Text = "Cancel"
        '
        'butBack
        '
        Me.butBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butBack.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butBack.Location = New System.Drawing.Point(144, 320)
        Me.butBack.Name = "butBack"
        Me.butBack.Size = New System.Drawing.Size(80, 24)
        Me.butBack.TabIndex = 3
        Me.butBack.Text = "Back"
        '
        'butNext
        '
        Me.butNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butNext.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butNext.Location = New System.Drawing.Point(232, 320)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(80, 24)
        Me.butNext.TabIndex = 5
        Me.butNext.Text = "Next"
        '
        'ninTrayIcon
        '
        Me.ninTrayIcon.ContextMenu = Me.ctxTrayIcon
        Me.ninTrayIcon.Icon = CType(resources.GetObject("ninTrayIcon.Icon"), System.Drawing.Icon)
        Me.ninTrayIcon.Text = "WebMirror"
        '
        'ctxTrayIcon
        '
        Me.ctxTrayIcon.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ctxTrayIconShow, Me.ctxTrayIconSep1, Me.ctxTrayIconClose})
        '
        'ctxTrayIconShow
        '
        Me.ctxTrayIconShow.Index = 0
        Me.ctxTrayIconShow.Text = "Show WebMirror"
        '
        'ctxTrayIconSep1
        '
        Me.ctxTrayIconSep1.Index = 1
        Me.ctxTrayIconSep1.Text = "-"
        '
        'ctxTrayIconClose
        '
        Me.ctxTrayIconClose.Index = 2
        Me.ctxTrayIconClose.Text = "Close"
        '
        'butSettings
        '
        Me.butSettings.BackColor = System.Drawing.Color.Blue
        Me.butSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butSettings.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butSettings.Image = CType(resources.GetObject("butSettings.Image"), System.Drawing.Image)
        Me.butSettings.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSettings.Location = New System.Drawing.Point(12, 320)
        Me.butSettings.Name = "butSettings"
        Me.butSettings.Size = New System.Drawing.Size(54, 24)
        Me.butSettings.TabIndex = 6
        Me.butSettings.Text = "Options"
        Me.butSettings.UseVisualStyleBackColor = False
        '
        'butUserFolder
        '
        Me.butUserFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butUserFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butUserFolder.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butUserFolder.Image = CType(resources.GetObject("butUserFolder.Image"), System.Drawing.Image)
        Me.butUserFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butUserFolder.Location = New System.Drawing.Point(72, 320)
        Me.butUserFolder.Name = "butUserFolder"
        Me.butUserFolder.Size = New System.Drawing.Size(54, 24)
        Me.butUserFolder.TabIndex = 7
        Me.butUserFolder.Text = "Folder"
        Me.butUserFolder.UseVisualStyleBackColor = False
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 350)
        Me.Controls.Add(Me.butSettings)
        Me.Controls.Add(Me.butUserFolder)
        Me.Controls.Add(Me.butNext)
        Me.Controls.Add(Me.butBack)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.panWizard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Web Mirror - Website Ripper"
        Me.ResumeLayout(False)

    End Sub

End Class
