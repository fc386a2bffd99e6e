' Fills the form's list view with details of one Windows Management Instrumentation class at a
' time, and advances the form's progress bar as rows are added. Management builds the class name
' from its first argument and runs GetInstances. It then either writes fixed Field/Value rows
' taken from the first instance, or rebuilds the columns and adds rows for every instance. It
' works through form-level state shared with the rest of the class: ListW, ProBar, the item
' variable LWL that holds the most recently added row, and the form cursor, which is a wait cursor
' from the start to the end. A few cases also read the registry for device categories or the
' printing settings for the default printer name.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Threading
Imports System.Management
Imports System.ServiceProcess
Imports System.DirectoryServices

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "Common Functions"
    ''' <summary>
    ''' Shows one WMI class in ListW. inf is the part of the class name after "Win32_" and selects
    ''' the case below. pbm is the progress maximum used only by the cases that add a fixed number
    ''' of rows from the first instance. It must be at least that case's row count, because raising
    ''' ProBar.Value past Maximum throws. Cases that list every instance size the bar from the
    ''' instance count and ignore pbm.
    ''' </summary>
    Private Sub Management(ByVal inf As String, ByVal pbm As Integer)

        Dim MOC As ManagementObjectCollection 'objects
        Dim MO As ManagementObject
        ' Counts memory modules in PhysicalMemory and is reused to hold the interface code in
        ' PointingDevice.
        Dim OneFound As Integer
        ' Running total of memory capacity in whole megabytes, filled only by PhysicalMemory.
        Dim MemSize As Integer
        Dim MsCla As ManagementClass
        Dim MOCL As ManagementObjectCollection.ManagementObjectEnumerator
        Dim RegKey As RegistryKey

        ' A second, independent result set of the same query, read only by PnPEntity.
        Dim MOC2 As ManagementObjectCollection


        ' Holds the decoded text of the most recent code lookup and is shared by every case, so
        ' its value carries over from one lookup to the next.
        Dim Strings As String
        ' Set before the query runs, and put back either at the end of the method or in the Share
        ' error path.
        Me.Cursor = Cursors.WaitCursor

        ' Each call starts the bar from 0. Every case sets Maximum before it steps the bar,
        ' because a Value above Maximum is rejected.
        ProBar.Value = 0
        ListW.Visible = True
        ListW.Items.Clear()
        ' The Field/Value pair is the default layout. Cases that list one row per instance clear
        ' it again and build their own columns.
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 400, HorizontalAlignment.Left)

        OneFound = 0
        MemSize = 0

        ' The class name is "Win32_" plus inf, so "BIOS" queries Win32_BIOS. The query runs before
        ' the Select Case, so an inf that matches no case still queries and leaves an empty
        ' Field/Value list.
        MsCla = New ManagementClass("Win32_" & inf)
        ' MOC feeds the per-instance loops and supplies the Count used to size the bar.
        MOC = MsCla.GetInstances
        MOC2 = MsCla.GetInstances
        ' MoveNext is called once and its result is not checked, so MOCL.Current is the first
        ' instance returned. Each fixed-row case reads only that instance, and further instances
        ' of the class are not shown.
        MOCL = MOC.GetEnumerator()
        MOCL.MoveNext()

        ' Cases take one of two shapes: fixed Field/Value rows from MOCL.Current with
        ' ProBar.Maximum = pbm, or loops over MOC with the bar sized from MOC.Count.
        Select Case inf
            Case "OperatingSystem"

                ' pbm must be at least 9, one per row. A property holding Nothing makes .ToString
                ' throw, and nothing in this case catches it; CSDVersion is Nothing where no service
                ' pack is installed, and its row is then left empty.
                ProBar.Maximum = pbm

                ' The second argument of Items.Add is an image index in the list's image list. The
                ' Value column is then added to LWL as its first subitem.
                LWL = ListW.Items.Add("Operating System", 36)
                LWL.SubItems.Add(MOCL.Current.Properties("Caption").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Service pack", 36)
                LWL.SubItems.Add(CStr(MOCL.Current.Properties("CSDVersion").Value))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Computer Name", 36)
                LWL.SubItems.Add(MOCL.Current.Properties("CSName").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Number Of Processes", 36)
                LWL.SubItems.Add(MOCL.Current.Properties("NumberOfProcesses").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Organization", 36)
                LWL.SubItems.Add(MOCL.Current.Properties("Organization").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Serial Number", 36)
                LWL.SubItems.Add(MOCL.Current.Properties("SerialNumber").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("OS Version", 36)
                LWL.SubItems.Add(MOCL.Current.Properties("Version").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Manufacturer", 36)
                LWL.SubItems.Add(MOCL.Current.Properties("Manufacturer").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Registered User", 36)
                LWL.SubItems.Add(MOCL.Current.Properties("RegisteredUser").Value.ToString)
                ProBar.Value += 1

            Case "BIOS"
                ' BIOS adds three rows with a step each, so pbm must be at least 3.
                ProBar.Maximum = pbm

                LWL = ListW.Items.Add("Manufacturer", 23)
                LWL.SubItems.Add(MOCL.Current.Properties("Manufacturer").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("SM BIOS Present", 23)
                LWL.SubItems.Add(MOCL.Current.Properties("SMBIOSPresent").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("SM BIOS Version", 23)
                LWL.SubItems.Add(MOCL.Current.Properties("SMBIOSBIOSVersion").Value.ToString)
                ProBar.Value += 1

            Case "Share"

                Try

                    ' Share sizes the bar from the instance count and ignores pbm. Count runs over
                    ' the collection before the loop starts, inside the outer Try.
                    ProBar.Maximum = MOC.Count

                    ' Replaces the default layout with three columns: share name, path and type.
                    ListW.Items.Clear()
                    ListW.Columns.Clear()
                    ListW.Columns.Add("Share", 200, HorizontalAlignment.Left)
                    ListW.Columns.Add("Share Path", 400, HorizontalAlignment.Left)
                    ListW.Columns.Add("Share Type", 150, HorizontalAlignment.Left)

                    For Each MO In MOC
                        Try
                            ' Names ending in "$" are skipped, so hidden shares never get a row,
                            ' but the bar still takes their step below.
                            If Not MO("Name").ToString.EndsWith("$") Then
                                LWL = ListW.Items.Add(CStr(MO("Name")), 2)
                                LWL.SubItems.Add(MO("Path"))
                                ' Choose is 1-based, so Type 0 gives Disk, 1 Printer, 2 Device and
                                ' 3 IPC. A Type of 4 or more makes Choose return Nothing and
                                ' leaves the cell empty. A value too large for Int32 makes Convert
                                ' throw OverflowException after the row and its path are already
                                ' in the list, and the inner Catch absorbs it.
                                LWL.SubItems.Add(Choose(Convert.ToInt32(MO("Type")) + 1, "Disk", "Printer", "Device", "IPC"))
                            End If
                            ProBar.Value += 1
                        Catch e As Exception
                            ' A failing share still advances the bar, which keeps the step count
                            ' equal to MOC.Count, and the loop moves on to the next share.
                            ProBar.Value += 1
                        End Try
                    Next

                Catch e As Exception
                    ' An error outside a single share, such as the query failing at Count, ends
                    ' the method here. The bar is filled and the cursor restored because Exit Sub
                    ' skips those two lines at the end.
                    ProBar.Value = ProBar.Maximum
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try
            Case "Processor"
                Dim VoltageCaps As String
                Dim UpgradeMethodString As String
                Dim ProcessorTypeString As String

                ' Processor adds 16 rows, each followed by one step, so pbm must be at least 16.
                ProBar.Maximum = pbm

                LWL = ListW.Items.Add("Name", 101)
                LWL.SubItems.Add(MOCL.Current.Properties("Name").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Processor Family", 101)
                LWL.SubItems.Add(MOCL.Current.Properties("Family").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Manufacturer", 101)
                LWL.SubItems.Add((MOCL.Current.Properties("Manufacturer").Value.ToString))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Current Clock Speed", 101)
                ' The value is taken in MHz and the unit is appended, so 2400 shows as "2400 MHz".
                LWL.SubItems.Add((MOCL.Current.Properties("CurrentClockSpeed").Value.ToString) & " MHz")
                ProBar.Value += 1

                LWL = ListW.Items.Add("Device ID", 101)
                LWL.SubItems.Add(MOCL.Current.Properties("DeviceID").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Ext Clock", 101)
                LWL.SubItems.Add(MOCL.Current.Properties("ExtClock").Value.ToString & " MHz")
                ProBar.Value += 1

                LWL = ListW.Items.Add("L2 Cache Size", 101)
                LWL.SubItems.Add(MOCL.Current.Properties("L2CacheSize").Value.ToString & " KB")
                ProBar.Value += 1

                LWL = ListW.Items.Add("L2 Cache Speed", 101)
                ' Many processors report no L2 cache speed (Nothing).
                LWL.SubItems.Add(If(MOCL.Current.Properties("L2CacheSpeed").Value Is Nothing, "Unknown", MOCL.Current.Properties("L2CacheSpeed").Value.ToString & " MHz"))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Description", 101)
                LWL.SubItems.Add(MOCL.Current.Properties("Description").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Socket", 101)
                LWL.SubItems.Add(MOCL.Current.Properties("SocketDesignation").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Working Status", 101)
                LWL.SubItems.Add(MOCL.Current.Properties("Status").Value.ToString)
                ProBar.Value += 1

                Try
                    ' The String is matched against Integer cases. Under late binding the text is
                    ' compared as a number, so "3" matches Case 3. A Nothing value throws at
                    ' .ToString, and the Catch shows Unknown.
                    ProcessorTypeString = MOCL.Current.Properties("ProcessorType").Value.ToString
                    Select Case ProcessorTypeString
                        Case 1
                            Strings = "Other"
                        Case 2
                            Strings = "Unknown"
                        Case 3
                            Strings = "Central Processor"
                        Case 4
                            Strings = "Math Processor"
                    End Select
                Catch e As Exception
                    Strings = "Unknown"
                End Try
                LWL = ListW.Items.Add("Processor Type", 101)
                LWL.SubItems.Add(Strings)
                ProBar.Value += 1



                Try
                    ' A Nothing VoltageCaps throws at .ToString and lands in the Catch, which
                    ' writes lower-case "unknown", unlike the other lookups in this case.
                    VoltageCaps = MOCL.Current.Properties("VoltageCaps").Value.ToString

                    ' VoltageCaps is matched as single values 1, 2 and 4. A combined value such as
                    ' 3 (5 V and 3.3 V) is shown as its number.
                    Select Case VoltageCaps
                        Case 1
                            Strings = "5 Volts"
                        Case 2
                            Strings = "3.3 Volts"
                        Case 4
                            Strings = "2.9 Volts"
                        Case Else
                            Strings = VoltageCaps
                    End Select
                Catch e As Exception
                    Strings = "unknown"
                End Try
                LWL = ListW.Items.Add("Voltage", 101)
                LWL.SubItems.Add(Strings)
                ProBar.Value += 1

                Try
                    ' A code without words here (1 Other, 6 None, the newer sockets ...) is shown
                    ' as its number.
                    UpgradeMethodString = MOCL.Current.Properties("UpgradeMethod").Value.ToString

                    ' Matched as a number like the lookups above: a reported 10 gives "370 Pin
                    ' Socket", and 8 gives "Slot 1".
                    Select Case UpgradeMethodString
                        Case 4
                            Strings = "ZIF Socket"
                        Case 7
                            Strings = "LIF Socket"
                        Case 8
                            Strings = "Slot 1"
                        Case 9
                            Strings = "Slot 2"
                        Case 10
                            Strings = "370 Pin Socket"
                        Case 11
                            Strings = "Slot A"
                        Case Else
                            Strings = UpgradeMethodString
                    End Select
                Catch e As Exception
                    Strings = "Unknown"
                End Try
                LWL = ListW.Items.Add("Upgrade Method", 101)
                LWL.SubItems.Add(Strings)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Current Clock Speed", 101)
                ' CurrentClockSpeed appears a second time here as a bare number. Convert.ToInt32
                ' parses the text and the Integer is turned back into text implicitly, so 2400
                ' shows as "2400" with no unit.
                LWL.SubItems.Add(Convert.ToInt32(MOCL.Current.Properties("CurrentClockSpeed").Value.ToString))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Max Clock Speed", 101)
                ' Parsed the same way as the row above, with no unit appended.
                LWL.SubItems.Add(Convert.ToInt32(MOCL.Current.Properties("MaxClockSpeed").Value.ToString))
                ProBar.Value += 1

            Case "MotherboardDevice"
                ' Three rows with a step each, so pbm must be at least 3.
                ProBar.Maximum = pbm

                LWL = ListW.Items.Add("Primary Bus Type", 100)
                LWL.SubItems.Add(MOCL.Current.Properties("PrimaryBusType").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Secondary Bus Type", 100)
                LWL.SubItems.Add(MOCL.Current.Properties("SecondaryBusType").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("System Name", 100)
                LWL.SubItems.Add(MOCL.Current.Properties("SystemName").Value.ToString)
                ProBar.Value += 1

            Case "PhysicalMemory"
                ' The bar gets three steps more than there are modules, but only the three summary
                ' rows below take a step. The final fill at the end of the method covers the rest.
                ProBar.Maximum = MOC.Count + 3
                For Each MO In MOC
                    OneFound += 1
                    ' Capacity is in bytes. Dividing by 1,048,576 gives megabytes as a Double,
                    ' which is rounded into the Integer total. Two modules of 8,589,934,592 bytes
                    ' each add 8192, for 16384 MB.
                    MemSize += Convert.ToInt64(MO("capacity")) / (1024 * 1024)
                    Try
                        ' TypeDetail is matched only against single powers of two. A combined
                        ' value such as 4224 (4096 + 128) matches no case and leaves Strings as it
                        ' was. After the loop, Strings holds what the last module produced, and
                        ' the Type row shows that.
                        Select Case Convert.ToInt32(MO("typedetail"))
                            Case 1
                                Strings = "Reserved"
                            Case 2
                                Strings = "Other"
                            Case 4
                                Strings = "DDRRAM"
                            Case 8
                                Strings = "Fast Page Mode"
                            Case 16
                                Strings = "Static Column"
                            Case 32
                                Strings = "Pseudo Static"
                            Case 64
                                Strings = "RAMBUS"
                            Case 128
                                Strings = "SDRAM"
                            Case 256
                                Strings = "CMOS"
                            Case 512
                                Strings = "EDO"
                            Case 1024
                                Strings = "Windows DRAM"
                            Case 2048
                                Strings = "Cache DRAM"
                            Case 4096
                                Strings = "Non Volatile"
                        End Select
                    Catch e As Exception
                        Strings = "Unknown"
                    End Try

                Next
                ' The three summary rows are added once, after every module has been counted and
                ' totalled.
                LWL = ListW.Items.Add("Memory", 95)
                LWL.SubItems.Add(MemSize & " MB RAM")
                ProBar.Value += 1

                LWL = ListW.Items.Add("Memory Count", 95)
                ' The module count is converted implicitly to text.
                LWL.SubItems.Add(OneFound)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Type", 95)
                LWL.SubItems.Add(Strings)
                ProBar.Value += 1

            Case "DiskDrive"
                ' One step per drive, taken before that drive's rows. Each drive's block ends with
                ' a blank row.
                ProBar.Maximum = MOC.Count
                For Each MO In MOC
                    ProBar.Value += 1
                    LWL = ListW.Items.Add("Drive", 57)
                    LWL.SubItems.Add(MO("Model"))

                    LWL = ListW.Items.Add("Description", 57)
                    LWL.SubItems.Add(MO("Description"))

                    LWL = ListW.Items.Add("Interface Type", 57)
                    LWL.SubItems.Add(MO("InterfaceType"))

                    LWL = ListW.Items.Add("Partitions", 57)
                    ' Partitions is converted to Integer and then implicitly back to text.
                    LWL.SubItems.Add(Convert.ToInt32(MO("Partitions")))

                    LWL = ListW.Items.Add("Capabilities", 57)
                    ' Capabilities is an array of UInt16 codes. String.Join writes them as a comma
                    ' list, so {3, 4} shows as "3, 4", and the codes are not translated. A Nothing
                    ' array makes Join throw, and this case has no Catch to absorb it.
                    LWL.SubItems.Add(String.Join(", ", CType(MO("Capabilities"), UInt16())))

                    LWL = ListW.Items.Add("Bytes Per Sector", 57)
                    LWL.SubItems.Add(CStr(MO("BytesPerSector")))

                    LWL = ListW.Items.Add("Caption", 57)
                    LWL.SubItems.Add(MO("Caption"))

                    LWL = ListW.Items.Add("Creation Class Name", 57)
                    LWL.SubItems.Add(MO("CreationClassName"))

                    LWL = ListW.Items.Add("Device ID", 57)
                    LWL.SubItems.Add(MO("DeviceID"))

                    LWL = ListW.Items.Add("Manufacturer", 57)
                    LWL.SubItems.Add(MO("Manufacturer"))

                    LWL = ListW.Items.Add("Media Type", 57)
                    LWL.SubItems.Add(MO("MediaType"))

                    LWL = ListW.Items.Add("Name", 57)
                    LWL.SubItems.Add(MO("Name"))

                    LWL = ListW.Items.Add("Config Manager Error Code", 57)
                    ' ConfigManagerErrorCode, ConfigManagerUserConfig and Status call .ToString,
                    ' so a Nothing in any of them throws.
                    LWL.SubItems.Add(MO("ConfigManagerErrorCode").ToString)

                    LWL = ListW.Items.Add("Config Manager User Code", 57)
                    LWL.SubItems.Add(MO("ConfigManagerUserConfig").ToString)

                    LWL = ListW.Items.Add("Status", 57)
                    LWL.SubItems.Add(MO("Status").ToString)

                    LWL = ListW.Items.Add("Media Loaded", 57)
                    LWL.SubItems.Add(MO("MediaLoaded"))

                    LWL = ListW.Items.Add("PNPDevice ID", 57)
                    LWL.SubItems.Add(MO("PNPDeviceID"))

                    LWL = ListW.Items.Add("SCSIBus", 57)
                    LWL.SubItems.Add(CStr(MO("SCSIBus")))

                    LWL = ListW.Items.Add("SCSI Logical Unit", 57)
                    LWL.SubItems.Add(CStr(MO("SCSILogicalUnit")))

                    ' A removable drive with no media reports no size, sector size or SCSI values:
                    ' their rows stay empty.
                    LWL = ListW.Items.Add("Size", 57)
                    LWL.SubItems.Add(If(MO("Size") Is Nothing, "", MO("Size").ToString & " Bytes"))

                    ' Blank row separating one drive's block from the next.
                    LWL = ListW.Items.Add("")
                    LWL.SubItems.Add("")

                Next

            Case "CDROMDrive"

                ' One step per drive, a block of Field/Value rows per drive and a blank separator,
                ' the same layout as DiskDrive.
                ProBar.Maximum = MOC.Count
                For Each MO In MOC
                    Try
                        ' The step is taken first inside the Try, so a drive that fails part way
                        ' still counts toward the maximum.
                        ProBar.Value += 1

                        LWL = ListW.Items.Add("Description", 58)
                        LWL.SubItems.Add(MO("Description"))

                        LWL = ListW.Items.Add("Name", 58)
                        LWL.SubItems.Add(MO("Name"))

                        LWL = ListW.Items.Add("Capabilities", 58)
                        ' A drive whose Capabilities is Nothing fails here and goes to the Catch.
                        LWL.SubItems.Add(String.Join(", ", CType(MO("Capabilities"), UInt16())))

                        LWL = ListW.Items.Add("Caption", 58)
                        LWL.SubItems.Add(MO("Caption"))

                        LWL = ListW.Items.Add("Creation Class Name", 58)
                        LWL.SubItems.Add(MO("CreationClassName"))

                        LWL = ListW.Items.Add("Device ID", 58)
                        LWL.SubItems.Add(MO("DeviceID"))

                        LWL = ListW.Items.Add("Manufacturer", 58)
                        LWL.SubItems.Add(MO("Manufacturer"))

                        LWL = ListW.Items.Add("Media Type", 58)
                        LWL.SubItems.Add(MO("MediaType"))

                        LWL = ListW.Items.Add("Name", 58)
                        LWL.SubItems.Add(MO("Name"))

                        LWL = ListW.Items.Add("Config Manager Error Code", 58)
                        LWL.SubItems.Add(MO("ConfigManagerErrorCode").ToString)

                        LWL = ListW.Items.Add("Config Manager User Code", 58)
                        LWL.SubItems.Add(MO("ConfigManagerUserConfig").ToString)

                        LWL = ListW.Items.Add("Media Loaded", 58)
                        LWL.SubItems.Add(MO("MediaLoaded"))

                        LWL = ListW.Items.Add("Status", 58)
                        LWL.SubItems.Add(MO("Status").ToString)

                        LWL = ListW.Items.Add("PNPDevice ID", 58)
                        LWL.SubItems.Add(MO("PNPDeviceID"))

                        LWL = ListW.Items.Add("SCSIBus", 58)
                        ' SCSIBus and SCSILogicalUnit call .ToString here, so a Nothing value
                        ' throws into the Catch.
                        LWL.SubItems.Add(MO("SCSIBus").ToString)

                        LWL = ListW.Items.Add("SCSI Logical Unit", 58)
                        LWL.SubItems.Add(MO("SCSILogicalUnit").ToString)

                        LWL = ListW.Items.Add("")
                        LWL.SubItems.Add("")
                    Catch e As Exception
                        ' Rows already added for the failing drive stay in the list. The error row
                        ' and a blank separator follow them, and the loop continues with the next
                        ' drive.
                        LWL = ListW.Items.Add("CDROM Drive")
                        LWL.SubItems.Add("This Drive has Critical Error!")

                        LWL = ListW.Items.Add("")
                        LWL.SubItems.Add("")
                    End Try
                Next

            Case "PointingDevice"
                ListW.Items.Clear()
                ListW.Columns.Clear()
                ' Four columns, one row per device: description, type, button count and port.
                ListW.Columns.Add("Pointing Device", 300, HorizontalAlignment.Left)
                ListW.Columns.Add("Type", 270, HorizontalAlignment.Left)
                ListW.Columns.Add("Buttons", 100, HorizontalAlignment.Left)
                ListW.Columns.Add("Port", 150, HorizontalAlignment.Left)

                ProBar.Maximum = MOC.Count
                For Each MO In MOC
                    ProBar.Value += 1
                    ' The description is the row text. .ToString throws if it is Nothing, and no
                    ' Try covers this part of the loop.
                    LWL = ListW.Items.Add(MO.Properties("Description").Value.ToString, 73)
                    ' Only PointingType "3" is shown as Mouse. Every other value is shown as
                    ' Unknown.
                    If (MO.Properties("PointingType").Value.ToString = "3") Then
                        Strings = "Mouse"
                    Else
                        Strings = "Unknown"
                    End If
                    LWL.SubItems.Add(Strings)
                    LWL.SubItems.Add(MO.Properties("NumberOfButtons").Value.ToString)

                    Try
                        ' OneFound holds the interface code here. 162 shows as USB and 4 as PS/2,
                        ' and any code not listed falls to Case Else.
                        OneFound = Convert.ToInt32(MO.Properties("DeviceInterface").Value)
                        Select Case OneFound
                            Case 1
                                Strings = "Other"
                            Case 2
                                Strings = "Unknown"
                            Case 3
                                Strings = "Serial"
                            Case 4
                                Strings = "PS/2"
                            Case 5
                                Strings = "IR"
                            Case 6
                                Strings = "HP-HIL"
                            Case 7
                                Strings = "Bus"
                            Case 8
                                Strings = "ADB"
                            Case 160
                                Strings = "Bus DB9"
                            Case 161
                                Strings = "Bus DIN"
                            Case 162
                                Strings = "USB"
                            Case Else
                                Strings = "Unknown"
                        End Select
                    Catch e As Exception
                        Strings = "Unknown"
                    End Try
                    LWL.SubItems.Add(Strings)
                Next

            Case "Printer"
                ' Only this case attaches UniConMenu to the list and sets UniBut1's caption, and
                ' no other case in this method changes them back.
                ListW.ContextMenu = UniConMenu
                UniBut1.Text = "Show Printer Details"
                ListW.Items.Clear()
                ListW.Columns.Clear()
                ListW.Columns.Add("Printer", 200, HorizontalAlignment.Left)
                ListW.Columns.Add("Port", 200, HorizontalAlignment.Left)
                ListW.Columns.Add("Is Printer Default", 140, HorizontalAlignment.Left)

                ' A new PageSettings starts from the default printer, so
                ' PrinterSettings.PrinterName gives the default printer's name.
                Dim myprinters As System.Drawing.Printing.PageSettings = New System.Drawing.Printing.PageSettings
                Dim DefaultPrinter As String = myprinters.PrinterSettings.PrinterName

                ProBar.Maximum = MOC.Count
                For Each MO In MOC
                    ProBar.Value += 1
                    LWL = ListW.Items.Add(MO.Properties("Caption").Value.ToString, 103)
                    LWL.SubItems.Add(MO.Properties("PortName").Value.ToString)
                    ' The Default column reads "True" only when the printer's Caption equals that
                    ' name.
                    If (MO.Properties("Caption").Value.ToString = DefaultPrinter) Then
                        LWL.SubItems.Add("True")
                    Else
                        LWL.SubItems.Add("False")
                    End If
                Next

            Case "VideoController"
                Dim ScanModeString As String

                ' Seven rows take a step each and the Scan Mode row does not, so pbm must be at
                ' least 7.
                ProBar.Maximum = pbm

                LWL = ListW.Items.Add("Video Card", 102)
                LWL.SubItems.Add(MOCL.Current.Properties("Caption").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Frequency", 102)
                LWL.SubItems.Add((MOCL.Current.Properties("CurrentRefreshRate").Value.ToString))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Resolution", 102)
                ' The two resolution values are joined with "x", so 1920 and 1080 give
                ' "1920x1080".
                LWL.SubItems.Add((MOCL.Current.Properties("CurrentHorizontalResolution").Value.ToString) & "x" & (MOCL.Current.Properties("CurrentVerticalResolution").Value.ToString))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Color Depth", 102)
                ' Bits per pixel, for example 32, parsed as Integer and turned back into text
                ' implicitly.
                LWL.SubItems.Add(Convert.ToInt32(MOCL.Current.Properties("CurrentBitsPerPixel").Value.ToString))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Installed Drivers", 102)
                LWL.SubItems.Add(MOCL.Current.Properties("InstalledDisplayDrivers").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Driver Version", 102)
                LWL.SubItems.Add(MOCL.Current.Properties("DriverVersion").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Adapter RAM", 102)
                ' AdapterRAM is in bytes. Dividing by 1,048,576 and rounding with CInt gives
                ' megabytes, so 268,435,456 shows as 256.
                LWL.SubItems.Add(CInt(Convert.ToDouble(MOCL.Current.Properties("AdapterRAM").Value) / (1024 * 1024)))
                ProBar.Value += 1


                ' The row is added before the Try, so it exists even when the lookup fails, and
                ' the Catch fills it with Unknown.
                LWL = ListW.Items.Add("Scan Mode", 102)
                Try
                    ScanModeString = MOCL.Current.Properties("CurrentScanMode").Value.ToString

                    Select Case ScanModeString
                        Case 1
                            Strings = "Other"
                        Case 2
                            Strings = "Unknown"
                        Case 3
                            Strings = "Interlaced"
                        Case 4
                            Strings = "Non-Interlaced"

                    End Select
                Catch e As Exception
                    Strings = "Unknown"
                End Try
                LWL.SubItems.Add(Strings)

            Case "DesktopMonitor"
                ProBar.Maximum = MOC.Count
                ListW.Items.Clear()
                ListW.Columns.Clear()
                ListW.Columns.Add("Monitor Count", 200, HorizontalAlignment.Left)
                ListW.Columns.Add("Monitor Type", 200, HorizontalAlignment.Left)

                ' Monitors are numbered from 1 in the order the query returns them.
                Dim i As Integer = 1

                For Each MO In MOC
                    ProBar.Value += 1

                    LWL = ListW.Items.Add(CStr(i), 65)
                    i += 1

                    LWL.SubItems.Add(MO("MonitorType"))
                Next

            Case "SoundDevice"
                ' The bar is sized from the instance count. There are four columns and one row per
                ' sound device.
                ProBar.Maximum = MOC.Count

                ListW.Items.Clear()
                ListW.Columns.Clear()

                ListW.Columns.Add("Manufacturer", 150, HorizontalAlignment.Left)
                ListW.Columns.Add("Sound Card", 200, HorizontalAlignment.Left)
                ListW.Columns.Add("Description", 200, HorizontalAlignment.Left)
                ListW.Columns.Add("Status", 100, HorizontalAlignment.Left)

                For Each MO In MOC
                    ProBar.Value += 1
                    LWL = ListW.Items.Add(CStr(MO("Manufacturer")), 102)
                    LWL.SubItems.Add(MO("Name"))
                    LWL.SubItems.Add(MO("Description"))
                    LWL.SubItems.Add(MO("Status"))
                Next

            Case "Keyboard"
                ' Two rows, so pbm must be at least 2. The Name row shows the Description
                ' property.
                ProBar.Maximum = pbm

                LWL = ListW.Items.Add("Name", 102)
                LWL.SubItems.Add(MOCL.Current.Properties("Description").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Caption", 102)
                LWL.SubItems.Add(MOCL.Current.Properties("Caption").Value.ToString)
                ProBar.Value += 1
            Case "PnPEntity"
                ' The bar is sized from MOC, but the loop reads MOC2, a second run of the same
                ' query. Each instance takes one step, including the skipped ones.
                ProBar.Maximum = MOC.Count

                ListW.Items.Clear()
                ListW.Columns.Clear()

                ListW.Columns.Add("Device Name", 240, HorizontalAlignment.Left)
                ListW.Columns.Add("Device Category", 200, HorizontalAlignment.Left)
                ListW.Columns.Add("Manufacturer", 200, HorizontalAlignment.Left)


                For Each MO In MOC2
                    ProBar.Value += 1
                    Dim ClassGUID As String = CStr(MO("ClassGUID"))
                    ' An entity whose ClassGUID equals this one constant gets no row, and every
                    ' other entity gets one.
                    If ClassGUID <> "{8ECC055D-047F-11D1-A537-0000F8753ED1}" Then
                        LWL = ListW.Items.Add(CStr(MO("Name")), 101)


                        ' Removing the last two characters of OSPlatform selects the registry
                        ' path. For a value such as "Win32NT" the remainder is "Win32", which
                        ' selects Control\Class, and any other remainder selects Services\Class.
                        ' OSPlatform needs at least two characters, or Remove throws.
                        If OSPlatform.Remove(OSPlatform.Length - 2, 2) = "Win32" Then
                            RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Class\" & ClassGUID, False)
                        Else
                            RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\Class\" & ClassGUID, False)
                        End If

                        ' The key's unnamed default value is tried first, and the "Class" value is
                        ' used if that is empty. RegKey is used with no Nothing check, so a GUID
                        ' with no key under the chosen path throws here.
                        Dim Category As String = CStr(RegKey.GetValue("", ""))

                        If Category = "" Then Category = CStr(RegKey.GetValue("Class", ""))

                        LWL.SubItems.Add(Category)
                        LWL.SubItems.Add(MO("Manufacturer"))


                    End If
                Next

                '-----------------------------------------------------------------------------------
                ' FloppyDrive
                '-----------------------------------------------------------------------------------
            Case "FloppyDrive"
                ' Five rows, so pbm must be at least 5. The bar is sized before the empty check,
                ' and the final fill still runs after Exit Select.
                ProBar.Maximum = pbm
                ' A machine without a floppy drive has no instance to read: the list stays empty.
                If MOC.Count = 0 Then Exit Select

                LWL = ListW.Items.Add("Name", 56)
                LWL.SubItems.Add(MOCL.Current.Properties("Name").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Description", 56)
                LWL.SubItems.Add(MOCL.Current.Properties("Description").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Manufacturer", 56)
                LWL.SubItems.Add(MOCL.Current.Properties("Manufacturer").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("ID", 56)
                LWL.SubItems.Add(MOCL.Current.Properties("DeviceID").Value.ToString)
                ProBar.Value += 1

                LWL = ListW.Items.Add("Status", 56)
                LWL.SubItems.Add(MOCL.Current.Properties("Status").Value.ToString)
                ProBar.Value += 1

                '-----------------------------------------------------------------------------------
                ' POTSModem
                '-----------------------------------------------------------------------------------
            Case "POTSModem"
                ' Four rows, so pbm must be at least 4. Left cuts the description to 100
                ' characters, and the port and device ID to 50 each.
                ProBar.Maximum = pbm
                ' A machine without a modem has no instance to read: the list stays empty.
                If MOC.Count = 0 Then Exit Select

                LWL = ListW.Items.Add("Modem", 130)
                LWL.SubItems.Add(Microsoft.VisualBasic.Left(MOCL.Current.Properties("Description").Value.ToString, 100))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Modem ID", 130)
                ' The index is parsed as Integer and converted back to text.
                LWL.SubItems.Add(Convert.ToInt32(MOCL.Current.Properties("index").Value.ToString))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Modem Port", 130)
                LWL.SubItems.Add(Microsoft.VisualBasic.Left(MOCL.Current.Properties("AttachedTo").Value.ToString, 50))
                ProBar.Value += 1

                LWL = ListW.Items.Add("Modem Type", 130)
                LWL.SubItems.Add(Microsoft.VisualBasic.Left(MOCL.Current.Properties("DeviceID").Value.ToString, 50))
                ProBar.Value += 1

            Case "NetworkAdapter"
                ListW.Items.Clear()
                ListW.Columns.Clear()

                ' Five columns, one row per adapter.
                ListW.Columns.Add("Name", 240, HorizontalAlignment.Left)
                ListW.Columns.Add("Manufacturer", 120, HorizontalAlignment.Left)
                ListW.Columns.Add("Adapter ID", 130, HorizontalAlignment.Left)
                ListW.Columns.Add("Description", 220, HorizontalAlignment.Left)
                ListW.Columns.Add("MACAddress", 150, HorizontalAlignment.Left)

                ProBar.Maximum = MOC.Count
                For Each MO In MOC
                    ProBar.Value += 1
                    LWL = ListW.Items.Add(CStr(MO("Name")), 101)
                    ' In VB, Nothing compares equal to "", so an adapter with no manufacturer and
                    ' one with an empty manufacturer both get an empty cell.
                    If (MO("Manufacturer") = "") Then
                        LWL.SubItems.Add("")
                    Else
                        LWL.SubItems.Add(MO("Manufacturer"))
                    End If
                    LWL.SubItems.Add(Convert.ToInt32(MO("index")))
                    LWL.SubItems.Add(MO("Description"))
                    ' Left returns an empty string for Nothing, so an adapter without a MAC
                    ' address gets an empty cell, and longer text is cut to 50 characters.
                    LWL.SubItems.Add(Microsoft.VisualBasic.Left(CStr(MO("MACAddress")), 50))
                Next

            Case "NetworkAdapterConfiguration"
                ' The bar is sized from the instance count, but the loop takes no step, so the
                ' final fill at the end completes it. Each configuration gets eleven Field/Value
                ' rows and a blank separator, in the default two-column layout.
                ProBar.Maximum = MOC.Count
                For Each MO In MOC
                    LWL = ListW.Items.Add("Description", 129)
                    LWL.SubItems.Add(MO("Description"))

                    LWL = ListW.Items.Add("Caption", 129)
                    LWL.SubItems.Add(MO("Caption"))

                    LWL = ListW.Items.Add("DHCPEnabled", 129)
                    LWL.SubItems.Add(MO("DHCPEnabled"))

                    LWL = ListW.Items.Add("IPAddress", 129)
                    ' The address properties go through IPFormat before display, while the DNS
                    ' names are cut to 50 characters by Left.
                    LWL.SubItems.Add(IPFormat(MO("IPAddress")))

                    LWL = ListW.Items.Add("IPSubnet", 129)
                    LWL.SubItems.Add(IPFormat(MO("IPSubnet")))

                    LWL = ListW.Items.Add("DefaultIPGateway", 129)
                    LWL.SubItems.Add(IPFormat(MO("DefaultIPGateway")))

                    LWL = ListW.Items.Add("DNSHostName", 129)
                    LWL.SubItems.Add(Microsoft.VisualBasic.Left(MO("DNSHostName"), 50))

                    LWL = ListW.Items.Add("DNSDomain", 129)
                    LWL.SubItems.Add(Microsoft.VisualBasic.Left(MO("DNSDomain"), 50))

                    LWL = ListW.Items.Add("DNSServerSearchOrder", 129)
                    LWL.SubItems.Add(IPFormat(MO("DNSServerSearchOrder")))

                    LWL = ListW.Items.Add("WINSPrimaryServer", 129)
                    LWL.SubItems.Add(IPFormat(MO("WINSPrimaryServer")))

                    LWL = ListW.Items.Add("WINSSecondaryServer", 129)
                    LWL.SubItems.Add(IPFormat(MO("WINSSecondaryServer")))

                    LWL = ListW.Items.Add("")
                    LWL.SubItems.Add("")
                Next


        End Select
        ' Fills the bar on every path that reaches here. This completes cases that take fewer
        ' steps than their maximum, such as PhysicalMemory, NetworkAdapterConfiguration, and
        ' FloppyDrive or POTSModem leaving by Exit Select when no instance exists.
        ProBar.Value = ProBar.Maximum
        ' Puts back the default cursor that the wait cursor replaced at the start.
        Me.Cursor = Cursors.Default
    End Sub

#End Region

End Class
