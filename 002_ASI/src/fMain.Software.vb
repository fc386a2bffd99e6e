' Fills the form's list view with system data and runs the actions its context menu offers.
' Region, culture and time zone views read .NET globalization objects, while the startup, Active
' Setup, file type and installed program views read registry keys; most hardware views and the
' share view hand a name and a number to Management. Each list method clears the rows and columns,
' builds new columns, adds rows, then sets ProBar to its Maximum and restores the cursor. Edits
' (adding or deleting a startup value, creating a share) end by reloading the list they changed.
' Usage loops without end, writing CPU, memory and connection state to the status bar once every
' FMS milliseconds.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.IO
Imports System.Management

Partial Public Class fMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Sample period of Usage in milliseconds: each pass sleeps out the rest of it and scales the
	''' idle time by it, so it must be above zero.
	''' </summary>
	Private FMS As Short
	''' <summary>
	''' CPUC is the idle time read on this pass, CPUB the one from the pass before, and CPUU the
	''' usage percent worked from their difference; CPUB starts at zero, so the first pass measures
	''' idle time since boot, comes out below zero and shows 0.
	''' </summary>
	Private CPUU, CPUC, CPUB As Long
	''' <summary>
	''' Set on each Usage pass to the latest InternetConnection result.
	''' </summary>
	Private NC As Boolean
	
	Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
	''' <summary>
	''' Context menu items whose text and visibility each view sets: StartUp uses UNi1 and UNi2,
	''' ShareFolders uses UNi1 and UNi3, and both show SPC1.
	''' </summary>
	Friend WithEvents UNi1 As System.Windows.Forms.MenuItem
	Friend WithEvents UNi2 As System.Windows.Forms.MenuItem
	Friend WithEvents UNi3 As System.Windows.Forms.MenuItem
	Friend WithEvents SPC1 As System.Windows.Forms.MenuItem
	
	''' <summary>
	''' Lists the current region's fields as Field/Value rows, reading RegionInfo.CurrentRegion
	''' again for each row; ProBar is not reset here, only set to its maximum at the end.
	''' </summary>
	Public Sub RegionInfo()
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		ListW.Visible = True
		ListW.Items.Clear()
		ListW.Columns.Clear()
		
		With ListW.Columns
			.Add("Field", 250, HorizontalAlignment.Left)
			.Add("Value", 170, HorizontalAlignment.Left)
		End With
		
		LWL = ListW.Items.Add("Current Region", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.Name)
		LWL = ListW.Items.Add("Original Name", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.DisplayName)
		LWL = ListW.Items.Add("English Name", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.EnglishName)
		LWL = ListW.Items.Add("Currency Symbol", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.CurrencySymbol)
		LWL = ListW.Items.Add("ISO Currency Symbol", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.ISOCurrencySymbol)
		LWL = ListW.Items.Add("Three Letter Windows Region Name", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.ThreeLetterWindowsRegionName)
		LWL = ListW.Items.Add("Two Letter ISO Region Name", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.TwoLetterISORegionName)
		LWL = ListW.Items.Add("Three Letter ISO Region Name", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.ThreeLetterISORegionName)
		LWL = ListW.Items.Add("Metric", 3)
		LWL.SubItems.Add(Globalization.RegionInfo.CurrentRegion.IsMetric.ToString)
		
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Same layout as RegionInfo with a wider value column; the UI cultures are shown through
	''' ToString, which gives the culture name, and the calendar by its type name, for example
	''' GregorianCalendar.
	''' </summary>
	Public Sub CultureInfo()
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		ListW.Visible = True
		ListW.Items.Clear()
		ListW.Columns.Clear()
		
		With ListW.Columns
			.Add("Field", 250, HorizontalAlignment.Left)
			.Add("Value", 250, HorizontalAlignment.Left)
		End With
		
		LWL = ListW.Items.Add("Current Culture", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.Name)
		LWL = ListW.Items.Add("Original Name", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.DisplayName)
		LWL = ListW.Items.Add("English Name", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.EnglishName)
		LWL = ListW.Items.Add("Installed UI Culture", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.InstalledUICulture.ToString)
		LWL = ListW.Items.Add("Current UI Culture", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentUICulture.ToString)
		LWL = ListW.Items.Add("Calendar Type", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.Calendar.GetType.Name)
		LWL = ListW.Items.Add("Two Letter ISO Language Name", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
		LWL = ListW.Items.Add("Three Letter ISO Language Name", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.ThreeLetterISOLanguageName)
		LWL = ListW.Items.Add("Three Letter Windows Language Name", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.ThreeLetterWindowsLanguageName)
		LWL = ListW.Items.Add("Neutral Culture", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.IsNeutralCulture.ToString)
		LWL = ListW.Items.Add("Use User Override", 86)
		LWL.SubItems.Add(Globalization.CultureInfo.CurrentCulture.UseUserOverride.ToString)
		
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Shows only the standard and daylight names of the local zone, taken from the older TimeZone
	''' class.
	''' </summary>
	Public Sub TimeZoneInfo()
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		ListW.Visible = True
		ListW.Items.Clear()
		ListW.Columns.Clear()
		
		With ListW.Columns
			.Add("Field", 170, HorizontalAlignment.Left)
			.Add("Value", 250, HorizontalAlignment.Left)
		End With
		
		LWL = ListW.Items.Add("Standard Name", 64)
		LWL.SubItems.Add(TimeZone.CurrentTimeZone.StandardName)
		LWL = ListW.Items.Add("Daylight Name", 64)
		LWL.SubItems.Add(TimeZone.CurrentTimeZone.DaylightName)
		
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Lets the user pick a program and registers it under the current user's Run key, with the
	''' file name as value name and the full path as data: picking C:\Tools\app.exe writes value
	''' app.exe = C:\Tools\app.exe, and an existing value of the same name is overwritten.
	''' </summary>
	Private Sub AddStartUp()
		
		Dim OFD As OpenFileDialog
		Dim RO As Object
		Dim NI As FileInfo
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		' Opened writable because SetValue needs write access.
		Dim RK As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\run", True)
		
		Try
			OFD = New System.Windows.Forms.OpenFileDialog
			OFD.Filter = "All Files (*.exe*)|*.exe*"
			' Cancel leaves the Try without writing anything, but the startup list below is still
			' reloaded.
			If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then RO = OFD.FileName Else Exit Try
			NI = New FileInfo(RO)
			RK.SetValue(NI.Name, NI.FullName)
		Catch ex As Exception
			Cursor = System.Windows.Forms.Cursors.Default
			MsgBox(ex.ToString, MsgBoxStyle.Critical, "Critical Error")
		End Try
		
		' Reloads the startup list so that the new row appears.
		StartUp()
		
		RK.Close()
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Deletes one startup value after the user confirms; reg and run take the same texts that
	''' StartUp writes into the Registry and Run Type columns, so a row's column texts select its
	''' hive and key.
	''' </summary>
	Private Sub DeleteStartUp(ByVal reg As String, ByVal run As String, ByVal name As String)
		
		Dim RK As RegistryKey
		
		If MsgBox("Are you sure you want to delete this StartUp?", MsgBoxStyle.OkCancel, "Deleting StartUp") = MsgBoxResult.Ok Then
			
			Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			' Each hive label maps to its registry root; the key is opened writable because
			' DeleteValue needs it.
			Select Case reg
				Case "Local Machine"
					RK = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\" & run, True)
				Case "Current User"
					RK = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\" & run, True)
				Case "Users"
					RK = Registry.Users.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\" & run, True)
			End Select
			
			Try
				' A value that is already gone or a key without write access throws here; the
				' error is shown and the list is still reloaded.
				RK.DeleteValue(name)
			Catch ex As Exception
				Cursor = System.Windows.Forms.Cursors.Default
				MsgBox(ex.ToString, MsgBoxStyle.Critical, "Critical Error")
			End Try
			
			StartUp()
			RK.Close()
			ProBar.Value = ProBar.Maximum
			Cursor = System.Windows.Forms.Cursors.Default
			
		End If
		
	End Sub
	
	''' <summary>
	''' Rebuilds the startup list from six Run, RunOnce and RunOnceEx keys across three hives, with
	''' one Try per key so that a failing key does not stop the others.
	''' </summary>
	Public Sub StartUp()
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		SPC1.Visible = True
		UNi1.Visible = True
		UNi2.Visible = True
		UNi1.Text = "Delete this StartUp"
		UNi2.Text = "Add new StartUp"
		ListW.Visible = True
		ProBar.Value = 0
		' Six steps, one per key; each Try adds one step before it reads its key.
		ProBar.Maximum = 6
		
		ListW.Items.Clear()
		ListW.Columns.Clear()
		
		With ListW.Columns
			.Add("Aplication", 200, HorizontalAlignment.Left)
			.Add("Registry", 100, HorizontalAlignment.Left)
			.Add("Run Type", 100, HorizontalAlignment.Left)
			.Add("StartUp Path", 400, HorizontalAlignment.Left)
		End With
		
		' OpenSubKey returns Nothing for a key that does not exist; ValueCount then throws and
		' that key's empty Catch skips it.
		Dim RKLM As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
		Dim RKCU As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
		Dim RKU As RegistryKey = Registry.Users.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
		Dim RKCUO As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnce", True)
		Dim RKLMO As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnce")
		Dim RKLMEO As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnceEx")
		
		Dim L1, L2, L3, L4, L5, L6 As Long
		Dim ER3, ER4, ER5, ER6, ER7, ER8 As System.Exception
		Dim iRead, jRead, kRead, lRead, mRead, nRead As Integer
		
		Try
			ProBar.Value += 1
			L1 = RKLM.ValueCount
			For iRead = 0 To L1 - 1
				' Each row holds the value name, the hive label, the key kind and the value data;
				' the data is read by name and defaults to an empty string.
				LWL = ListW.Items.Add(RKLM.GetValueNames.GetValue(iRead), 88)
				LWL.SubItems.Add("Local Machine")
				LWL.SubItems.Add("Run")
				LWL.SubItems.Add(RKLM.GetValue(CStr(RKLM.GetValueNames.GetValue(iRead)), ""))
			Next iRead
		Catch ER3
		End Try
		
		Try
			ProBar.Value += 1
			L2 = RKCU.ValueCount
			For jRead = 0 To L2 - 1
				LWL = ListW.Items.Add(RKCU.GetValueNames.GetValue(jRead), 88)
				LWL.SubItems.Add("Current User")
				LWL.SubItems.Add("Run")
				LWL.SubItems.Add(RKCU.GetValue(CStr(RKCU.GetValueNames.GetValue(jRead)), ""))
			Next jRead
		Catch ER4
		End Try
		
		Try
			ProBar.Value += 1
			L3 = RKU.ValueCount
			For kRead = 0 To L3 - 1
				LWL = ListW.Items.Add(RKU.GetValueNames.GetValue(kRead), 88)
				LWL.SubItems.Add("Users")
				LWL.SubItems.Add("Run")
				LWL.SubItems.Add(RKU.GetValue(CStr(RKU.GetValueNames.GetValue(kRead)), ""))
			Next kRead
		Catch ER5
		End Try
		
		Try
			ProBar.Value += 1
			L4 = RKCUO.ValueCount
			For lRead = 0 To L4 - 1
				LWL = ListW.Items.Add(RKCUO.GetValueNames.GetValue(lRead), 88)
				LWL.SubItems.Add("Current User")
				LWL.SubItems.Add("RunOnce")
				LWL.SubItems.Add(RKCUO.GetValue(CStr(RKCUO.GetValueNames.GetValue(lRead)), ""))
			Next lRead
		Catch ER6
		End Try
		
		Try
			ProBar.Value += 1
			L5 = RKLMO.ValueCount
			For mRead = 0 To L5 - 1
				LWL = ListW.Items.Add(RKLMO.GetValueNames.GetValue(mRead), 88)
				LWL.SubItems.Add("Local Machine")
				LWL.SubItems.Add("RunOnce")
				LWL.SubItems.Add(RKLMO.GetValue(CStr(RKLMO.GetValueNames.GetValue(mRead)), ""))
			Next mRead
		Catch ER7
		End Try
		
		Try
			ProBar.Value += 1
			L6 = RKLMEO.ValueCount
			For nRead = 0 To L6 - 1
				LWL = ListW.Items.Add(RKLMEO.GetValueNames.GetValue(nRead), 88)
				LWL.SubItems.Add("Local Machine")
				LWL.SubItems.Add("RunOnceEx")
				LWL.SubItems.Add(RKLMEO.GetValue(CStr(RKLMEO.GetValueNames.GetValue(nRead)), ""))
			Next nRead
		Catch ER8
		End Try
		
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Sets up the menu for the share view and lists the shares through Management; NewShare calls
	''' it again to reload the list after a create.
	''' </summary>
	Public Sub ShareFolders()
		
		SPC1.Visible = True
		UNi1.Visible = True
		UNi3.Visible = True
		UNi1.Text = "Share New Folder"
		UNi3.Text = "Refresh List"
		
		Management("Share", 5)
		
	End Sub
	
	''' <summary>
	''' Creates a disk share of the given folder through the Create method of the WMI Win32_Share
	''' class, then reloads the share list; a missing or nonexistent folder shows a warning and
	''' creates nothing.
	''' </summary>
	Private Function NewShare(ByVal path As String)
		
		If path = Nothing Then MsgBox("Folder Path is Wrong", MsgBoxStyle.Exclamation, "Folder Path!")
		Dim _folder As DirectoryInfo = New DirectoryInfo(path)
		
		' With no scope given, the class binds to the local machine's default WMI namespace.
		Dim DObj As ManagementClass = New ManagementClass(Nothing, _
		New ManagementPath("Win32_Share"), _
		Nothing)
		
		If path = Nothing Or _folder.Exists = False Then
			MsgBox("Folder Path is Wrong", MsgBoxStyle.Exclamation, "Folder Path!")
		Else
			Cursor = System.Windows.Forms.Cursors.WaitCursor
			Dim objMePa As ManagementBaseObject, objMe As ManagementBaseObject
			
			Try
				objMePa = DObj.GetMethodParameters("Create")
				objMePa("Path") = path
				' The share name is the folder's name: a full path, with its colon and
				' backslashes, is no valid share name.
				objMePa("Name") = _folder.Name
				objMePa("Type") = 0 'disk
				objMePa("MaximumAllowed") = Nothing
				objMePa("Description") = Nothing
				
				objMe = DObj.InvokeMethod("Create", objMePa, Nothing)
				_folder.Refresh()
				' ReturnValue 0 is success; any other code (2 access denied, 9 invalid name, 22
				' duplicate share ...) means that nothing was shared.
				If Convert.ToInt32(objMe("ReturnValue")) = 0 Then
					MsgBox("This Folder is now Shared!", MsgBoxStyle.Information, "Making New Share is Completed!")
				Else
					Cursor = System.Windows.Forms.Cursors.Default
					MsgBox("This Folder could not be shared! (Error " & objMe("ReturnValue").ToString & ")", MsgBoxStyle.Critical, "Making New Share")
				End If
			Catch ex As Exception
				Cursor = System.Windows.Forms.Cursors.Default
				MsgBox(ex.ToString, MsgBoxStyle.Critical, "Making New Share")
			End Try
			
			Cursor = System.Windows.Forms.Cursors.Default
			
		End If
		
		' The reload runs in every case, including after a rejected path.
		ShareFolders()
		ProBar.Value = ProBar.Maximum
		
	End Function
	
	''' <summary>
	''' Asks for a folder and shares it; Cancel shares nothing.
	''' </summary>
	Private Sub FindFolderToShare()
		Dim FBD As New FolderBrowserDialog
		If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
			NewShare(FBD.SelectedPath)
		End If
		ProBar.Value = ProBar.Maximum
	End Sub
	
	''' <summary>
	''' Lists every Active Setup component, one row per subkey: the default value as the name, then
	''' ComponentID, Version, Locale, StubPath and KeyFileName, each empty when absent.
	''' </summary>
	Public Sub LoadKom()
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		ListW.Visible = True
		ProBar.Value = 0
		
		ListW.Items.Clear()
		ListW.Columns.Clear()
		
		With ListW.Columns
			.Add("Component", 280, HorizontalAlignment.Left)
			.Add("Component Name", 200, HorizontalAlignment.Left)
			.Add("Component Version", 150, HorizontalAlignment.Left)
			.Add("Component Locale", 150, HorizontalAlignment.Left)
			.Add("Component Stub Path", 400, HorizontalAlignment.Left)
			.Add("Component Key File Name", 300, HorizontalAlignment.Left)
		End With
		
		Dim Reg As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Active Setup\Installed Components")
		Dim Reg1 As RegistryKey
		Dim CN As String() = Reg.GetSubKeyNames
		' Maximum equals the subkey count, so each loop pass steps the bar once: with 40 subkeys
		' it reaches 40 on the last pass.
		ProBar.Maximum = CN.Length
		Dim CNV As String
		
		For Each CNV In CN
			
			ProBar.Value += 1
			Reg1 = Reg.OpenSubKey(CNV)
			LWL = ListW.Items.Add(Reg1.GetValue("", ""), 1)
			LWL.SubItems.Add(Reg1.GetValue("ComponentID", ""))
			LWL.SubItems.Add(Reg1.GetValue("Version", ""))
			LWL.SubItems.Add(Reg1.GetValue("Locale", ""))
			LWL.SubItems.Add(Reg1.GetValue("StubPath", ""))
			LWL.SubItems.Add(Reg1.GetValue("KeyFileName", ""))
			
		Next
		
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	Public Sub LoadFileTypes()
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		ListW.Visible = True
		ProBar.Value = 0
		
		ListW.Items.Clear()
		ListW.Columns.Clear()
		
		With ListW.Columns
			.Add("Extension", 120, HorizontalAlignment.Left)
			.Add("File Type", 250, HorizontalAlignment.Left)
			.Add("Content Type", 200, HorizontalAlignment.Left)
		End With
		
		' Each extension key (".txt") names its file type key ("txtfile") in its default value;
		' that key's default value is the description shown.
		Dim CN As String() = Registry.ClassesRoot.GetSubKeyNames
		ProBar.Maximum = CN.Length
		Dim Reg1, Reg2 As RegistryKey
		Dim CNV, FT As String
		
		For Each CNV In CN
			
			ProBar.Value += 1
			' Only names starting with a dot are extensions; the other class keys still step the
			' progress bar but add no row.
			If CNV.StartsWith(".") Then
				Reg1 = Registry.ClassesRoot.OpenSubKey(CNV)
				FT = CStr(Reg1.GetValue("", ""))
				Reg2 = Registry.ClassesRoot.OpenSubKey(FT)
				' When the named type key is missing, the raw type name from the extension stays
				' as the file type; when that key has no default value, FT falls back to itself.
				If Not Reg2 Is Nothing Then FT = CStr(Reg2.GetValue("", FT))
				LWL = ListW.Items.Add(CNV, 35)
				LWL.SubItems.Add(FT)
				LWL.SubItems.Add(CStr(Reg1.GetValue("Content Type", "")))
			End If
			
		Next
		
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Lists installed programs from the local machine's Uninstall key with version, publisher and
	''' uninstall command; subkeys without a display name step the bar but add no row.
	''' </summary>
	Public Sub RefresfTheProgramList()
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		ListW.Visible = True
		ProBar.Value = 0
		
		ListW.Items.Clear()
		ListW.Columns.Clear()
		
		With ListW.Columns
			.Add("Program", 280, HorizontalAlignment.Left)
			.Add("Version", 100, HorizontalAlignment.Left)
			.Add("Publisher", 200, HorizontalAlignment.Left)
			.Add("Uninstall Command", 400, HorizontalAlignment.Left)
		End With
		
		Dim Reg As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
		Dim Reg1 As RegistryKey
		Dim CN As String() = Reg.GetSubKeyNames
		ProBar.Maximum = CN.Length
		Dim CNV As String
		
		For Each CNV In CN
			
			ProBar.Value += 1
			Reg1 = Reg.OpenSubKey(CNV)
			' Only the keys with a DisplayName are programs that Add/Remove lists.
			If CStr(Reg1.GetValue("DisplayName", "")) <> "" Then
				LWL = ListW.Items.Add(CStr(Reg1.GetValue("DisplayName", "")), 55)
				LWL.SubItems.Add(CStr(Reg1.GetValue("DisplayVersion", "")))
				LWL.SubItems.Add(CStr(Reg1.GetValue("Publisher", "")))
				LWL.SubItems.Add(CStr(Reg1.GetValue("UninstallString", "")))
			End If
			
		Next
		
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' With nothing selected, SelectedItems(0) throws and the message is shown; Wait set to True
	''' keeps this thread blocked until the uninstaller exits.
	''' </summary>
	Private Sub AddRemoveStart()
		
		Try
			' Runs the selected program's UninstallString (column 3) and waits for it, so that the
			' list reloaded afterwards shows the change.
			Shell(ListW.SelectedItems(0).SubItems(3).Text, AppWinStyle.NormalFocus, True)
		Catch ex As Exception
			ProBar.Value = ProBar.Maximum
			MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
		End Try
		
		ProBar.Value = ProBar.Maximum
		
	End Sub
	
	Public Sub HardSys()
		
		BIOSMana()
		
	End Sub
	
	''' <summary>
	''' Switches the list to large icons with a single Add New Hardware item; the items are cleared
	''' but the columns are not.
	''' </summary>
	Public Sub AddNewHardware()
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		WListSTR = "MenuSelSoftware"
		ListW.Visible = True
		ListW.Items.Clear()
		ListW.View = View.LargeIcon
		
		ListW.Items.Add("Add New Hardware", 2)
		ProBar.Value = ProBar.Maximum
		Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Opens the hardware wizard applet through control.exe in the Windows folder on MainDisk;
	''' without the Wait argument Shell returns at once.
	''' </summary>
	Public Sub ANH()
		
		Try
			Shell(MainDisk & "\WINDOWS\system32\control.exe hdwwiz.cpl", AppWinStyle.MinimizedFocus)
		Catch ex As Exception
			ProBar.Value = ProBar.Maximum
			MsgBox(ex.ToString, MsgBoxStyle.Critical, "Critical Error")
		End Try
		
		ProBar.Value = ProBar.Maximum
		
	End Sub
	
	''' <summary>
	''' The hardware views from here on each pass a name and a number to Management, except Ports,
	''' which calls PortsMana, and MemoryRAM, which calls RAMMana after Management.
	''' </summary>
	Public Sub DeviceManager()
		
		Management("PnPEntity", 13)
		
	End Sub
	
	Public Sub Processor()
		
		Management("Processor", 16)
		
	End Sub
	
	Public Sub MotherboardInfo()
		
		Management("MotherboardDevice", 3)
		
	End Sub
	
	Public Sub Ports()
		
		PortsMana()
		
	End Sub
	
	Public Sub MemoryRAM()
		
		Management("PhysicalMemory", 5)
		RAMMana()
		
	End Sub
	
	Public Sub PhysicalDrives()
		
		Management("DiskDrive", 1)
		
	End Sub
	
	Public Sub OpticalDrives()
		
		Management("CDROMDrive", 1)
		
	End Sub
	
	Public Sub FloppyInfo()
		
		Management("FloppyDrive", 5)
		
	End Sub
	
	Public Sub VideoCard()
		
		Management("VideoController", 7)
		
	End Sub
	
	Public Sub MonitorInfo()
		
		Management("DesktopMonitor", 0)
		
	End Sub
	
	Public Sub MouseInfo()
		
		Management("PointingDevice", 4)
		
	End Sub
	
	Public Sub Keyboard()
		
		Management("Keyboard", 2)
		
	End Sub
	
	Public Sub SoundCard()
		
		Management("SoundDevice", 4)
		
	End Sub
	
	Public Sub PrinterInfo()
		Management("Printer", 7)
	End Sub
	
	''' <summary>
	''' Loops without end: each pass measures CPU idle time, memory use and connection state, sleeps
	''' out the rest of FMS, then writes one status line.
	''' </summary>
	Private Sub Usage()
		
		Do
			
			Dim Tick As Long = Environment.TickCount
			
			' Linux has no System Idle Process (0): the idle time is the second field of /proc/uptime,
			' in seconds summed over the processors, here per processor in milliseconds.
			CPUC = Val(IO.File.ReadAllText("/proc/uptime").Split(" "c)(1)) * 1000 / Environment.ProcessorCount
			' CPUC - CPUB is idle time since the last pass. With FMS = 1000 and 700 ms idle, usage is 100 - 700 * 1 / 10 = 30. Results
			' below zero are clamped to 0. FMS must be a nonzero sample period in milliseconds.
			If 100 - ((CPUC - CPUB) * (1000 / FMS) / 10) < 0 Then
				CPUU = 0
			Else : CPUU = 100 - ((CPUC - CPUB) * (1000 / FMS) / 10)
			End If
			
			CPUB = CPUC
			
			' A new class and instance query is made on each pass; only the first instance
			' returned is read.
			Dim MC As New ManagementClass("Win32_OperatingSystem")
			Dim MOC As ManagementObjectCollection = MC.GetInstances
			Dim MOR As ManagementObjectCollection.ManagementObjectEnumerator = MOC.GetEnumerator
			Dim TM, FM As Long
			
			MOR.MoveNext()
			' FM becomes used memory, total less free, both in the kilobyte units the class
			' reports.
			TM = FormatNumber(MOR.Current.Properties("TotalVisibleMemorySize").Value.ToString, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
			FM = TM - FormatNumber(MOR.Current.Properties("FreePhysicalMemory").Value.ToString, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
			
			Dim UP As Long
			' With 8,000,000 total and 2,000,000 free, FM is 6,000,000 and UP is 75.
			UP = CLng((FM / TM) * 100)
			
			Dim NStatus As String
			If InternetConnection() = True Then
				NStatus = "Connected"
				NC = True
			Else
				NStatus = "Disconected"
				NC = False
			End If
			
			Try
				' Sleeps only the part of FMS left after this pass's work: with FMS at 1000 and
				' 300 ms of work it sleeps 700, and work longer than FMS skips the sleep.
				If FMS - (Environment.TickCount - Tick) < 0 Then
				Else
					Threading.Thread.Sleep(FMS - (Environment.TickCount - Tick))
				End If
			Catch ex As Exception
			End Try
			
			StatusBar.Text = "CPU Usage: " & CStr(CPUU) & " %   Memory Usage: " & CStr(UP) & " %   Internet: " & NStatus
			
		Loop
		
	End Sub
	
	''' <summary>
	''' Each timer tick refreshes the uptime display through UPTime.
	''' </summary>
	Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
		UPTime()
	End Sub

End Class
