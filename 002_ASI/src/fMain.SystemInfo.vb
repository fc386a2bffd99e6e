' Fills the form's ListW list view with read-only pages about the running system, and can start a
' browser on the update site. systInfo, UsingOS and OSInfo each clear both the items and the
' columns, then rebuild a Field/Value pair of columns and add rows. A row's value goes into its
' first subitem. OSInfo hands the row filling to Management. siteUpdate instead switches the list
' to large icons and shows a single item, and StartUpdate starts an external process. Rows go
' through the shared LWL variable, and most methods end by setting ProBar to its Maximum.
Imports System.Drawing
Imports System.Management
Imports System.ServiceProcess
Imports System.DirectoryServices
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic


Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that a method of this class can handle its events with a Handles
    ''' clause; UsingOS is the method here that starts it.
    ''' </summary>
    Friend WithEvents Timer As System.Windows.Forms.Timer


    ''' <summary>
    ''' Drive prefix that StartUpdate puts before a path literal that already begins with a
    ''' backslash, so a value such as C: with no trailing backslash gives C:\Program Files\Internet
    ''' Explorer\IEXPLORE.exe.
    ''' </summary>
    Dim MainDisk As String


    ''' <summary>
    ''' Builds a grouped report of SystemInformation values. Each group starts with a plain heading
    ''' row that has no image and no value. Its data rows pass the group's image index as the second
    ''' Add argument. An empty row with an empty value closes every group except the last one,
    ''' Other.
    ''' </summary>
    Sub systInfo()
        Cursor = Cursors.WaitCursor

        ' The two columns only appear when ListW.View is Details. This method leaves View as it
        ' is: the tree's selection sets Details before each page, after siteUpdate's LargeIcon too.
        ListW.Visible = True
        ' Columns are cleared together with the items, so calling this page again, or after
        ' another page, does not pile up extra Field and Value columns.
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ' The Field column is 270 wide here against 200 on the UsingOS and OSInfo pages, which
        ' leaves room for long labels such as Primary Monitor Maximized Window Size.
        ListW.Columns.Add("Field", 270, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 400, HorizontalAlignment.Left)
        ' Heading rows are added without keeping the returned item, because they never get a value
        ' subitem.
        ListW.Items.Add("Screen")
        ' LWL is not declared in this method, so after it returns LWL still refers to the last row
        ' added here, the User Interactive row.
        LWL = ListW.Items.Add("Screen Resolution", 75)
        Dim ASTR As String

        ' The resolution is the primary monitor's. VirtualScreen, in the next rows, is the bounding
        ' rectangle of all monitors together.
        ASTR = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width.ToString + " by " + _
        System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height.ToString + " pixels"
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Virtual Screen Size", 75)
        ' When a second monitor sits left of or above the primary one, VirtualScreen grows past
        ' the primary size, and its X or Y in the next row becomes negative, for example X =
        ' -1280.
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.VirtualScreen.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.VirtualScreen.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Virtual Screen Location", 75)
        ASTR = "X = " + System.Windows.Forms.SystemInformation.VirtualScreen.X.ToString + _
             ", " + "Y = " + System.Windows.Forms.SystemInformation.VirtualScreen.Y.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Primary Monitor Maximized Window Size", 75)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.PrimaryMonitorMaximizedWindowSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.PrimaryMonitorMaximizedWindowSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Primary Monitor Size", 75)
        ' This reads the same source as Screen Resolution above, but in the Width/Height format: a
        ' 1920 by 1080 primary screen shows "Width = 1920, Height = 1080" here and "1920 by 1080
        ' pixels" in the first row.
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Monitor Count", 75)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MonitorCount.ToString)

        LWL = ListW.Items.Add("Monitors Same Display Format", 75)
        ' Boolean properties turn into the text True or False through ToString, and that text is
        ' what the Value column shows for rows like this one.
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MonitorsSameDisplayFormat.ToString)

        LWL = ListW.Items.Add("Working Area Size", 75)
        ' WorkingArea is the primary screen minus docked bars such as the taskbar, so its size is
        ' at most the primary monitor size, and its location moves off 0,0 when the taskbar is
        ' docked at the top or left.
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.WorkingArea.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.WorkingArea.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Working Area Location", 75)
        ASTR = "X = " + System.Windows.Forms.SystemInformation.WorkingArea.X.ToString + _
             ", " + "Y = " + System.Windows.Forms.SystemInformation.WorkingArea.Y.ToString
        LWL.SubItems.Add(ASTR)

        ' Spacer row: giving it an empty subitem keeps its Value cell in place, the same as on a
        ' data row.
        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Window")
        LWL = ListW.Items.Add("Drag Full Windows", 32)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.DragFullWindows.ToString)

        LWL = ListW.Items.Add("Kanji Window Height", 32)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.KanjiWindowHeight.ToString)

        LWL = ListW.Items.Add("Max Window Track Size", 32)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.MaxWindowTrackSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.MaxWindowTrackSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Minimized Window Size", 32)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.MinimizedWindowSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.MinimizedWindowSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Minimized Window Spacing Size", 32)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.MinimizedWindowSpacingSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.MinimizedWindowSpacingSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Minimum Window Size", 32)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.MinimumWindowSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.MinimumWindowSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Minimum Window Track Size", 32)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.MinWindowTrackSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.MinWindowTrackSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Tool Window Caption Button Size", 32)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.ToolWindowCaptionButtonSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.ToolWindowCaptionButtonSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Tool Window Caption Height", 32)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.ToolWindowCaptionHeight.ToString)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Mouse")
        LWL = ListW.Items.Add("Mouse Buttons", 73)
        ' This is a count of buttons as a plain integer, for example 3, not a MouseButtons flags
        ' value.
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MouseButtons.ToString)

        LWL = ListW.Items.Add("Mouse Buttons Swapped", 73)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MouseButtonsSwapped.ToString)

        LWL = ListW.Items.Add("Mouse Present", 73)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MousePresent.ToString)

        LWL = ListW.Items.Add("Mouse Wheel Present", 73)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MouseWheelPresent.ToString)

        LWL = ListW.Items.Add("Mouse Wheel Scroll Lines", 73)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MouseWheelScrollLines.ToString)

        LWL = ListW.Items.Add("Native Mouse Wheel Support", 73)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.NativeMouseWheelSupport.ToString)

        LWL = ListW.Items.Add("Cursor Size", 41)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.CursorSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.CursorSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Double Click Size", 41)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.DoubleClickSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.DoubleClickSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Double Click Time", 41)
        ' The value is a bare number of milliseconds, shown with no unit, for example 500.
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.DoubleClickTime.ToString)

        LWL = ListW.Items.Add("Drag Size", 41)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.DragSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.DragSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Menu")
        LWL = ListW.Items.Add("Menu Button Size", 72)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.MenuButtonSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.MenuButtonSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Menu Check Size", 72)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.MenuCheckSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.MenuCheckSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Menu Height", 72)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuHeight.ToString)

        ' The font rows stay under the Menu heading but use image 76 instead of the 72 that the
        ' size rows above use.
        LWL = ListW.Items.Add("Menu Font: Bold", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.Bold.ToString)

        LWL = ListW.Items.Add("MenuFont: Char Set", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.GdiCharSet.ToString)

        LWL = ListW.Items.Add("MenuFont: Vertical Font", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.GdiVerticalFont.ToString)

        LWL = ListW.Items.Add("MenuFont: Height", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.Height.ToString)

        LWL = ListW.Items.Add("MenuFont: Italic", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.Italic.ToString)

        LWL = ListW.Items.Add("MenuFont: Name", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.Name)

        LWL = ListW.Items.Add("MenuFont: Size In Points", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.SizeInPoints.ToString)

        LWL = ListW.Items.Add("MenuFont: Style", 76)
        ' FontStyle is a flags enum, so ToString gives Regular for no flags, or a list such as
        ' Bold, Italic when several flags are set.
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.Style.ToString)

        LWL = ListW.Items.Add("MenuFont: Underline", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.Underline.ToString)

        LWL = ListW.Items.Add("MenuFont: Unit", 76)
        ' GraphicsUnit prints its enum name, for example Point, which tells how the font's Size is
        ' measured, unlike SizeInPoints two rows above.
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.Unit.ToString)

        LWL = ListW.Items.Add("MenuFont: Strikeout", 76)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MenuFont.Strikeout.ToString)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("ScrollBars")
        LWL = ListW.Items.Add("Horizontal ScrollBar Arrow Width", 78)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.HorizontalScrollBarArrowWidth.ToString)

        LWL = ListW.Items.Add("Horizontal ScrollBar Height", 78)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.HorizontalScrollBarHeight.ToString)

        LWL = ListW.Items.Add("Horizontal ScrollBar Thumb Width", 78)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.HorizontalScrollBarThumbWidth.ToString)

        LWL = ListW.Items.Add("Vertical ScrollBar Arrow Heigh", 78)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.VerticalScrollBarArrowHeight.ToString)

        LWL = ListW.Items.Add("Vertical ScrollBar Thumb Height", 78)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.VerticalScrollBarThumbHeight.ToString)

        LWL = ListW.Items.Add("Vertical ScrollBar Width", 78)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.VerticalScrollBarWidth.ToString)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Borders")
        LWL = ListW.Items.Add("Border 3D Size", 79)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.Border3DSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.Border3DSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Border Size", 79)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.BorderSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.BorderSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Frame Border Size", 79)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.FrameBorderSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.FrameBorderSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Fixed Frame Border Size", 79)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.FixedFrameBorderSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.FixedFrameBorderSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Icon")
        LWL = ListW.Items.Add("Icon Size", 74)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.IconSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.IconSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Icon Spacing Size", 74)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.IconSpacingSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.IconSpacingSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Small Icon Size", 74)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.SmallIconSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.SmallIconSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Caption")
        LWL = ListW.Items.Add("Caption Button Size", 80)
        ASTR = "Width = " + System.Windows.Forms.SystemInformation.CaptionButtonSize.Width.ToString + _
             ", " + "Height = " + System.Windows.Forms.SystemInformation.CaptionButtonSize.Height.ToString
        LWL.SubItems.Add(ASTR)

        LWL = ListW.Items.Add("Caption Height", 80)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.CaptionHeight.ToString)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Arrange")
        LWL = ListW.Items.Add("Arrange Direction", 77)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.ArrangeDirection.ToString)

        LWL = ListW.Items.Add("Arrange Starting Position", 77)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.ArrangeStartingPosition.ToString)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Boot")
        LWL = ListW.Items.Add("Boot Mode", 81)
        ' BootMode prints as Normal, FailSafe or FailSafeWithNetwork.
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.BootMode.ToString)

        LWL = ListW.Items.Add("")
        LWL.SubItems.Add("")

        ListW.Items.Add("Other")
        ' Every row in the Other group uses image index 9.
        LWL = ListW.Items.Add("DBCS Enabled", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.DbcsEnabled.ToString)

        LWL = ListW.Items.Add("Debug OS", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.DebugOS.ToString)

        LWL = ListW.Items.Add("High Contrast", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.HighContrast.ToString)

        LWL = ListW.Items.Add("MidEast Enabled", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.MidEastEnabled.ToString)

        LWL = ListW.Items.Add("Network", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.Network.ToString)

        LWL = ListW.Items.Add("Pen Windows", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.PenWindows.ToString)

        LWL = ListW.Items.Add("Right Aligned Menus", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.RightAlignedMenus.ToString)

        LWL = ListW.Items.Add("Secure", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.Secure.ToString)

        LWL = ListW.Items.Add("Show Sounds", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.ShowSounds.ToString)

        LWL = ListW.Items.Add("User Interactive", 9)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.UserInteractive.ToString)

        ' Filling the bar marks the page as done. Maximum always lies inside the bar's allowed
        ' range, so this assignment cannot go out of range.
        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces the list with one icon item and sets WListSTR to MenuSelSoftware. Columns are left
    ''' as they were, because LargeIcon view does not display them.
    ''' </summary>
    Sub siteUpdate()
        Cursor = Cursors.WaitCursor
        WListSTR = "MenuSelSoftware"

        ListW.Visible = True
        ListW.Items.Clear()
        ' This View change lasts until the tree's next selection, which sets Details again.
        ListW.View = View.LargeIcon

        ' In LargeIcon view, index 0 is looked up in the list view's LargeImageList.
        ListW.Items.Add("Visit Web for Update", 0)
        ProBar.Value = ProBar.Maximum

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Launches Internet Explorer at a fixed path under MainDisk, with the update site's address as
    ''' its command-line argument. Shell returns once the process has started and does not wait for
    ''' it to exit. If the process cannot be started, for example because the executable is missing,
    ''' Shell throws, and the Catch reports the message in a critical message box.
    ''' </summary>
    Sub StartUpdate()
        Try
            Shell(MainDisk & "\Program Files\Internet Explorer\IEXPLORE.exe http://windowsupdate.microsoft.com", AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Critical Error")
            ProBar.Value = ProBar.Maximum
        End Try
        ' This runs after the Try on both paths, so the bar ends full on success and on failure
        ' alike; on failure it is simply set to the same value twice.
        ProBar.Value = ProBar.Maximum
    End Sub

    ''' <summary>
    ''' Lays out the same two 200/400 columns as UsingOS, then passes Management the name
    ''' OperatingSystem and the number 11 to fill the rows. It changes neither the cursor nor the
    ''' progress bar itself.
    ''' </summary>
    Sub OSInfo()
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 400, HorizontalAlignment.Left)
        Management("OperatingSystem", 11)
    End Sub

    ''' <summary>
    ''' Shows the signed-in user, the machine name and the logon domain as Field/Value rows, then an
    ''' Up Time row.
    ''' </summary>
    Sub UsingOS()
        Cursor = Cursors.WaitCursor
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 400, HorizontalAlignment.Left)

        LWL = ListW.Items.Add("User Name", 68)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.UserName)

        LWL = ListW.Items.Add("Computer Name", 65)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.ComputerName)

        LWL = ListW.Items.Add("Logon Domain Name", 66)
        LWL.SubItems.Add(System.Windows.Forms.SystemInformation.UserDomainName)

        ' Unlike the three rows above, this row is added without keeping the item and without a
        ' value subitem. Timer is started before UPTime is called.
        ListW.Items.Add("Up Time", 67)
        Timer.Start()
        UPTime()

        ProBar.Value = ProBar.Maximum
        Cursor = Cursors.Default
    End Sub

End Class
