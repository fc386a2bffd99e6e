<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComments
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents panComments As System.Windows.Forms.Panel
    Friend WithEvents lblComments As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComments))
        Me.butOK = New System.Windows.Forms.Button
        Me.panComments = New System.Windows.Forms.Panel
        Me.lblComments = New System.Windows.Forms.Label
        Me.panComments.SuspendLayout()
        Me.SuspendLayout()
        '
        'butOK
        '
        Me.butOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butOK.Image = CType(resources.GetObject("butOK.Image"), System.Drawing.Image)
        Me.butOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butOK.Location = New System.Drawing.Point(208, 258)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(80, 24)
        Me.butOK.TabIndex = 7
        Me.butOK.Text = "OK"
        '
        'panComments
        '
        Me.panComments.BackColor = System.Drawing.Color.DodgerBlue
        Me.panComments.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panComments.Controls.Add(Me.lblComments)
        Me.panComments.ForeColor = System.Drawing.Color.White
        Me.panComments.Location = New System.Drawing.Point(8, 8)
        Me.panComments.Name = "panComments"
        Me.panComments.Size = New System.Drawing.Size(280, 240)
        Me.panComments.TabIndex = 8
        '
        'lblComments
        '
        Me.lblComments.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComments.Location = New System.Drawing.Point(13, 206)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(264, 24)
        Me.lblComments.TabIndex = 0
        Me.lblComments.Text = "<comments>"
        Me.lblComments.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmComments
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(298, 288)
        Me.Controls.Add(Me.panComments)
        Me.Controls.Add(Me.butOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmComments"
        Me.Text = "Web Mirror - Authors comments"
        Me.panComments.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
