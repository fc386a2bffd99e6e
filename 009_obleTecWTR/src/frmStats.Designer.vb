Partial Class frmStats
    Inherits System.Windows.Forms.Form

    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butClear As System.Windows.Forms.Button
    Friend WithEvents lvwStats As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDescription As System.Windows.Forms.ColumnHeader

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStats))
        Me.butOK = New System.Windows.Forms.Button
        Me.butClear = New System.Windows.Forms.Button
        Me.lvwStats = New System.Windows.Forms.ListView
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colValue = New System.Windows.Forms.ColumnHeader
        Me.colDescription = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'butOK
        '
        Me.butOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butOK.Image = CType(resources.GetObject("butOK.Image"), System.Drawing.Image)
        Me.butOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butOK.Location = New System.Drawing.Point(216, 264)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(80, 24)
        Me.butOK.TabIndex = 6
        Me.butOK.Text = "OK"
        '
        'butClear
        '
        Me.butClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butClear.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butClear.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butClear.Image = CType(resources.GetObject("butClear.Image"), System.Drawing.Image)
        Me.butClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butClear.Location = New System.Drawing.Point(130, 264)
        Me.butClear.Name = "butClear"
        Me.butClear.Size = New System.Drawing.Size(80, 24)
        Me.butClear.TabIndex = 5
        Me.butClear.Text = "Clear"
        '
        'lvwStats
        '
        Me.lvwStats.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwStats.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colValue, Me.colDescription})
        Me.lvwStats.FullRowSelect = True
        Me.lvwStats.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwStats.HideSelection = False
        Me.lvwStats.Location = New System.Drawing.Point(8, 8)
        Me.lvwStats.Name = "lvwStats"
        Me.lvwStats.Size = New System.Drawing.Size(288, 248)
        Me.lvwStats.TabIndex = 7
        Me.lvwStats.UseCompatibleStateImageBehavior = False
        Me.lvwStats.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 83
        '
        'colValue
        '
        Me.colValue.Text = "Value"
        Me.colValue.Width = 79
        '
        'colDescription
        '
        Me.colDescription.Text = "Description"
        Me.colDescription.Width = 112
        '
        'frmStats
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(306, 296)
        Me.Controls.Add(Me.lvwStats)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.butClear)
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStats"
        Me.Text = "Web Mirror - My Personal Usage Statistics"
        Me.ResumeLayout(False)

    End Sub

End Class
