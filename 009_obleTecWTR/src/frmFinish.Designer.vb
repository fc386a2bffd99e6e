Partial Class frmFinish
    Inherits frmWizardPanelV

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

    Friend WithEvents cbxOpen As System.Windows.Forms.CheckBox
    Friend WithEvents cbxAgain As System.Windows.Forms.CheckBox
    Friend WithEvents lnkObleTec As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkComments As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkNoPatents As System.Windows.Forms.LinkLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cbxOpen = New System.Windows.Forms.CheckBox
        Me.cbxAgain = New System.Windows.Forms.CheckBox
        Me.lnkObleTec = New System.Windows.Forms.LinkLabel
        Me.lnkEmail = New System.Windows.Forms.LinkLabel
        Me.lnkComments = New System.Windows.Forms.LinkLabel
        Me.lnkNoPatents = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.panStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.Label1)
        Me.panStep.Controls.Add(Me.lnkNoPatents)
        Me.panStep.Controls.Add(Me.lnkComments)
        Me.panStep.Controls.Add(Me.lnkEmail)
        Me.panStep.Controls.Add(Me.lnkObleTec)
        Me.panStep.Controls.Add(Me.cbxAgain)
        Me.panStep.Controls.Add(Me.cbxOpen)
        Me.panStep.Controls.SetChildIndex(Me.cbxOpen, 0)
        Me.panStep.Controls.SetChildIndex(Me.cbxAgain, 0)
        Me.panStep.Controls.SetChildIndex(Me.lnkObleTec, 0)
        Me.panStep.Controls.SetChildIndex(Me.lnkEmail, 0)
        Me.panStep.Controls.SetChildIndex(Me.lnkComments, 0)
        Me.panStep.Controls.SetChildIndex(Me.lnkNoPatents, 0)
        Me.panStep.Controls.SetChildIndex(Me.Label1, 0)
        '
        'cbxOpen
        '
        Me.cbxOpen.Location = New System.Drawing.Point(11, 154)
        Me.cbxOpen.Name = "cbxOpen"
        Me.cbxOpen.Size = New System.Drawing.Size(232, 24)
        Me.cbxOpen.TabIndex = 10
        Me.cbxOpen.Text = "Open my downloaded content folder"
        '
        'cbxAgain
        '
        Me.cbxAgain.Location = New System.Drawing.Point(11, 178)
        Me.cbxAgain.Name = "cbxAgain"
        Me.cbxAgain.Size = New System.Drawing.Size(232, 24)
        Me.cbxAgain.TabIndex = 11
        Me.cbxAgain.Text = "I wish to rip again"
        '
        'lnkObleTec
        '
        Me.lnkObleTec.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkObleTec.Location = New System.Drawing.Point(8, 288)
        Me.lnkObleTec.Name = "lnkObleTec"
        Me.lnkObleTec.Size = New System.Drawing.Size(232, 16)
        Me.lnkObleTec.TabIndex = 12
        Me.lnkObleTec.TabStop = True
        Me.lnkObleTec.Text = "Visit the NetTools website"
        '
        'lnkEmail
        '
        Me.lnkEmail.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEmail.Location = New System.Drawing.Point(8, 268)
        Me.lnkEmail.Name = "lnkEmail"
        Me.lnkEmail.Size = New System.Drawing.Size(232, 16)
        Me.lnkEmail.TabIndex = 13
        Me.lnkEmail.TabStop = True
        Me.lnkEmail.Text = "Send the author an email"
        '
        'lnkComments
        '
        Me.lnkComments.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkComments.Location = New System.Drawing.Point(8, 248)
        Me.lnkComments.Name = "lnkComments"
        Me.lnkComments.Size = New System.Drawing.Size(232, 16)
        Me.lnkComments.TabIndex = 14
        Me.lnkComments.TabStop = True
        Me.lnkComments.Text = "Information"
        '
        'lnkNoPatents
        '
        Me.lnkNoPatents.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkNoPatents.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkNoPatents.LinkColor = System.Drawing.Color.Red
        Me.lnkNoPatents.Location = New System.Drawing.Point(8, 228)
        Me.lnkNoPatents.Name = "lnkNoPatents"
        Me.lnkNoPatents.Size = New System.Drawing.Size(232, 16)
        Me.lnkNoPatents.TabIndex = 15
        Me.lnkNoPatents.TabStop = True
        Me.lnkNoPatents.Text = "NetTools"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 71)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Web Mirror has finished downloading your files, to finish the entire operation se" & _
            "lect frm the following options:"
        '
        'frmFinish
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.description = "WebMirror has finished downloading your files, to finish the entire operation sel" & _
            "ect from the following options then click finish."
        Me.descriptionHeight = 60
        Me.Name = "frmFinish"
        Me.subTitle = "Download is now complete!"
        Me.title = "Congratulations!"
        Me.panStep.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
