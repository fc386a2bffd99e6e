Partial Class frmNetworkBrowser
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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lvwUsers As System.Windows.Forms.ListView
    Friend WithEvents columnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnDisabled As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnFullName As System.Windows.Forms.ColumnHeader
    Friend WithEvents trwNetwork As System.Windows.Forms.TreeView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdServicesList As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents lblLocalComputerName As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNetworkBrowser))
        Me.label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lvwUsers = New System.Windows.Forms.ListView
        Me.columnName = New System.Windows.Forms.ColumnHeader
        Me.columnDisabled = New System.Windows.Forms.ColumnHeader
        Me.columnFullName = New System.Windows.Forms.ColumnHeader
        Me.trwNetwork = New System.Windows.Forms.TreeView
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmdServicesList = New System.Windows.Forms.Button
        Me.lblLocalComputerName = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(8, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 14)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Network"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 224)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 14)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Users:"
        '
        'lvwUsers
        '
        Me.lvwUsers.AllowColumnReorder = True
        Me.lvwUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnName, Me.columnDisabled, Me.columnFullName})
        Me.lvwUsers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwUsers.FullRowSelect = True
        Me.lvwUsers.GridLines = True
        Me.lvwUsers.HideSelection = False
        Me.lvwUsers.HoverSelection = True
        Me.lvwUsers.Location = New System.Drawing.Point(8, 240)
        Me.lvwUsers.Name = "lvwUsers"
        Me.lvwUsers.Size = New System.Drawing.Size(376, 168)
        Me.lvwUsers.TabIndex = 10
        Me.lvwUsers.UseCompatibleStateImageBehavior = False
        Me.lvwUsers.View = System.Windows.Forms.View.Details
        '
        'columnName
        '
        Me.columnName.Text = "Name"
        '
        'columnDisabled
        '
        Me.columnDisabled.Text = "Disabled"
        '
        'columnFullName
        '
        Me.columnFullName.Text = "Full Name"
        '
        'trwNetwork
        '
        Me.trwNetwork.FullRowSelect = True
        Me.trwNetwork.HotTracking = True
        Me.trwNetwork.Location = New System.Drawing.Point(8, 24)
        Me.trwNetwork.Name = "trwNetwork"
        Me.trwNetwork.Size = New System.Drawing.Size(376, 184)
        Me.trwNetwork.TabIndex = 11
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(392, 384)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 23)
        Me.cmdClose.TabIndex = 12
        Me.cmdClose.Text = "&Close"
        '
        'cmdSearch
        '
        Me.cmdSearch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.Location = New System.Drawing.Point(392, 352)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(64, 23)
        Me.cmdSearch.TabIndex = 19
        Me.cmdSearch.Text = "&Search"
        '
        'cmdServicesList
        '
        Me.cmdServicesList.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdServicesList.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdServicesList.Location = New System.Drawing.Point(392, 184)
        Me.cmdServicesList.Name = "cmdServicesList"
        Me.cmdServicesList.Size = New System.Drawing.Size(64, 23)
        Me.cmdServicesList.TabIndex = 20
        Me.cmdServicesList.Text = "Services"
        '
        'lblLocalComputerName
        '
        Me.lblLocalComputerName.AutoSize = True
        Me.lblLocalComputerName.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblLocalComputerName.Location = New System.Drawing.Point(336, 5)
        Me.lblLocalComputerName.Name = "lblLocalComputerName"
        Me.lblLocalComputerName.Size = New System.Drawing.Size(0, 14)
        Me.lblLocalComputerName.TabIndex = 21
        '
        'frmNetworkBrowser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(464, 421)
        Me.Controls.Add(Me.lblLocalComputerName)
        Me.Controls.Add(Me.cmdServicesList)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.trwNetwork)
        Me.Controls.Add(Me.lvwUsers)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.label1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmNetworkBrowser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Network Browser"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
