Partial Class frmUnhandledEx
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtException As System.Windows.Forms.TextBox
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents butResume As System.Windows.Forms.Button

    'Overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnhandledEx))
        Me.txtException = New System.Windows.Forms.TextBox
        Me.butResume = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtException
        '
        Me.txtException.Location = New System.Drawing.Point(8, 8)
        Me.txtException.Multiline = True
        Me.txtException.Name = "txtException"
        Me.txtException.ReadOnly = True
        Me.txtException.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtException.Size = New System.Drawing.Size(368, 272)
        Me.txtException.TabIndex = 12
        '
        'butResume
        '
        Me.butResume.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.butResume.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butResume.Image = CType(resources.GetObject("butResume.Image"), System.Drawing.Image)
        Me.butResume.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butResume.Location = New System.Drawing.Point(208, 288)
        Me.butResume.Name = "butResume"
        Me.butResume.Size = New System.Drawing.Size(80, 24)
        Me.butResume.TabIndex = 15
        Me.butResume.Text = "Resume"
        '
        'butCancel
        '
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butCancel.Image = CType(resources.GetObject("butCancel.Image"), System.Drawing.Image)
        Me.butCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butCancel.Location = New System.Drawing.Point(296, 288)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(80, 24)
        Me.butCancel.TabIndex = 14
        Me.butCancel.Text = "Close"
        '
        'frmUnhandledEx
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(386, 320)
        Me.Controls.Add(Me.butResume)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.txtException)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUnhandledEx"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Web Mirror - Unhandled exception!"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
