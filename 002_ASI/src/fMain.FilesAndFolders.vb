' Fills the form's list view ListW with a report for one of several views: a chosen folder, a
' chosen file, fixed and per-user system folder paths under MainDisk, every drive, or the files in
' the Fonts folder. Each view method (FolderInfo, FileInfo, sysFolder, LoadDrives, Fonts) clears
' ListW's rows and columns, adds its own column headers, then adds rows through the shared LWL
' item while the wait cursor is shown. Several of them step ProBar toward a Maximum equal to their
' number of value rows. FolderInfo and FileInfo share a layout that lines up FindDes, PathTex,
' ButLoad and BBut to the right of ProBar, and take their path either from a dialog or from their
' string argument. The chosen path is kept in CurrentPath, which CheckAttribute reads to set the
' attribute menu checks. OpenFolder and OpenDir pass a path to the shell through Process.Start,
' and OpenFolder takes that path from the second column of the selected row.
Imports System.IO

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Caption label of the path bar; FolderInfo and FileInfo set its text and use its Width to
    ''' place PathTex and the buttons after it.
    ''' </summary>
    Friend WithEvents FindDes As System.Windows.Forms.Label
    Friend WithEvents ButLoad As System.Windows.Forms.Button
    Friend WithEvents BBut As System.Windows.Forms.Button
    ''' <summary>
    ''' Relabelled by the two info views: "Open Folder" after FolderInfo, "Open" after FileInfo.
    ''' </summary>
    Friend WithEvents FFB1 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Hidden by FolderInfo and shown by FileInfo, so it is only offered while a file is the
    ''' subject.
    ''' </summary>
    Friend WithEvents FFB2 As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' With t = True the folder comes from a dialog and s is ignored; with t = False, s is used as
    ''' given. Writes fifteen value rows under three headings (the folder, its parent, its root).
    ''' </summary>
    Public Sub FolderInfo(ByVal t As Boolean, ByVal s As String)
        With Me
            FindDes.Text = "Folder Path:"
            ButLoad.Text = "Info"
            BBut.Text = "Browse..."

            FindDes.Visible = True
            PathTex.Visible = True
            ButLoad.Visible = True
            BBut.Visible = True

            ' Each Left is the sum of the widths to its left plus a small gap; e.g. ProBar.Width
            ' 200 and FindDes.Width 70 put FindDes at 206 and PathTex at 277, one pixel past the
            ' label's right edge at 276.
            PathTex.Top = ProBar.Top
            FindDes.Left = ProBar.Width + 6
            PathTex.Left = ProBar.Width + FindDes.Width + 7
            ButLoad.Left = ProBar.Width + FindDes.Width + PathTex.Width + 12
            BBut.Left = ProBar.Width + FindDes.Width + PathTex.Width + ButLoad.Width + 16

            .FFB2.Visible = False
            .FFB1.Text = "Open Folder"

            ListW.Visible = True
            ' Value starts at 0 so the fifteen increments below end exactly on Maximum; a step
            ' beyond Maximum would be rejected by the ProgressBar.
            ProBar.Value = 0
            ListW.Items.Clear()
            ListW.Columns.Clear()
            ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
            ListW.Columns.Add("Value", 500, HorizontalAlignment.Left)

            ' The list has already been cleared at this point, so a cancelled dialog leaves only
            ' the two column headers.
            If t = True Then
                Dim DirFold As New FolderBrowserDialog
                If DirFold.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' CurrentPath changes only after OK, so on cancel it keeps the previous path.
                    CurrentPath = Nothing
                    CurrentPath = DirFold.SelectedPath
                    PathTex.Text = CurrentPath
                Else
                    ' The wait cursor is not yet set on this path; resetting it only makes sure
                    ' the default cursor shows.
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

            Else
                ' In this branch PathTex is not updated and keeps whatever text the caller left
                ' there.
                CurrentPath = Nothing
                CurrentPath = s
            End If

            ' The path is not checked for existence here. For C:\Temp, the rows below give Name
            ' "Temp", Parent.Name "C:\" and Root.Name "C:\".
            Dim dirInfo As New System.IO.DirectoryInfo(CurrentPath)
            Me.Cursor = Cursors.WaitCursor
            ' 7 folder rows + 4 parent rows + 4 root rows = 15, one ProBar step each.
            ProBar.Maximum = 15

            ' Heading and blank rows have no image and no second column and do not step ProBar;
            ' OpenFolder ignores such rows.
            LWL = ListW.Items.Add("Folder Info")

            ' Every value row in this view uses image 17 from ListW's image list.
            LWL = ListW.Items.Add("Folder Name", 17)
            LWL.SubItems.Add(dirInfo.Name)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Folder Path", 17)
            LWL.SubItems.Add(dirInfo.FullName)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Creation Time", 17)
            LWL.SubItems.Add(dirInfo.CreationTime.ToString)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Last Access Time", 17)
            LWL.SubItems.Add(dirInfo.LastAccessTime.ToString)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Last Write Time", 17)
            LWL.SubItems.Add(dirInfo.LastWriteTime.ToString)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Parent Folder", 17)
            ' Parent is Nothing when the chosen folder is a drive root: this line and the Parent
            ' Folder Info rows are then left empty.
            LWL.SubItems.Add(dirInfo.Parent?.Name)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Root Folder", 17)
            LWL.SubItems.Add(dirInfo.Root.Name)
            ProBar.Value += 1

            LWL = ListW.Items.Add("")

            LWL = ListW.Items.Add("Parent Folder Info")

            LWL = ListW.Items.Add("Folder Name", 17)
            LWL.SubItems.Add(dirInfo.Parent?.Name)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Creation Time", 17)
            ' ?. covers the whole member chain, so for a root folder the row gets Nothing instead
            ' of raising on CreationTime.
            LWL.SubItems.Add(dirInfo.Parent?.CreationTime.ToString)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Last Access Time", 17)
            LWL.SubItems.Add(dirInfo.Parent?.LastAccessTime.ToString)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Last Write Time", 17)
            LWL.SubItems.Add(dirInfo.Parent?.LastWriteTime.ToString)
            ProBar.Value += 1

            LWL = ListW.Items.Add("")

            LWL = ListW.Items.Add("Root Folder Info")

            ' Root is read without ?. because it is at least the drive itself; this repeats the
            ' Root Folder value above.
            LWL = ListW.Items.Add("Root Name", 17)
            LWL.SubItems.Add(dirInfo.Root.Name)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Creation Time", 17)
            LWL.SubItems.Add(dirInfo.Root.CreationTime.ToString)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Last Access Time", 17)
            LWL.SubItems.Add(dirInfo.Root.LastAccessTime.ToString)
            ProBar.Value += 1

            LWL = ListW.Items.Add("Last Write Time", 17)
            LWL.SubItems.Add(dirInfo.Root.LastWriteTime.ToString)
            ProBar.Value += 1

            Me.Cursor = Cursors.Default

        End With
    End Sub

    ''' <summary>
    ''' Same flow as FolderInfo: t = True picks the file by dialog, t = False uses s. Writes eleven
    ''' value rows and then syncs the attribute menu items through CheckAttribute.
    ''' </summary>
    Public Sub FileInfo(ByVal t As Boolean, ByVal s As String)
        FindDes.Text = "File Path:"
        ButLoad.Text = "Info"
        BBut.Text = "Browse..."

        FindDes.Visible = True
        PathTex.Visible = True
        ButLoad.Visible = True
        BBut.Visible = True

        PathTex.Top = ProBar.Top
        FindDes.Left = ProBar.Width + 6
        PathTex.Left = ProBar.Width + FindDes.Width + 7
        ButLoad.Left = ProBar.Width + FindDes.Width + PathTex.Width + 12
        BBut.Left = ProBar.Width + FindDes.Width + PathTex.Width + ButLoad.Width + 16

        ' In file mode the menu offers "Open" and the attribute settings of the file in CurrentPath.
        FFB2.Visible = True
        FFB1.Text = "Open"

        ListW.Visible = True
        ProBar.Value = 0
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 500, HorizontalAlignment.Left)

        ' As in FolderInfo, the list is cleared before the dialog, so a cancelled dialog leaves
        ' only the headers and the old CurrentPath.
        If t = True Then
            Dim FileOp As New OpenFileDialog
            FileOp.Filter = "All Files (*.*)|*.*"
            If FileOp.ShowDialog = Windows.Forms.DialogResult.OK Then
                CurrentPath = FileOp.FileName
                PathTex.Text = CurrentPath
            Else
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Else
            ' PathTex is not updated here.
            CurrentPath = s
        End If

        ' CurrentPath must name an existing file: Length, and File.GetAttributes in
        ' CheckAttribute, raise an exception for a missing one.
        Dim F As New System.IO.FileInfo(CurrentPath)
        Me.Cursor = Cursors.WaitCursor
        ' Eleven rows from File Name to Read Only, one step each.
        ProBar.Maximum = 11

        LWL = ListW.Items.Add("File Info")

        LWL = ListW.Items.Add("File Name", 40)
        LWL.SubItems.Add(F.Name)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Extension", 40)
        LWL.SubItems.Add(F.Extension)
        ProBar.Value += 1

        ' Row 3 holds the path: FFB1 (Open) reads it from there.
        LWL = ListW.Items.Add("File Path", 40)
        LWL.SubItems.Add(F.FullName)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Folder", 40)
        LWL.SubItems.Add(F.DirectoryName)
        ProBar.Value += 1

        LWL = ListW.Items.Add("File Size(Bytes)", 40)
        LWL.SubItems.Add(CStr(F.Length))
        ProBar.Value += 1

        LWL = ListW.Items.Add("File Size(KB)", 40)
        ' Length / 1024 is a Double division, e.g. 1536 bytes gives "1.5" and 1000 gives
        ' "0.9765625"; CStr uses the current culture's decimal separator.
        LWL.SubItems.Add(CStr(F.Length / 1024))
        ProBar.Value += 1

        LWL = ListW.Items.Add("Creation Time", 40)
        LWL.SubItems.Add(F.CreationTime.ToString)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Last Access Time", 40)
        LWL.SubItems.Add(F.LastAccessTime.ToString)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Last Write Time", 40)
        LWL.SubItems.Add(F.LastWriteTime.ToString)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Attributes", 40)
        ' The flag names are joined by commas, e.g. "ReadOnly, Archive".
        LWL.SubItems.Add(F.Attributes.ToString)
        ProBar.Value += 1

        LWL = ListW.Items.Add("Read Only", 40)
        LWL.SubItems.Add(F.IsReadOnly.ToString)
        ProBar.Value += 1

        ' Runs after CurrentPath is set and reads the attributes again from disk, not from the
        ' rows above.
        CheckAttribute()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Checks the attribute menu items that the file in CurrentPath carries, and clears the others.
    ''' </summary>
    Private Sub CheckAttribute()
        ' Each check is one bit test against A. Normal is only set when no other attribute is, so
        ' for A = ReadOnly Or Archive, ReOn is checked while Nor and the rest are cleared; Archive
        ' has no menu item here.
        Dim A As FileAttributes = System.IO.File.GetAttributes(CurrentPath)
        Nor.Checked = (A And FileAttributes.Normal) <> 0
        ReOn.Checked = (A And FileAttributes.ReadOnly) <> 0
        Hidd.Checked = (A And FileAttributes.Hidden) <> 0
        Sys.Checked = (A And FileAttributes.System) <> 0
        Dev.Checked = (A And FileAttributes.Device) <> 0
        Offl.Checked = (A And FileAttributes.Offline) <> 0
        Temff.Checked = (A And FileAttributes.Temporary) <> 0
        Comp.Checked = (A And FileAttributes.Compressed) <> 0
        Enc.Checked = (A And FileAttributes.Encrypted) <> 0
    End Sub

    ''' <summary>
    ''' In the sysFolder and SysFolUser views every value row holds a folder path; in FolderInfo the
    ''' Folder Path and Parent rows do, and in FileInfo the Folder row.
    ''' </summary>
    Private Sub OpenFolder()
        ' Column 1 of the selected row is taken as the path. With no selected row, or a row
        ' without a second column, nothing is opened; a value that is no folder is reported.
        If ListW.SelectedItems.Count = 0 OrElse ListW.SelectedItems.Item(0).SubItems.Count < 2 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim FolderPath As String = ListW.SelectedItems.Item(0).SubItems.Item(1).Text
        If Not Directory.Exists(FolderPath) Then
            Me.Cursor = Cursors.Default
            MsgBox("Could not find folder path!", MsgBoxStyle.Critical, "Critical error!")
            Exit Sub
        End If
        ' The folder goes to the shell as is; afterwards the progress bar is filled, because there
        ' is no incremental work to show.
        Process.Start(FolderPath)
        ProBar.Value = ProBar.Maximum
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The path goes to Process.Start as given, so a file opens with its associated program and a
    ''' folder opens as a folder; nothing here checks that it exists.
    ''' </summary>
    Private Sub OpenDir(ByVal FilePath As String)
        Me.Cursor = Cursors.WaitCursor
        Process.Start(FilePath)
        ProBar.Value = ProBar.Maximum
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' w selects the list: "Common" for shared profile folders, "User" for one block per user
    ''' profile, "Other" for Windows and Program Files folders. Any other value leaves only the two
    ''' column headers.
    ''' </summary>
    Public Sub sysFolder(ByVal w As String)
        ' MainDisk is joined directly to the relative paths, so it must end in a separator; e.g.
        ' "C:\" gives "C:\Documents and Settings\".
        Dim dirInfo As New System.IO.DirectoryInfo(MainDisk & "Documents and Settings\")
        Dim File As String

        ' Only "User" lists the subfolders: "Common" and "Other" need no "Documents and Settings"
        ' under MainDisk.
        Dim ProfileDirs As System.IO.DirectoryInfo() = If(w = "User", dirInfo.GetDirectories, Nothing)

        With Me
            ListW.Visible = True
            ListW.Items.Clear()
            ListW.Columns.Clear()
            ListW.Columns.Add("System Folder", 180, HorizontalAlignment.Left)
            ListW.Columns.Add("Folder Path", 570, HorizontalAlignment.Left)

            Me.Cursor = Cursors.WaitCursor

            Select Case w
                Case "Common"

                    ' The rows are built from fixed relative paths and none is checked; a folder
                    ' that is missing is only reported when OpenFolder checks it.
                    LWL = ListW.Items.Add("Favorites", 7)
                    Dim FolderPath As String = MainDisk & "Documents and Settings\All Users\Favorites"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Start Menu", 45)
                    FolderPath = MainDisk & "Documents and Settings\All Users\Start Menu"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Programs", 7)
                    FolderPath = MainDisk & "Documents and Settings\All Users\Start Menu\Programs"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Accessories", 7)
                    FolderPath = MainDisk & "Documents and Settings\All Users\Start Menu\Programs\Accessories"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Templates", 7)
                    FolderPath = MainDisk & "Documents and Settings\All Users\Templates"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Aplication Data", 7)
                    FolderPath = MainDisk & "Documents and Settings\All Users\Application Data"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Startup", 7)
                    FolderPath = MainDisk & "Documents and Settings\All Users\Start Menu\Programs\Startup"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Desktop", 27)
                    FolderPath = MainDisk & "Documents and Settings\All Users\Desktop"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Network Service", 7)
                    FolderPath = MainDisk & "Documents and Settings\NetworkService"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Local Service", 7)
                    FolderPath = MainDisk & "Documents and Settings\LocalService"
                    LWL.SubItems.Add(FolderPath)

                Case "User"
                    dirInfo = New System.IO.DirectoryInfo(MainDisk & "Documents and Settings\")

                    ' Each profile folder that survives the filter adds its own block of rows
                    ' through SysFolUser, in the order GetDirectories returned them.
                    For Each di As System.IO.DirectoryInfo In ProfileDirs
                        File = di.Name
                        Select Case File
                            ' The empty Case skips the built-in profiles; every other subfolder is
                            ' treated as a user.
                            Case "All Users", "Default User", "LocalService", "NetworkService"
                            Case Else
                                SysFolUser(File)
                        End Select
                    Next

                Case "Other"

                    ' Every row in this view uses image 14; the label "Device" maps to
                    ' WINDOWS\inf.
                    LWL = ListW.Items.Add("WINDOWS", 14)
                    Dim FolderPath As String = MainDisk & "WINDOWS"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("System32", 14)
                    FolderPath = MainDisk & "WINDOWS\system32"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("System", 14)
                    FolderPath = MainDisk & "WINDOWS\system"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Program Files", 14)
                    FolderPath = MainDisk & "Program Files"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Common Files", 14)
                    FolderPath = MainDisk & "Program Files\Common Files"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Device", 14)
                    FolderPath = MainDisk & "WINDOWS\inf"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Fonts", 14)
                    FolderPath = MainDisk & "WINDOWS\Fonts"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Wallpaper", 14)
                    FolderPath = MainDisk & "WINDOWS\Web\Wallpaper"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Help", 14)
                    FolderPath = MainDisk & "WINDOWS\Help"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Media", 14)
                    FolderPath = MainDisk & "WINDOWS\Media"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Security", 14)
                    FolderPath = MainDisk & "WINDOWS\security"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Tasks", 14)
                    FolderPath = MainDisk & "WINDOWS\Tasks"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Web", 14)
                    FolderPath = MainDisk & "WINDOWS\Web"
                    LWL.SubItems.Add(FolderPath)

                    LWL = ListW.Items.Add("Windows Themes", 14)
                    FolderPath = MainDisk & "WINDOWS\Resources\Themes"
                    LWL.SubItems.Add(FolderPath)

            End Select

            ' ProBar is neither reset nor stepped in this view; it is only shown full, against
            ' whatever Maximum the previous view left.
            ProBar.Value = ProBar.Maximum
            Me.Cursor = Cursors.Default
        End With
    End Sub

    ''' <summary>
    ''' Appends a header row, 27 folder rows and a blank separator to ListW for one profile folder
    ''' name. The caller is expected to have cleared the list and set its columns.
    ''' </summary>
    Private Sub SysFolUser(ByVal user As String)
        Dim uf As String = "*User folder: " & user & "*"
        ' The header row's second column is the profile root, so OpenFolder on the header opens
        ' that folder.
        LWL = ListW.Items.Add(uf, 68)
        Dim FolderPath As String = MainDisk & "Documents and Settings\" & user
        LWL.SubItems.Add(FolderPath)

        ' uf is reused as the common prefix; e.g. MainDisk "C:\" and user "Guest" give
        ' "C:\Documents and Settings\Guest\", and the next row becomes "...\Guest\Application
        ' Data".
        uf = MainDisk & "Documents and Settings\" & user & "\"

        LWL = ListW.Items.Add("Application Data", 8)
        FolderPath = uf & "Application Data"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Cookies", 8)
        FolderPath = uf & "Cookies"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Desktop", 27)
        FolderPath = uf & "Desktop"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Favorites", 8)
        FolderPath = uf & "Favorites"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Local Settings", 8)
        FolderPath = uf & "Local Settings"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("LS Application Data", 8)
        FolderPath = uf & "Local Settings\Application Data"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("My Documents", 8)
        FolderPath = uf & "My Documents"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("My Music", 34)
        FolderPath = uf & "My Documents\My Music"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("My Pictures", 29)
        FolderPath = uf & "My Documents\My Pictures"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("NetHood", 8)
        FolderPath = uf & "NetHood"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("PrintHood", 8)
        FolderPath = uf & "PrintHood"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("SendTo", 8)
        FolderPath = uf & "SendTo"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Start Menu", 45)
        FolderPath = uf & "Start Menu"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Programs", 8)
        FolderPath = uf & "Start Menu\Programs"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Accessories", 8)
        FolderPath = uf & "Start Menu\Programs\Accessories"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Startup", 8)
        FolderPath = uf & "Start Menu\Programs\Startup"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Templates", 8)
        FolderPath = uf & "Templates"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("VSWebCache", 8)
        FolderPath = uf & "VSWebCache"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Windows", 8)
        FolderPath = uf & "WINDOWS"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("History", 8)
        FolderPath = uf & "Local Settings\History"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Temp", 8)
        FolderPath = uf & "Local Settings\Temp"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Temporary Internet Files", 8)
        FolderPath = uf & "Local Settings\Temporary Internet Files"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("CD Burning", 8)
        FolderPath = uf & "Local Settings\Application Data\Microsoft\CD Burning"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Address Book", 8)
        FolderPath = uf & "Application Data\Microsoft\Address Book"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Microsoft", 8)
        FolderPath = uf & "Application Data\Microsoft"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("LS Microsoft", 8)
        FolderPath = uf & "Local Settings\Application Data\Microsoft"
        LWL.SubItems.Add(FolderPath)

        LWL = ListW.Items.Add("Administrative Tools", 8)
        FolderPath = uf & "Start Menu\Programs\Administrative Tools"
        LWL.SubItems.Add(FolderPath)

        ' The separator has an empty second column, so it passes OpenFolder's column check and
        ' then fails its Directory.Exists test.
        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")
    End Sub

    ''' <summary>
    ''' For each drive the FileSystemObject reports, adds a letter heading, six info rows, fourteen
    ''' size rows and a blank row, and steps ProBar once per drive.
    ''' </summary>
    Public Sub LoadDrives()
        ' Any statement that raises an error is skipped and the next one runs; when a value read
        ' inside a SubItems.Add call fails, the whole Add is skipped and that row keeps a single
        ' column.
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        Dim Ext, Cach As String
        Dim WhatDrive As Integer = 0

        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 180, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 570, HorizontalAlignment.Left)

        ProBar.Value = 0

        ' Drive data comes from the Scripting Runtime COM FileSystemObject and its Drives
        ' collection.
        Dim oFS As Scripting.FileSystemObject = New Scripting.FileSystemObjectClass
        Dim oHDD As Scripting.Drive

        ' One step per drive, so Value reaches Maximum when the loop ends.
        ProBar.Maximum = oFS.Drives.Count

        For Each oHDD In oFS.Drives
            ProBar.Value += 1

            ' Image index by drive type; Fixed and Remote share 57, RamDisk and UnknownType share
            ' 59.
            Select Case oHDD.DriveType
                Case Scripting.DriveTypeConst.CDRom
                    WhatDrive = 58
                Case Scripting.DriveTypeConst.Fixed
                    WhatDrive = 57
                Case Scripting.DriveTypeConst.RamDisk
                    WhatDrive = 59
                Case Scripting.DriveTypeConst.Remote
                    WhatDrive = 57
                Case Scripting.DriveTypeConst.Removable
                    WhatDrive = 56
                Case Scripting.DriveTypeConst.UnknownType
                    WhatDrive = 59
            End Select

            ' The heading row is the drive letter with a colon, e.g. "C:", with no image or second
            ' column.
            Ext = oHDD.DriveLetter & ":"
            LWL = ListW.Items.Add(Ext)

            LWL = ListW.Items.Add("Drive Path", WhatDrive)
            ' Path has no trailing separator, so "C:" becomes "C:\".
            Ext = oHDD.Path & "\"
            LWL.SubItems.Add(Ext)

            LWL = ListW.Items.Add("DriveType", WhatDrive)
            LWL.SubItems.Add(oHDD.DriveType.ToString)

            LWL = ListW.Items.Add("File System", WhatDrive)
            LWL.SubItems.Add(oHDD.FileSystem.ToString)

            LWL = ListW.Items.Add("Serial Number", WhatDrive)
            LWL.SubItems.Add(oHDD.SerialNumber.ToString)

            LWL = ListW.Items.Add("Share Name", WhatDrive)
            LWL.SubItems.Add(oHDD.ShareName.ToString)

            LWL = ListW.Items.Add("Volume Name", WhatDrive)
            LWL.SubItems.Add(oHDD.VolumeName.ToString())

            ' A zero TotalSize fills all fourteen size rows with "-", so the percentage divisions
            ' in the other branch never divide by zero. Both branches add the same rows in the
            ' same order.
            If oHDD.TotalSize = 0 Then
                Cach = "-"

                LWL = ListW.Items.Add("Total Size(Bytes)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Total Size(KB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Total Size(MB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Total Size(GB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space(Bytes)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space(KB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space(MB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space(GB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space(Bytes)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space(KB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space(MB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space(GB)", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("")

            Else
                LWL = ListW.Items.Add("Total Size(Bytes)", WhatDrive)
                Cach = CStr(oHDD.TotalSize)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Total Size(KB)", WhatDrive)
                ' The divisors are 1024, 1024² and 1024³; e.g. 500107862016 bytes give about
                ' 465.76 in the GB row.
                Cach = CStr(oHDD.TotalSize / 1024)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Total Size(MB)", WhatDrive)
                Cach = CStr(oHDD.TotalSize / 1048576)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Total Size(GB)", WhatDrive)
                Cach = CStr(oHDD.TotalSize / 1073741824)
                LWL.SubItems.Add(Cach)

                ' Int rounds down, so with a third of the disk free this shows "33 %" and Used
                ' Space shows "66 %"; the two can add to 99 rather than 100.
                Cach = CStr(Int((oHDD.FreeSpace / oHDD.TotalSize) * 100))
                If Cach = "" Then
                Else
                    Cach = Cach & " %"
                End If

                LWL = ListW.Items.Add("Free Space", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space(Bytes)", WhatDrive)
                Cach = CStr(oHDD.FreeSpace)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space(KB)", WhatDrive)
                Cach = CStr(oHDD.FreeSpace / 1024)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space(MB)", WhatDrive)
                Cach = CStr(oHDD.FreeSpace / 1048576)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Free Space(GB)", WhatDrive)
                Cach = CStr(oHDD.FreeSpace / 1073741824)
                LWL.SubItems.Add(Cach)

                ' Used space is TotalSize minus FreeSpace, and this percentage is rounded down in
                ' the same way as the free one.
                Cach = CStr(Int(((oHDD.TotalSize - oHDD.FreeSpace) / oHDD.TotalSize) * 100))
                If Cach = "" Then
                Else
                    Cach = Cach & " %"
                End If

                LWL = ListW.Items.Add("Used Space", WhatDrive)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space(Bytes)", WhatDrive)
                Cach = CStr(oHDD.TotalSize - oHDD.FreeSpace)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space(KB)", WhatDrive)
                Cach = CStr((oHDD.TotalSize - oHDD.FreeSpace) / 1024)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space(MB)", WhatDrive)
                Cach = CStr((oHDD.TotalSize - oHDD.FreeSpace) / 1048576)
                LWL.SubItems.Add(Cach)

                LWL = ListW.Items.Add("Used Space(GB)", WhatDrive)
                Cach = CStr((oHDD.TotalSize - oHDD.FreeSpace) / 1073741824)
                LWL.SubItems.Add(Cach)

                ' A blank row ends each drive's block.
                LWL = ListW.Items.Add("")

            End If
        Next

        ' The last drive has already brought Value to Maximum; setting it again leaves the bar
        ' full.
        ProBar.Value = ProBar.Maximum
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists every file in the Fonts folder, whatever its extension, as one row with image 121 and
    ''' two date columns. ProBar is not stepped, only shown full.
    ''' </summary>
    Public Sub Fonts()
        Me.Cursor = Cursors.WaitCursor

        Dim dirInfo As New System.IO.DirectoryInfo(MainDisk & "\WINDOWS\Fonts\")
        Dim FileRead As System.IO.FileInfo
        ' The file list is read before ListW is cleared, so an exception from GetFiles leaves the
        ' previous view in the list.
        Dim FontFiles As System.IO.FileInfo() = dirInfo.GetFiles

        With Me

            ListW.Visible = True
            ListW.Items.Clear()
            ListW.Columns.Clear()
            ListW.Columns.Add("Font full Name", 200, HorizontalAlignment.Left)
            ListW.Columns.Add("Creation Time", 150, HorizontalAlignment.Left)
            ListW.Columns.Add("Last Access Time", 150, HorizontalAlignment.Left)

            For Each FileRead In FontFiles
                LWL = ListW.Items.Add(FileRead.Name, 121)
                ' CStr formats the dates with the current culture's general date format.
                LWL.SubItems.Add(CStr(FileRead.CreationTime))
                LWL.SubItems.Add(CStr(FileRead.LastAccessTime))
            Next

            ProBar.Value = ProBar.Maximum
            Me.Cursor = Cursors.Default
        End With
    End Sub

End Class
