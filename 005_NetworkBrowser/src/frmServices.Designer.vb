Partial Public Class frmServices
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
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents columnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwServices As System.Windows.Forms.ListView
    Friend WithEvents columnDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnDisplayName As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnServiceType As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnStartMode As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnState As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnStatus As System.Windows.Forms.ColumnHeader
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lvwServices = New System.Windows.Forms.ListView()
        Me.columnName = New System.Windows.Forms.ColumnHeader()
        Me.columnDescription = New System.Windows.Forms.ColumnHeader()
        Me.columnDisplayName = New System.Windows.Forms.ColumnHeader()
        Me.columnServiceType = New System.Windows.Forms.ColumnHeader()
        Me.columnStartMode = New System.Windows.Forms.ColumnHeader()
        Me.columnState = New System.Windows.Forms.ColumnHeader()
        Me.columnStatus = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(616, 240)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 23)
        Me.cmdClose.TabIndex = 13
        Me.cmdClose.Text = "&Close"
        '
        'lvwServices
        '
        Me.lvwServices.AllowColumnReorder = True
        Me.lvwServices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnName, Me.columnDescription, Me.columnDisplayName, Me.columnServiceType, Me.columnStartMode, Me.columnState, Me.columnStatus})
        Me.lvwServices.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwServices.FullRowSelect = True
        Me.lvwServices.GridLines = True
        Me.lvwServices.HideSelection = False
        Me.lvwServices.HoverSelection = True
        Me.lvwServices.Location = New System.Drawing.Point(8, 8)
        Me.lvwServices.Name = "lvwServices"
        Me.lvwServices.Size = New System.Drawing.Size(672, 224)
        Me.lvwServices.TabIndex = 14
        Me.lvwServices.UseCompatibleStateImageBehavior = False
        Me.lvwServices.View = System.Windows.Forms.View.Details
        '
        'columnName
        '
        Me.columnName.Text = "Name"
        '
        'columnDescription
        '
        Me.columnDescription.Text = "Description"
        '
        'columnDisplayName
        '
        Me.columnDisplayName.Text = "Display Name"
        '
        'columnServiceType
        '
        Me.columnServiceType.Text = "Service Type "
        '
        'columnStartMode
        '
        Me.columnStartMode.Text = "Start Mode "
        '
        'columnState
        '
        Me.columnState.Text = "State"
        '
        'columnStatus
        '
        Me.columnStatus.Text = "Status"
        '
        'frmServices
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(686, 273)
        Me.Controls.Add(Me.lvwServices)
        Me.Controls.Add(Me.cmdClose)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "frmServices"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Services"
        Me.ResumeLayout(False)

    End Sub

End Class
