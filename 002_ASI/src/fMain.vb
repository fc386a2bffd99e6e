Imports System.Management
Imports System.IO
Imports System.Resources
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Builds the controls, then prepares the status-bar worker thread without starting it, so
    ''' whatever code starts UsageCMC must run after this constructor has finished.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'The status bar thread and its period in milliseconds.
        FMS = 1000
        ' The thread runs the Usage method, and FMS above is set before the thread can run, giving
        ' 1000 ms as its period.
        UsageCMC = New System.Threading.Thread(AddressOf Usage)
        ' As a background thread it does not keep the process alive once the form closes and the
        ' foreground threads end.
        UsageCMC.IsBackground = True
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The menu bar, holding File (Exit), Tools (Writte List to File) and About (Information) in
    ''' that index order.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents ItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents ItemExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Holds the 16x16 images that TreeHS node image indices point into, such as 113 for Software,
    ''' and it also serves as the small-icon list for ListW, so reordering its images changes both
    ''' views.
    ''' </summary>
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Holds the 32x32 images that ListW uses in large-icon view.
    ''' </summary>
    Friend WithEvents LaImL As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Holds New Process, a separator, the This Process submenu, another separator and Refresh, so
    ''' menu indexes run 0 to 4.
    ''' </summary>
    Friend WithEvents ConMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents But1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Non1 As System.Windows.Forms.MenuItem
    Friend WithEvents But2 As System.Windows.Forms.MenuItem
    Friend WithEvents But3 As System.Windows.Forms.MenuItem
    Friend WithEvents But4 As System.Windows.Forms.MenuItem
    Friend WithEvents But5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Holds P1 to P6, running from Real Time at index 0 down to Low at index 5.
    ''' </summary>
    Friend WithEvents Sett1 As System.Windows.Forms.MenuItem
    Friend WithEvents Sett2 As System.Windows.Forms.MenuItem
    Friend WithEvents Sett3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents RefBut1 As System.Windows.Forms.MenuItem
    Friend WithEvents UniConMenu As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Holds service commands, with Start, Stop, Pause and Continue at indexes 2 to 5.
    ''' </summary>
    Friend WithEvents ConMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents SeSt1 As System.Windows.Forms.MenuItem
    Friend WithEvents SeSt2 As System.Windows.Forms.MenuItem
    Friend WithEvents SeSt3 As System.Windows.Forms.MenuItem
    Friend WithEvents SeSt4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents RefBut2 As System.Windows.Forms.MenuItem
    Friend WithEvents ConMenu3 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents Nor As System.Windows.Forms.MenuItem
    Friend WithEvents ReOn As System.Windows.Forms.MenuItem
    Friend WithEvents Hidd As System.Windows.Forms.MenuItem
    Friend WithEvents Sys As System.Windows.Forms.MenuItem
    Friend WithEvents Dev As System.Windows.Forms.MenuItem
    Friend WithEvents Offl As System.Windows.Forms.MenuItem
    Friend WithEvents Temff As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents Comp As System.Windows.Forms.MenuItem
    Friend WithEvents Enc As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Holds three items with empty text that alternate with two separators, and all five start
    ''' hidden.
    ''' </summary>
    Friend WithEvents UniConMenuX As System.Windows.Forms.ContextMenu
    Friend WithEvents SPC2 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Holds Add/Remove and Refresh with a separator between them.
    ''' </summary>
    Friend WithEvents ConMenu5 As System.Windows.Forms.ContextMenu
    Friend WithEvents AddBut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents RefBut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fMain))
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.ItemFile = New System.Windows.Forms.MenuItem
        Me.ItemExit = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.TreeHS = New System.Windows.Forms.TreeView
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListW = New System.Windows.Forms.ListView
        Me.LaImL = New System.Windows.Forms.ImageList(Me.components)
        Me.ConMenu1 = New System.Windows.Forms.ContextMenu
        Me.But1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.Non1 = New System.Windows.Forms.MenuItem
        Me.But2 = New System.Windows.Forms.MenuItem
        Me.But3 = New System.Windows.Forms.MenuItem
        Me.But4 = New System.Windows.Forms.MenuItem
        Me.But5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.Sett1 = New System.Windows.Forms.MenuItem
        Me.P1 = New System.Windows.Forms.MenuItem
        Me.P2 = New System.Windows.Forms.MenuItem
        Me.P3 = New System.Windows.Forms.MenuItem
        Me.P4 = New System.Windows.Forms.MenuItem
        Me.P5 = New System.Windows.Forms.MenuItem
        Me.P6 = New System.Windows.Forms.MenuItem
        Me.Sett2 = New System.Windows.Forms.MenuItem
        Me.P7 = New System.Windows.Forms.MenuItem
        Me.P8 = New System.Windows.Forms.MenuItem
        Me.Sett3 = New System.Windows.Forms.MenuItem
        Me.P9 = New System.Windows.Forms.MenuItem
        Me.P10 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.RefBut1 = New System.Windows.Forms.MenuItem
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.UniConMenu = New System.Windows.Forms.ContextMenu
        Me.UniBut1 = New System.Windows.Forms.MenuItem
        Me.FindDes = New System.Windows.Forms.Label
        Me.ConMenu2 = New System.Windows.Forms.ContextMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.SeSt1 = New System.Windows.Forms.MenuItem
        Me.SeSt2 = New System.Windows.Forms.MenuItem
        Me.SeSt3 = New System.Windows.Forms.MenuItem
        Me.SeSt4 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.RefBut2 = New System.Windows.Forms.MenuItem
        Me.PathTex = New System.Windows.Forms.TextBox
        Me.ButLoad = New System.Windows.Forms.Button
        Me.BBut = New System.Windows.Forms.Button
        Me.ConMenu3 = New System.Windows.Forms.ContextMenu
        Me.FFB1 = New System.Windows.Forms.MenuItem
        Me.FFB2 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.Nor = New System.Windows.Forms.MenuItem
        Me.ReOn = New System.Windows.Forms.MenuItem
        Me.Hidd = New System.Windows.Forms.MenuItem
        Me.Sys = New System.Windows.Forms.MenuItem
        Me.Dev = New System.Windows.Forms.MenuItem
        Me.Offl = New System.Windows.Forms.MenuItem
        Me.Temff = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.Comp = New System.Windows.Forms.MenuItem
        Me.Enc = New System.Windows.Forms.MenuItem
        Me.UniConMenuX = New System.Windows.Forms.ContextMenu
        Me.UNi1 = New System.Windows.Forms.MenuItem
        Me.SPC1 = New System.Windows.Forms.MenuItem
        Me.UNi2 = New System.Windows.Forms.MenuItem
        Me.SPC2 = New System.Windows.Forms.MenuItem
        Me.UNi3 = New System.Windows.Forms.MenuItem
        Me.ConMenu5 = New System.Windows.Forms.ContextMenu
        Me.AddBut = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.RefBut = New System.Windows.Forms.MenuItem
        Me.ProBar = New System.Windows.Forms.ProgressBar
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.UniBut = New System.Windows.Forms.Button
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ItemFile, Me.MenuItem1, Me.MenuItem5})
        '
        'ItemFile
        '
        Me.ItemFile.Index = 0
        Me.ItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ItemExit})
        Me.ItemFile.Text = "File"
        '
        'ItemExit
        '
        Me.ItemExit.Index = 0
        Me.ItemExit.Text = "Exit       "
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem12})
        Me.MenuItem1.Text = "Tools"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 0
        Me.MenuItem12.Text = "Writte List to File"
        '
        'TreeHS
        '
        Me.TreeHS.BackColor = System.Drawing.SystemColors.Window
        Me.TreeHS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeHS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TreeHS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TreeHS.ImageList = Me.ImageList
        Me.TreeHS.ItemHeight = 18
        Me.TreeHS.Location = New System.Drawing.Point(9, 6)
        Me.TreeHS.Name = "TreeHS"
        Me.TreeHS.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Software", 113, 113, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Files and Folders", 48, 48, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("File Info", 40, 40), New System.Windows.Forms.TreeNode("Folder Info", 17, 17), New System.Windows.Forms.TreeNode("Logical Drives", 57, 57), New System.Windows.Forms.TreeNode("System Folders", 18, 18, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Common", 7, 7), New System.Windows.Forms.TreeNode("User", 8, 8), New System.Windows.Forms.TreeNode("Other", 14, 14)}), New System.Windows.Forms.TreeNode("File Types", 35, 35)}), New System.Windows.Forms.TreeNode("Services Control", 49, 49), New System.Windows.Forms.TreeNode("Event Viewer", 52, 52, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("General", 52, 52), New System.Windows.Forms.TreeNode("Application", 52, 52), New System.Windows.Forms.TreeNode("System", 52, 52), New System.Windows.Forms.TreeNode("Security", 52, 52)}), New System.Windows.Forms.TreeNode("Operating System", 62, 62, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("OS Info", 36, 36), New System.Windows.Forms.TreeNode("Using OS", 30, 30), New System.Windows.Forms.TreeNode("System Info", 40, 40), New System.Windows.Forms.TreeNode("Update", 4, 4, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Visit Web for Update", 69, 69), New System.Windows.Forms.TreeNode("Auto Update", 106, 106), New System.Windows.Forms.TreeNode("QFE - Updates", 107, 107)}), New System.Windows.Forms.TreeNode("PC Configuration", 9, 9), New System.Windows.Forms.TreeNode("Users Groups", 122, 122, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Groups", 122, 122), New System.Windows.Forms.TreeNode("Users", 68, 68)}), New System.Windows.Forms.TreeNode("OS Platform", 65, 65)}), New System.Windows.Forms.TreeNode("Processes", 54, 54), New System.Windows.Forms.TreeNode("Installed Programs", 55, 55), New System.Windows.Forms.TreeNode("Drivers", 26, 26), New System.Windows.Forms.TreeNode("Control Panel", 119, 119), New System.Windows.Forms.TreeNode("Globalization", 28, 28, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Region Info", 3, 3), New System.Windows.Forms.TreeNode("Culture Info", 86, 86), New System.Windows.Forms.TreeNode("Time Zone", 64, 64)}), New System.Windows.Forms.TreeNode("StartUp", 110, 110), New System.Windows.Forms.TreeNode("Shares", 114, 114), New System.Windows.Forms.TreeNode("Components", 1, 1), New System.Windows.Forms.TreeNode("BIOS", 23, 23), New System.Windows.Forms.TreeNode("Fonts", 19, 19)}), New System.Windows.Forms.TreeNode("Hardware", 44, 44, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Hardware ", 89, 89, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Hardware System", 89, 89), New System.Windows.Forms.TreeNode("Devices", 62, 62), New System.Windows.Forms.TreeNode("Add New Hardware", 120, 120)}), New System.Windows.Forms.TreeNode("Motherboard", 100, 100, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Motherboard Info", 100, 100), New System.Windows.Forms.TreeNode("CPU", 101, 101), New System.Windows.Forms.TreeNode("Memory - RAM", 95, 95), New System.Windows.Forms.TreeNode("Ports", 104, 104)}), New System.Windows.Forms.TreeNode("Drives", 57, 57, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Physical Drives", 57, 57), New System.Windows.Forms.TreeNode("Optical Drives", 58, 58), New System.Windows.Forms.TreeNode("Floppy Drive", 56, 56)}), New System.Windows.Forms.TreeNode("Video", 96, 96, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Video Card", 102, 102), New System.Windows.Forms.TreeNode("Monitor", 65, 65)}), New System.Windows.Forms.TreeNode("Input", 97, 97, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Pointing Device", 73, 73), New System.Windows.Forms.TreeNode("Keyboard", 97, 97)}), New System.Windows.Forms.TreeNode("Output", 98, 98, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Printers", 103, 103)}), New System.Windows.Forms.TreeNode("Sound Devices", 60, 60, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Sound Card", 102, 102)})}), New System.Windows.Forms.TreeNode("Network", 66, 66, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Global Network Info", 131, 131), New System.Windows.Forms.TreeNode("Network Connections", 125, 125, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Network Connections Info", 125, 125)}), New System.Windows.Forms.TreeNode("Modem", 130, 130), New System.Windows.Forms.TreeNode("Network Cards", 101, 101), New System.Windows.Forms.TreeNode("Network Configuration", 129, 129)})})
        Me.TreeHS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TreeHS.ShowRootLines = False
        Me.TreeHS.Size = New System.Drawing.Size(237, 384)
        Me.TreeHS.TabIndex = 1
        '
        'ImageList
        '
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ListW
        '
        Me.ListW.BackColor = System.Drawing.SystemColors.Window
        Me.ListW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListW.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ListW.ForeColor = System.Drawing.Color.Black
        Me.ListW.FullRowSelect = True
        Me.ListW.LargeImageList = Me.LaImL
        Me.ListW.Location = New System.Drawing.Point(258, 6)
        Me.ListW.MultiSelect = False
        Me.ListW.Name = "ListW"
        Me.ListW.Size = New System.Drawing.Size(498, 372)
        Me.ListW.SmallImageList = Me.ImageList
        Me.ListW.TabIndex = 5
        Me.ListW.View = System.Windows.Forms.View.Details
        Me.ListW.Visible = False
        '
        'LaImL
        '
        Me.LaImL.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.LaImL.ImageSize = New System.Drawing.Size(32, 32)
        Me.LaImL.ImageStream = CType(resources.GetObject("LaImL.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LaImL.TransparentColor = System.Drawing.Color.Transparent
        '
        'ConMenu1
        '
        Me.ConMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.But1, Me.MenuItem3, Me.Non1, Me.MenuItem7, Me.RefBut1})
        '
        'But1
        '
        Me.But1.Index = 0
        Me.But1.Text = "New Process"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'Non1
        '
        Me.Non1.Index = 2
        Me.Non1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.But2, Me.But3, Me.But4, Me.But5, Me.MenuItem6, Me.Sett1, Me.Sett2, Me.Sett3})
        Me.Non1.Text = "This Process"
        '
        'But2
        '
        Me.But2.Index = 0
        Me.But2.Text = "End"
        '
        'But3
        '
        Me.But3.Index = 1
        Me.But3.Text = "More..."
        '
        'But4
        '
        Me.But4.Index = 2
        Me.But4.Text = "Threads"
        '
        'But5
        '
        Me.But5.Index = 3
        Me.But5.Text = "Modules"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 4
        Me.MenuItem6.Text = "-"
        '
        'Sett1
        '
        Me.Sett1.Index = 5
        Me.Sett1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.P1, Me.P2, Me.P3, Me.P4, Me.P5, Me.P6})
        Me.Sett1.Text = "Set Priority"
        '
        'P1
        '
        Me.P1.Index = 0
        Me.P1.Text = "Real Time"
        '
        'P2
        '
        Me.P2.Index = 1
        Me.P2.Text = "High"
        '
        'P3
        '
        Me.P3.Index = 2
        Me.P3.Text = "Above Normal"
        '
        'P4
        '
        Me.P4.Index = 3
        Me.P4.Text = "Normal"
        '
        'P5
        '
        Me.P5.Index = 4
        Me.P5.Text = "Below Normal"
        '
        'P6
        '
        Me.P6.Index = 5
        Me.P6.Text = "Low"
        '
        'Sett2
        '
        Me.Sett2.Index = 6
        Me.Sett2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.P7, Me.P8})
        Me.Sett2.Text = "Set Priority Boost"
        '
        'P7
        '
        Me.P7.Index = 0
        Me.P7.Text = "True"
        '
        'P8
        '
        Me.P8.Index = 1
        Me.P8.Text = "False"
        '
        'Sett3
        '
        Me.Sett3.Index = 7
        Me.Sett3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.P9, Me.P10})
        Me.Sett3.Text = "Set Raising Events"
        '
        'P9
        '
        Me.P9.Index = 0
        Me.P9.Text = "True"
        '
        'P10
        '
        Me.P10.Index = 1
        Me.P10.Text = "False"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "-"
        '
        'RefBut1
        '
        Me.RefBut1.Index = 4
        Me.RefBut1.Text = "Refresh"
        '
        'Timer
        '
        Me.Timer.Interval = 1000
        '
        'UniConMenu
        '
        Me.UniConMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.UniBut1})
        '
        'UniBut1
        '
        Me.UniBut1.Index = 0
        Me.UniBut1.Text = "Text"
        '
        'FindDes
        '
        Me.FindDes.AutoSize = True
        Me.FindDes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FindDes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FindDes.Location = New System.Drawing.Point(264, 426)
        Me.FindDes.Name = "FindDes"
        Me.FindDes.Size = New System.Drawing.Size(0, 16)
        Me.FindDes.TabIndex = 13
        Me.FindDes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FindDes.Visible = False
        '
        'ConMenu2
        '
        Me.ConMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem4, Me.SeSt1, Me.SeSt2, Me.SeSt3, Me.SeSt4, Me.MenuItem8, Me.RefBut2})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "More..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'SeSt1
        '
        Me.SeSt1.Index = 2
        Me.SeSt1.Text = "Start service"
        '
        'SeSt2
        '
        Me.SeSt2.Index = 3
        Me.SeSt2.Text = "Stop Service"
        '
        'SeSt3
        '
        Me.SeSt3.Index = 4
        Me.SeSt3.Text = "Pause Service"
        '
        'SeSt4
        '
        Me.SeSt4.Index = 5
        Me.SeSt4.Text = "Continue Service"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 6
        Me.MenuItem8.Text = "-"
        '
        'RefBut2
        '
        Me.RefBut2.Index = 7
        Me.RefBut2.Text = "Refresh"
        '
        'PathTex
        '
        Me.PathTex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PathTex.Location = New System.Drawing.Point(270, 393)
        Me.PathTex.Name = "PathTex"
        Me.PathTex.Size = New System.Drawing.Size(204, 20)
        Me.PathTex.TabIndex = 15
        Me.PathTex.Text = ""
        Me.PathTex.Visible = False
        '
        'ButLoad
        '
        Me.ButLoad.BackColor = System.Drawing.SystemColors.Control
        Me.ButLoad.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ButLoad.Location = New System.Drawing.Point(588, 390)
        Me.ButLoad.Name = "ButLoad"
        Me.ButLoad.Size = New System.Drawing.Size(57, 21)
        Me.ButLoad.TabIndex = 16
        Me.ButLoad.Visible = False
        '
        'BBut
        '
        Me.BBut.BackColor = System.Drawing.SystemColors.Control
        Me.BBut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BBut.Location = New System.Drawing.Point(486, 393)
        Me.BBut.Name = "BBut"
        Me.BBut.Size = New System.Drawing.Size(84, 21)
        Me.BBut.TabIndex = 17
        Me.BBut.Visible = False
        '
        'ConMenu3
        '
        Me.ConMenu3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FFB1, Me.FFB2})
        '
        'FFB1
        '
        Me.FFB1.Index = 0
        Me.FFB1.Text = "Open"
        '
        'FFB2
        '
        Me.FFB2.Index = 1
        Me.FFB2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem13, Me.MenuItem14})
        Me.FFB2.Text = "File Settings"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 0
        Me.MenuItem13.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Nor, Me.ReOn, Me.Hidd, Me.Sys, Me.Dev, Me.Offl, Me.Temff})
        Me.MenuItem13.Text = "Attribute"
        '
        'Nor
        '
        Me.Nor.Index = 0
        Me.Nor.Text = "Normal"
        '
        'ReOn
        '
        Me.ReOn.Index = 1
        Me.ReOn.Text = "Read-only"
        '
        'Hidd
        '
        Me.Hidd.Index = 2
        Me.Hidd.Text = "Hidden"
        '
        'Sys
        '
        Me.Sys.Index = 3
        Me.Sys.Text = "System"
        '
        'Dev
        '
        Me.Dev.Index = 4
        Me.Dev.Text = "Device"
        '
        'Offl
        '
        Me.Offl.Index = 5
        Me.Offl.Text = "Offline"
        '
        'Temff
        '
        Me.Temff.Index = 6
        Me.Temff.Text = "Temporary"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 1
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Comp, Me.Enc})
        Me.MenuItem14.Text = "Compress"
        '
        'Comp
        '
        Me.Comp.Index = 0
        Me.Comp.Text = "Compress"
        '
        'Enc
        '
        Me.Enc.Index = 1
        Me.Enc.Text = "Encrypt"
        '
        'UniConMenuX
        '
        Me.UniConMenuX.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.UNi1, Me.SPC1, Me.UNi2, Me.SPC2, Me.UNi3})
        '
        'UNi1
        '
        Me.UNi1.Index = 0
        Me.UNi1.Text = ""
        Me.UNi1.Visible = False
        '
        'SPC1
        '
        Me.SPC1.Index = 1
        Me.SPC1.Text = "-"
        Me.SPC1.Visible = False
        '
        'UNi2
        '
        Me.UNi2.Index = 2
        Me.UNi2.Text = ""
        Me.UNi2.Visible = False
        '
        'SPC2
        '
        Me.SPC2.Index = 3
        Me.SPC2.Text = "-"
        Me.SPC2.Visible = False
        '
        'UNi3
        '
        Me.UNi3.Index = 4
        Me.UNi3.Text = ""
        Me.UNi3.Visible = False
        '
        'ConMenu5
        '
        Me.ConMenu5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AddBut, Me.MenuItem11, Me.RefBut})
        '
        'AddBut
        '
        Me.AddBut.Index = 0
        Me.AddBut.Text = "Add/Remove"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 1
        Me.MenuItem11.Text = "-"
        '
        'RefBut
        '
        Me.RefBut.Index = 2
        Me.RefBut.Text = "Refresh"
        '
        'ProBar
        '
        Me.ProBar.Location = New System.Drawing.Point(3, 399)
        Me.ProBar.Name = "ProBar"
        Me.ProBar.Size = New System.Drawing.Size(243, 23)
        Me.ProBar.TabIndex = 18
        '
        'StatusBar
        '
        Me.StatusBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.StatusBar.Location = New System.Drawing.Point(0, 409)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(733, 22)
        Me.StatusBar.TabIndex = 19
        '
        'UniBut
        '
        Me.UniBut.BackColor = System.Drawing.SystemColors.Control
        Me.UniBut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.UniBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.UniBut.Location = New System.Drawing.Point(654, 393)
        Me.UniBut.Name = "UniBut"
        Me.UniBut.Size = New System.Drawing.Size(80, 21)
        Me.UniBut.TabIndex = 20
        Me.UniBut.Visible = False
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9})
        Me.MenuItem5.Text = "About"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 0
        Me.MenuItem9.Text = "Information"
        '
        'fMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(733, 431)
        Me.Controls.Add(Me.UniBut)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.ProBar)
        Me.Controls.Add(Me.BBut)
        Me.Controls.Add(Me.ButLoad)
        Me.Controls.Add(Me.PathTex)
        Me.Controls.Add(Me.FindDes)
        Me.Controls.Add(Me.ListW)
        Me.Controls.Add(Me.TreeHS)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(500, 300)
        Me.Name = "fMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced System Information by Sample Author"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
