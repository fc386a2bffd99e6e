' Fills the form's ListW list view with hardware details read through WMI, and writes whatever the
' list currently shows to a text report. BIOSMana and PortsMana each reset ListW to a Field/Value
' layout and set ProBar's maximum to match the number of steps they take. RAMMana only appends
' rows and advances the bar, so it relies on a caller that has already prepared both.
' WrittingToFile reads back ListW's rows and column headers, and uses the text of TreeHS's
' selected node as the report name. LWL holds the row most recently added, so that its value cell
' can be appended on the next line.
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    Private Sub BIOSMana()
        'To show that something is in progress to the user
        Me.Cursor = Cursors.WaitCursor
        'Setting defaults for ProgressBar
        ProBar.Maximum = 9
        ProBar.Value = 0

        'Adjust ListView for current page
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 400, HorizontalAlignment.Left)

        Dim WMICol As Management.ManagementObjectCollection
        Dim WMIClass As New Management.ManagementClass("Win32_BIOS")
        WMICol = WMIClass.GetInstances
        Dim WMIObj As Management.ManagementObjectCollection.ManagementObjectEnumerator
        WMIObj = WMICol.GetEnumerator
        ' Only the first instance returned is read; the single MoveNext positions the enumerator
        ' on it, and any further BIOS instances are ignored.
        WMIObj.MoveNext()

        'For Manufacturer
        ProBar.Value += 1
        ' Every row on this page uses image index 89 from the list view's image list.
        LWL = ListW.Items.Add("Manufacturer", 89)
        LWL.SubItems.Add(WMIObj.Current.Properties.Item("Manufacturer").Value.ToString)
        'For Description
        ProBar.Value += 1
        LWL = ListW.Items.Add("Description", 89)
        LWL.SubItems.Add(WMIObj.Current.Properties.Item("Description").Value.ToString)
        'For Name
        ProBar.Value += 1
        LWL = ListW.Items.Add("Name", 89)
        LWL.SubItems.Add(WMIObj.Current.Properties.Item("Name").Value.ToString)
        'For Serial Number
        ProBar.Value += 1
        LWL = ListW.Items.Add("Serial Number", 89)
        LWL.SubItems.Add(WMIObj.Current.Properties.Item("SerialNumber").Value.ToString)
        'For Working Status
        ProBar.Value += 1
        LWL = ListW.Items.Add("Working Status", 89)
        LWL.SubItems.Add(WMIObj.Current.Properties.Item("Status").Value.ToString)
        'For Version
        ProBar.Value += 1
        LWL = ListW.Items.Add("Version", 89)
        LWL.SubItems.Add(WMIObj.Current.Properties.Item("Version").Value.ToString)
        ProBar.Value += 1

        'Model and System Type
        WMIClass = New Management.ManagementClass("Win32_ComputerSystem")
        WMICol = WMIClass.GetInstances
        WMIObj = WMICol.GetEnumerator
        WMIObj.MoveNext()

        'For Model
        LWL = ListW.Items.Add("Model", 89)
        LWL.SubItems.Add(WMIObj.Current.Properties.Item("Model").Value.ToString)
        'For System Type
        ProBar.Value += 1
        LWL = ListW.Items.Add("System Type", 89)
        LWL.SubItems.Add(WMIObj.Current.Properties.Item("SystemType").Value.ToString)
        ProBar.Value += 1

        'Return Cursors
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub PortsMana()
        'To show that something is in progress to the user
        Me.Cursor = Cursors.WaitCursor
        'Setting defaults for ProgressBar
        ProBar.Maximum = 6
        ProBar.Value = 0
        'Adjust ListView for current page
        ListW.Visible = True
        ListW.Items.Clear()
        ListW.Columns.Clear()
        ListW.Columns.Add("Field", 200, HorizontalAlignment.Left)
        ListW.Columns.Add("Value", 400, HorizontalAlignment.Left)

        Dim WMICol As Management.ManagementObjectCollection
        Dim WMIClass As New Management.ManagementClass("Win32_SerialPort")
        WMICol = WMIClass.GetInstances
        Dim WMIObj As Management.ManagementObject
        Dim I As Integer = 0
        ' The empty Catch means a failing query still produces a row, carrying whatever count was
        ' reached before the failure (0 if none).
        Try
            For Each WMIObj In WMICol
                I += 1
            Next
        Catch
        End Try
        'We added all ports we wanted to see
        LWL = ListW.Items.Add("Serial Ports", 104)
        ' The Integer count is passed where a string is expected and is converted implicitly, e.g.
        ' 2 becomes "2".
        LWL.SubItems.Add(I)
        'Statue
        ProBar.Value += 1

        I = 0
        Try
            ' Changing the path's RelativePath retargets the same ManagementClass object, so the
            ' next GetInstances queries the new class instead of Win32_SerialPort.
            WMIClass.Path.RelativePath = "Win32_ParallelPort"
            WMICol = WMIClass.GetInstances
            For Each WMIObj In WMICol
                I += 1
            Next
        Catch
        End Try
        'We added all ports we wanted to see
        LWL = ListW.Items.Add("Parallel Ports", 104)
        LWL.SubItems.Add(I)
        ProBar.Value += 1


        I = 0
        Try
            WMIClass.Path.RelativePath = "Win32_InfraredDevice"
            WMICol = WMIClass.GetInstances
            For Each WMIObj In WMICol
                I += 1
            Next
        Catch
        End Try
        'We added all ports we wanted to see
        LWL = ListW.Items.Add("Infrared Devices", 104)
        LWL.SubItems.Add(I)
        ProBar.Value += 1

        I = 0
        Try
            WMIClass.Path.RelativePath = "Win32_PCMCIAController"
            WMICol = WMIClass.GetInstances
            For Each WMIObj In WMICol
                I += 1
            Next
        Catch
        End Try
        'We added all ports we wanted to see
        LWL = ListW.Items.Add("PCMCIA Ports", 104)
        LWL.SubItems.Add(I)
        ProBar.Value += 1

        I = 0
        Try
            WMIClass.Path.RelativePath = "Win32_USBController"
            WMICol = WMIClass.GetInstances
            For Each WMIObj In WMICol
                I += 1
            Next
        Catch
        End Try
        'We added all ports we wanted to see
        LWL = ListW.Items.Add("USB Ports", 104)
        LWL.SubItems.Add(I)
        ProBar.Value += 1

        I = 0
        Try
            WMIClass.Path.RelativePath = "Win32_1394Controller"
            WMICol = WMIClass.GetInstances
            For Each WMIObj In WMICol
                I += 1
            Next
        Catch
        End Try
        'We added all ports we wanted to see
        LWL = ListW.Items.Add("Firewire Ports", 104)
        LWL.SubItems.Add(I)
        ProBar.Value += 1

        I = 0
        'Return Cursors
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub RAMMana()
        ' With On Error Resume Next, a failed step is skipped and execution continues. For
        ' example, a missing property or a ProBar value pushed past its maximum just loses that
        ' row or increment.
        On Error Resume Next
        Dim WMICol As Management.ManagementObjectCollection
        ' Columns and ProBar.Maximum are not touched here; the two rows are appended to whatever
        ' ListW already holds.
        Dim WMIClass As New Management.ManagementClass("Win32_OperatingSystem")
        WMICol = WMIClass.GetInstances
        Dim WMIObj As Management.ManagementObjectCollection.ManagementObjectEnumerator = WMICol.GetEnumerator
        WMIObj.MoveNext()
        LWL = ListW.Items.Add("Free Physical Memory", 95)
        ' FormatNumber with -1 takes the decimal digits from regional settings. For example,
        ' "8388608" becomes "8,388,608.00" under US settings, and " KB" is appended because the
        ' WMI value is in kilobytes.
        LWL.SubItems.Add(FormatNumber(WMIObj.Current.Properties.Item("FreePhysicalMemory").Value.ToString, -1) & " KB")
        ProBar.Value += 1
        LWL = ListW.Items.Add("Total Visible Memory Size", 95)
        LWL.SubItems.Add(FormatNumber(WMIObj.Current.Properties.Item("TotalVisibleMemorySize").Value.ToString, -1) & " KB")
        ProBar.Value += 1
    End Sub

    Sub WrittingToFile()
        'Check that if information is available
        If ListW.Visible Then
            Me.Cursor = Cursors.WaitCursor
            'Setting defaults for ProgressBar
            ProBar.Maximum = ListW.Items.Count + 3
            ProBar.Value = 0

            Dim ToFile As String
            Dim Folder As New FolderBrowserDialog
            Dim Selected As String = TreeHS.SelectedNode.Text
            ProBar.Value += 1

            If Folder.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The selected tree node's text becomes the file name, e.g. "BIOS.txt" in the
                ' chosen folder; CreateText overwrites an existing file of that name.
                Dim SaveToText As New IO.FileInfo(Folder.SelectedPath & "/" & Selected & ".txt")
                Dim WriteToText As IO.StreamWriter = SaveToText.CreateText()
                ProBar.Value += 1

                WriteToText.WriteLine("Advanced System Information")
                WriteToText.WriteLine("Author: Jordan Ellis")
                WriteToText.WriteLine("Version: 1.00")
                WriteToText.WriteLine("")
                ' The header ends with report details, namely the node name, the current time, the
                ' user name and the computer name, followed by two blank lines before the rows.
                WriteToText.WriteLine("Report Creation Info")
                WriteToText.WriteLine("Report About: " & Selected)
                WriteToText.WriteLine("Date Of Creation: " & DateTime.Now.ToString)
                WriteToText.WriteLine("For User: " & System.Windows.Forms.SystemInformation.UserName)
                WriteToText.WriteLine("For Computer: " & System.Windows.Forms.SystemInformation.ComputerName)
                WriteToText.WriteLine("")
                WriteToText.WriteLine("")
                ProBar.Value += 1

                'In this part we know what should be at the end of ToFile variable
                Dim I, J As Integer
                ' Pages built with the Field/Value layout are written as "Field: Value" lines, and
                ' any other layout takes the general branch below.
                If ListW.Columns.Item(0).Text = "Field" And ListW.Columns.Item(1).Text = "Value" Then
                    For I = 0 To ListW.Items.Count - 1
                        ProBar.Value += 1
                        ' A heading or blank row ("Screen", "Folder Info") has no value: its text alone is written.
                        ToFile = ListW.Items.Item(I).Text & If(ListW.Items.Item(I).SubItems.Count > 1, ": " & ListW.Items.Item(I).SubItems.Item(1).Text, "")
                        WriteToText.WriteLine(ToFile)
                    Next
                Else
                    For I = 0 To ListW.Items.Count - 1
                        ProBar.Value += 1
                        ' Each row is written with every column header paired with its cell. For
                        ' example, with columns Name and Size, a row is written as "Name: a, Size:
                        ' b"; this expects each row to have a subitem for every column.
                        ToFile = ListW.Columns.Item(0).Text & ": " & ListW.Items.Item(I).Text
                        For J = 1 To ListW.Columns.Count - 1
                            ToFile = ToFile & ", " & ListW.Columns.Item(J).Text & ": " & ListW.Items.Item(I).SubItems.Item(J).Text
                        Next
                        WriteToText.WriteLine(ToFile)
                    Next
                End If
                WriteToText.Close()
            Else
                'Exit from the procedure!
                ProBar.Value = ProBar.Maximum
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ProBar.Value = ProBar.Maximum
            Me.Cursor = Cursors.Default
        End If
    End Sub

    'Show the Credit Of Makers 

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ' A new credits window is created and shown modelessly on each click, so repeated clicks
        ' open several windows.
        Dim frmcredits As New Form1
        frmcredits.Show()
    End Sub


End Class
