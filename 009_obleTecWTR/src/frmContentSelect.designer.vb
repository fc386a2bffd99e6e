Partial Class frmContentSelect
    Inherits frmWizardPanelH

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
    Friend WithEvents lblDescription As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContentSelect))
        Me.lvwItems = New System.Windows.Forms.ListView()
        Me.colItem = New System.Windows.Forms.ColumnHeader()
        Me.ilsIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtRegEx = New System.Windows.Forms.TextBox()
        Me.eprError = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.butRegExPreset = New System.Windows.Forms.Button()
        Me.lblSelByRegex = New System.Windows.Forms.Label()
        Me.cbxCaseSensitive = New System.Windows.Forms.CheckBox()
        Me.butAnalyze = New System.Windows.Forms.Button()
        Me.ctxAnalyze = New System.Windows.Forms.ContextMenu()
        Me.ctxAnalyzeSelect = New System.Windows.Forms.MenuItem()
        Me.ctxAnalyzeDeselect = New System.Windows.Forms.MenuItem()
        Me.ctxRegExPresets = New System.Windows.Forms.ContextMenu()
        Me.panStep.SuspendLayout()
        CType(Me.eprError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panStep
        '
        Me.panStep.Controls.Add(Me.butAnalyze)
        Me.panStep.Controls.Add(Me.cbxCaseSensitive)
        Me.panStep.Controls.Add(Me.lblSelByRegex)
        Me.panStep.Controls.Add(Me.butRegExPreset)
        Me.panStep.Controls.Add(Me.txtRegEx)
        Me.panStep.Controls.Add(Me.lblDescription)
        Me.panStep.Controls.Add(Me.lvwItems)
        '
        'lvwItems
        '
        Me.lvwItems.CheckBoxes = True
        Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colItem})
        Me.lvwItems.FullRowSelect = True
        Me.lvwItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwItems.Location = New System.Drawing.Point(8, 74)
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(392, 114)
        Me.lvwItems.SmallImageList = Me.ilsIcons
        Me.lvwItems.TabIndex = 0
        Me.lvwItems.UseCompatibleStateImageBehavior = False
        Me.lvwItems.View = System.Windows.Forms.View.Details
        '
        'colItem
        '
        Me.colItem.Text = "Item"
        Me.colItem.Width = 368
        '
        'ilsIcons
        '
        Me.ilsIcons.ImageStream = CType(resources.GetObject("ilsIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ilsIcons.Images.SetKeyName(0, "")
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(8, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(392, 63)
        Me.lblDescription.TabIndex = 6
        Me.lblDescription.Text = "You must now select which content you want Web Mirror to download.  The following" & _
            " items were found by using the regular expression you entered previously."
        '
        'txtRegEx
        '
        Me.txtRegEx.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegEx.Location = New System.Drawing.Point(96, 196)
        Me.txtRegEx.Name = "txtRegEx"
        Me.txtRegEx.Size = New System.Drawing.Size(252, 20)
        Me.txtRegEx.TabIndex = 12
        '
        'eprError
        '
        Me.eprError.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.eprError.ContainerControl = Me
        Me.eprError.Icon = CType(resources.GetObject("eprError.Icon"), System.Drawing.Icon)
        '
        'butRegExPreset
        '
        Me.butRegExPreset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butRegExPreset.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butRegExPreset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butRegExPreset.Location = New System.Drawing.Point(354, 198)
        Me.butRegExPreset.Name = "butRegExPreset"
        Me.butRegExPreset.Size = New System.Drawing.Size(42, 20)
        Me.butRegExPreset.TabIndex = 14
        Me.butRegExPreset.Text = "..."
        '
        'lblSelByRegex
        '
        Me.lblSelByRegex.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelByRegex.Location = New System.Drawing.Point(8, 200)
        Me.lblSelByRegex.Name = "lblSelByRegex"
        Me.lblSelByRegex.Size = New System.Drawing.Size(84, 16)
        Me.lblSelByRegex.TabIndex = 15
        Me.lblSelByRegex.Text = "Select by regex"
        '
        'cbxCaseSensitive
        '
        Me.cbxCaseSensitive.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxCaseSensitive.Location = New System.Drawing.Point(96, 224)
        Me.cbxCaseSensitive.Name = "cbxCaseSensitive"
        Me.cbxCaseSensitive.Size = New System.Drawing.Size(304, 20)
        Me.cbxCaseSensitive.TabIndex = 16
        Me.cbxCaseSensitive.Text = "The regular expression is case sensitive"
        '
        'butAnalyze
        '
        Me.butAnalyze.BackColor = System.Drawing.Color.Lime
        Me.butAnalyze.Enabled = False
        Me.butAnalyze.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butAnalyze.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butAnalyze.ForeColor = System.Drawing.Color.Black
        Me.butAnalyze.Image = CType(resources.GetObject("butAnalyze.Image"), System.Drawing.Image)
        Me.butAnalyze.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butAnalyze.Location = New System.Drawing.Point(8, 224)
        Me.butAnalyze.Name = "butAnalyze"
        Me.butAnalyze.Size = New System.Drawing.Size(80, 24)
        Me.butAnalyze.TabIndex = 17
        Me.butAnalyze.Text = "Analyze"
        Me.butAnalyze.UseVisualStyleBackColor = False
        '
        'ctxAnalyze
        '
        Me.ctxAnalyze.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ctxAnalyzeSelect, Me.ctxAnalyzeDeselect})
        '
        'ctxAnalyzeSelect
        '
        Me.ctxAnalyzeSelect.Index = 0
        Me.ctxAnalyzeSelect.Text = "Select"
        '
        'ctxAnalyzeDeselect
        '
        Me.ctxAnalyzeDeselect.Index = 1
        Me.ctxAnalyzeDeselect.Text = "Deselect"
        '
        'frmContentSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 312)
        Me.Name = "frmContentSelect"
        Me.stepNumber = 4
        Me.subTitle = "Content selection"
        Me.panStep.ResumeLayout(False)
        Me.panStep.PerformLayout()
        CType(Me.eprError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwItems As System.Windows.Forms.ListView
    Friend WithEvents ilsIcons As System.Windows.Forms.ImageList
    Friend WithEvents colItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtRegEx As System.Windows.Forms.TextBox
    Friend WithEvents eprError As System.Windows.Forms.ErrorProvider
    Friend WithEvents butRegExPreset As System.Windows.Forms.Button
    Friend WithEvents lblSelByRegex As System.Windows.Forms.Label
    Friend WithEvents cbxCaseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents butAnalyze As System.Windows.Forms.Button
    Friend WithEvents ctxAnalyze As System.Windows.Forms.ContextMenu
    Friend WithEvents ctxAnalyzeSelect As System.Windows.Forms.MenuItem
    Friend WithEvents ctxAnalyzeDeselect As System.Windows.Forms.MenuItem
    Friend WithEvents ctxRegExPresets As System.Windows.Forms.ContextMenu

End Class
