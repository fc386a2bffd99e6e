' Lets the user hide or show drive letters in Windows Explorer by writing the per-user NoDrives
' policy value, a bit mask with bit 0 for A through bit 25 for Z. GetDrives fills a three-column
' list of drive, size in MB and Hide/Show status. It sets each status by comparing NoDrives with a
' copy the form keeps under its own key, where Cnt holds the mask and Drives holds the letters.
' HideDrive and ShowDrive build a new mask from the selection and the status column, write it to
' both keys, and offer a restart. The form load and the buttons all route to these three methods.
Imports Microsoft.Win32
Imports System.IO


Public Class Main
    ''' <summary>
    ''' Shared by all three methods; each opens a key into it and closes it before opening the next
    ''' one.
    ''' </summary>
    Dim Regkey As RegistryKey
    Dim Col As ColumnHeader
    ''' <summary>
    ''' Also the loop variable in every For Each over the list, so after any method it holds the
    ''' last row visited.
    ''' </summary>
    Dim LVItem As ListViewItem
    Dim DInfoArr() As DriveInfo
    Dim DInfo As DriveInfo
    Dim Ask As DialogResult

    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Under Resume Next, an exception that escapes GetDrives ends that call and is swallowed
        ' here, so the form still opens with whatever rows were already added.
        On Error Resume Next
        GetDrives()
    End Sub

    Private Sub GetDrives()
        Dim Icon As Integer
        Dim Dr As String = ""
        Dim DValue As Integer
        Dim DrValue As Integer
        Dim DrVal As String

        DInfoArr = DriveInfo.GetDrives

        ' Clearing first makes each call rebuild the whole list instead of appending duplicate
        ' rows.
        LV.Items.Clear()

        'Check if a value for NoDrives exists in the Explorer policies Registry key 
        ' Opened for reading only, and made when it is missing.
        Regkey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", RegistryKeyPermissionCheck.ReadSubTree)
        ' A missing value yields -1, which fails the > 0 test below and is not the all-drives
        ' mask, so every drive falls to the Show branch.
        DrValue = Regkey.GetValue("NoDrives", -1)
        Regkey.Close()

        'Check if the application key is already created
        Regkey = Registry.CurrentUser.CreateSubKey("Software\Hide Drive")

        ' Cnt is the mask this form last wrote; DrVal becomes the string "-1" when Drives is
        ' missing.
        DValue = Regkey.GetValue("Cnt", -1)
        DrVal = Regkey.GetValue("Drives", -1)

        Regkey.Close()

        ' Stored letters are used only while the policy mask still equals the form's own copy; if
        ' NoDrives changed by other means the two differ and every drive is listed as Show.
        If DrValue = DValue And DrValue > 0 Then
            Dr = DrVal
            For Each DInfo In DInfoArr
                Select Case DInfo.DriveType
                    Case DriveType.Removable
                        ' Icon indexes: 0 for floppy letters, 3 for other removable drives, 1 for
                        ' fixed disks, 2 for CD drives.
                        If DInfo.Name.ToUpper = "A:\" Or DInfo.Name.ToUpper = "B:\" Then
                            Icon = 0
                        Else
                            Icon = 3
                        End If
                    Case DriveType.Fixed
                        Icon = 1
                    Case DriveType.CDRom
                        Icon = 2
                End Select

                ' The drive name, e.g. "C:\", becomes column 0, and its letter is what HideDrive
                ' and ShowDrive read back.
                LVItem = LV.Items.Add(DInfo.ToString, Icon) 'Add Drive to ListView 
                Try
                    Dim Dsz As Decimal

                    Dsz = DInfo.TotalSize

                    ' Integer division twice truncates to whole megabytes, e.g. 2147483648 bytes
                    ' gives 2048 MB.
                    Dsz = Dsz \ 1024 \ 1024

                    LVItem.SubItems.Add(Dsz & " MB")   'Add the total size of the drives in Mega bytes 
                Catch ex As Exception
                    LVItem.SubItems.Add("") 'in the case of Floppy or empty cd drives you must add an empty string for the size column or column placement just gets too confusing

                Finally
                    ' Strips ":\" to get the letter and searches the stored letters
                    ' case-insensitively, e.g. "C:\" becomes "C", which is found in "CE", so the
                    ' row shows Hide.
                    If InStr(Dr, Replace(LVItem.Text, ":\", ""), vbTextCompare) > 0 Then 'Functions for the ListView 
                        LVItem.SubItems.Add("Hide")
                    Else
                        LVItem.SubItems.Add("Show")
                    End If
                End Try
            Next
        ElseIf DrValue = 67108863 Then
            ' 67108863 is the sum of all 26 letter bits, 1 through 33554432, which HideDrive
            ' writes when every row is selected, so every row is marked Hide here.
            For Each DInfo In DInfoArr
                Select Case DInfo.DriveType
                    Case DriveType.Removable
                        If DInfo.Name.ToUpper = "A:\" Then
                            Icon = 0
                        Else
                            Icon = 3
                        End If
                    Case DriveType.Fixed
                        Icon = 1
                    Case DriveType.CDRom
                        Icon = 2
                End Select

                LVItem = LV.Items.Add(DInfo.ToString, Icon) 'Add Drive to ListView 
                Try
                    Dim Dsz As Decimal

                    Dsz = DInfo.TotalSize

                    Dsz = Dsz \ 1024 \ 1024

                    LVItem.SubItems.Add(Dsz & " MB")   'Add the total size of the drives in Mega bytes 
                Catch ex As Exception
                    LVItem.SubItems.Add("") 'in the case of Floppy or empty cd drives you must add an empty string for the size column or column placement just gets too confusing

                Finally
                    LVItem.SubItems.Add("Hide")
                End Try
            Next
        Else
            ' Any other mask, including a missing or zero one, lists every drive as Show.
            For Each DInfo In DInfoArr
                Select Case DInfo.DriveType
                    Case DriveType.Removable
                        If DInfo.Name.ToUpper = "A:\" Then
                            Icon = 0
                        Else
                            Icon = 3
                        End If
                    Case DriveType.Fixed
                        Icon = 1
                    Case DriveType.CDRom
                        Icon = 2
                End Select

                LVItem = LV.Items.Add(DInfo.ToString, Icon) 'Add Drive to ListView 
                Try
                    Dim Dsz As Decimal

                    Dsz = DInfo.TotalSize

                    Dsz = Dsz \ 1024 \ 1024

                    LVItem.SubItems.Add(Dsz & " MB")   'Add the total size of the drives in Mega bytes 
                Catch ex As Exception
                    LVItem.SubItems.Add("") 'in the case of Floppy or empty cd drives you must add an empty string for the size column or column placement just gets too confusing

                Finally
                    LVItem.SubItems.Add("Show")
                End Try
            Next
        End If

    End Sub

    ''' <summary>
    ''' Marks the selected rows as hidden, keeps rows already marked Hide, and writes the resulting
    ''' mask. Selecting every row writes the full mask but leaves the application key untouched,
    ''' which is why GetDrives tests for 67108863 on its own.
    ''' </summary>
    Private Sub HideDrive()
        Dim ar As ArrayList = New ArrayList
        Dim val As Integer = 0
        Dim x As Integer
        Dim ItemsSelected As Integer = LV.SelectedItems.Count
        Dim SelectedItems As String = ""

        On Error Resume Next
        ' Selecting all rows skips the per-letter sum and hides every letter, including ones with
        ' no drive present.
        If ItemsSelected = LV.Items.Count Then 'Check if all drives in the ListView are selected 
            val = 67108863

            For Each LVItem In LV.Items
                LVItem.SubItems.Item(2).Text = "Hide" ' subitem 2 is the option column 
            Next

        Else
            For Each LVItem In LV.Items 'Make list of selected items 
                ' Rows already marked Hide stay in the mask, so hiding adds to the current set
                ' rather than replacing it.
                If LVItem.Selected Or LVItem.SubItems.Item(2).Text = "Hide" Then
                    ar.Add(Replace(LVItem.SubItems.Item(0).Text, ":\", ""))
                    LVItem.SubItems.Item(2).Text = "Hide"
                End If
            Next

            'Build the NoDrives value from the drives to hide 
            x = 0
            ' Each letter adds its own power of two and appends itself to the string GetDrives
            ' later searches; e.g. C and E give 4 + 16 = 20 and "CE". An entry that is not a
            ' single letter A to Z matches no case and is skipped.
            While x <> ar.Count
                Select Case ar.Item(x)
                    Case "A"
                        val = val + 1
                        SelectedItems = SelectedItems & "A"
                    Case "B"
                        val = val + 2
                        SelectedItems = SelectedItems & "B"
                    Case "C"
                        val = val + 4
                        SelectedItems = SelectedItems & "C"
                    Case "D"
                        val = val + 8
                        SelectedItems = SelectedItems & "D"
                    Case "E"
                        val = val + 16
                        SelectedItems = SelectedItems & "E"
                    Case "F"
                        val = val + 32
                        SelectedItems = SelectedItems & "F"
                    Case "G"
                        val = val + 64
                        SelectedItems = SelectedItems & "G"
                    Case "H"
                        val = val + 128
                        SelectedItems = SelectedItems & "H"
                    Case "I"
                        val = val + 256
                        SelectedItems = SelectedItems & "I"
                    Case "J"
                        val = val + 512
                        SelectedItems = SelectedItems & "J"
                    Case "K"
                        val = val + 1024
                        SelectedItems = SelectedItems & "K"
                    Case "L"
                        val = val + 2048
                        SelectedItems = SelectedItems & "L"
                    Case "M"
                        val = val + 4096
                        SelectedItems = SelectedItems & "M"
                    Case "N"
                        val = val + 8192
                        SelectedItems = SelectedItems & "N"
                    Case "O"
                        val = val + 16384
                        SelectedItems = SelectedItems & "O"
                    Case "P"
                        val = val + 32768
                        SelectedItems = SelectedItems & "P"
                    Case "Q"
                        val = val + 65536
                        SelectedItems = SelectedItems & "Q"
                    Case "R"
                        val = val + 131072
                        SelectedItems = SelectedItems & "R"
                    Case "S"
                        val = val + 262144
                        SelectedItems = SelectedItems & "S"
                    Case "T"
                        val = val + 524288
                        SelectedItems = SelectedItems & "T"
                    Case "U"
                        val = val + 1048576
                        SelectedItems = SelectedItems & "U"
                    Case "V"
                        val = val + 2097152
                        SelectedItems = SelectedItems & "V"
                    Case "W"
                        val = val + 4194304
                        SelectedItems = SelectedItems & "W"
                    Case "X"
                        val = val + 8388608
                        SelectedItems = SelectedItems & "X"
                    Case "Y"
                        val = val + 16777216
                        SelectedItems = SelectedItems & "Y"
                    Case "Z"
                        val = val + 33554432
                        SelectedItems = SelectedItems & "Z"
                End Select

                x = x + 1
            End While

            ' Cnt receives the same mask as NoDrives below, so GetDrives can later tell whether
            ' the Drives letters still describe the policy.
            Regkey = Registry.CurrentUser.CreateSubKey("Software\Hide Drive")
            Regkey.SetValue("Cnt", val)
            Regkey.SetValue("Drives", SelectedItems)
            Regkey.Close()
        End If

        ' The key is opened writable, made when it is missing; where that fails the error is shown
        ' and the list read again. The new policy value takes effect after a restart, hence the
        ' prompt below.
        Err.Clear()
        Regkey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer")
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            GetDrives()
            Return
        End If
        ' The new mask replaces the old value as a whole, so the list's status column is the only
        ' source of which drives end up hidden.
        Regkey.SetValue("NoDrives", val)
        Regkey.Close()

        ' The answer is kept in the Ask field; declining just returns, leaving the value written
        ' but the list unchanged.
        Ask = MsgBox("Do you want to restart now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

        If Ask = DialogResult.Yes Then
            WindowsController.ExitWindows(RestartOptions.Reboot, True)
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Works as the inverse of HideDrive: the mask is rebuilt from rows that are not selected and
    ''' are still marked Hide, so selected rows drop out. Selecting every row clears the mask to 0.
    ''' Unlike HideDrive, the application key is written in both cases, with an empty letter string
    ''' when everything is shown.
    ''' </summary>
    Private Sub ShowDrive()
        Dim ar As ArrayList = New ArrayList
        Dim val As Integer = 0
        Dim x As Integer
        Dim ItemsSelected As Integer = LV.SelectedItems.Count
        Dim SelectedItems As String = ""

        On Error Resume Next
        'Click Show Button to Show drives 
        If ItemsSelected = LV.Items.Count Then
            val = 0

            For Each LVItem In LV.Items
                LVItem.SubItems.Item(2).Text = "Show"
            Next

        Else
            'Make list of drives that stay hidden 
            For Each LVItem In LV.Items
                ' Selected rows only change their status text; they add nothing to the list of
                ' letters.
                If LVItem.Selected = True Then
                    LVItem.SubItems.Item(2).Text = "Show"
                ElseIf LVItem.Selected = False Then
                    If LVItem.SubItems.Item(2).Text = "Hide" Then
                        ar.Add(Replace(LVItem.SubItems.Item(0).Text, ":\", ""))
                    End If
                End If
            Next

            x = 0
            ' Uses the same letter-to-bit mapping as HideDrive; e.g. with C, D and E hidden and D
            ' selected, the list holds C and E, giving 20 and "CE".
            While x <> ar.Count
                Select Case ar.Item(x)
                    Case "A"
                        val = val + 1
                        SelectedItems = SelectedItems & "A"
                    Case "B"
                        val = val + 2
                        SelectedItems = SelectedItems & "B"
                    Case "C"
                        val = val + 4
                        SelectedItems = SelectedItems & "C"
                    Case "D"
                        val = val + 8
                        SelectedItems = SelectedItems & "D"
                    Case "E"
                        val = val + 16
                        SelectedItems = SelectedItems & "E"
                    Case "F"
                        val = val + 32
                        SelectedItems = SelectedItems & "F"
                    Case "G"
                        val = val + 64
                        SelectedItems = SelectedItems & "G"
                    Case "H"
                        val = val + 128
                        SelectedItems = SelectedItems & "H"
                    Case "I"
                        val = val + 256
                        SelectedItems = SelectedItems & "I"
                    Case "J"
                        val = val + 512
                        SelectedItems = SelectedItems & "J"
                    Case "K"
                        val = val + 1024
                        SelectedItems = SelectedItems & "K"
                    Case "L"
                        val = val + 2048
                        SelectedItems = SelectedItems & "L"
                    Case "M"
                        val = val + 4096
                        SelectedItems = SelectedItems & "M"
                    Case "N"
                        val = val + 8192
                        SelectedItems = SelectedItems & "N"
                    Case "O"
                        val = val + 16384
                        SelectedItems = SelectedItems & "O"
                    Case "P"
                        val = val + 32768
                        SelectedItems = SelectedItems & "P"
                    Case "Q"
                        val = val + 65536
                        SelectedItems = SelectedItems & "Q"
                    Case "R"
                        val = val + 131072
                        SelectedItems = SelectedItems & "R"
                    Case "S"
                        val = val + 262144
                        SelectedItems = SelectedItems & "S"
                    Case "T"
                        val = val + 524288
                        SelectedItems = SelectedItems & "T"
                    Case "U"
                        val = val + 1048576
                        SelectedItems = SelectedItems & "U"
                    Case "V"
                        val = val + 2097152
                        SelectedItems = SelectedItems & "V"
                    Case "W"
                        val = val + 4194304
                        SelectedItems = SelectedItems & "W"
                    Case "X"
                        val = val + 8388608
                        SelectedItems = SelectedItems & "X"
                    Case "Y"
                        val = val + 16777216
                        SelectedItems = SelectedItems & "Y"
                    Case "Z"
                        val = val + 33554432
                        SelectedItems = SelectedItems & "Z"
                End Select

                x = x + 1
            End While
        End If

        ' Cnt and NoDrives receive the same val; with val 0, the > 0 test in GetDrives fails and
        ' every drive is listed as Show.
        Regkey = Registry.CurrentUser.CreateSubKey("Software\Hide Drive")
        Regkey.SetValue("Cnt", val)
        Regkey.SetValue("Drives", SelectedItems)
        Regkey.Close()

        ' Cleared so that the check below reports only a failure of the CreateSubKey call, not an
        ' earlier error skipped under Resume Next.
        Err.Clear()
        Regkey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer")
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            GetDrives()
            Return
        End If
        Regkey.SetValue("NoDrives", val)
        Regkey.Close()

        Ask = MsgBox("Do you want to restart now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

        If Ask = DialogResult.Yes Then
            WindowsController.ExitWindows(RestartOptions.Reboot, True)
            ' After the reboot request, the form also closes the application itself, which the
            ' hide path does not do.
            System.Windows.Forms.Application.Exit()
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Adds the three columns the rows fill in order, so subitem index 2 used by HideDrive and
    ''' ShowDrive is the Status column. Each column is a third of the list width, with the last one
    ''' 4 pixels narrower.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        On Error Resume Next
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Col = LV.Columns.Add("Drives", LV.Width \ 3, HorizontalAlignment.Left)
        Col = LV.Columns.Add("Size", LV.Width \ 3, HorizontalAlignment.Left)
        Col = LV.Columns.Add("Status", LV.Width \ 3 - 4, HorizontalAlignment.Left)

    End Sub

    ''' <summary>
    ''' Rereads both registry keys, so the Status column reflects the current values rather than
    ''' edits made since the last load.
    ''' </summary>
    Private Sub BtnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnScan.Click
        On Error Resume Next
        GetDrives()
    End Sub

    ''' <summary>
    ''' Errors escaping HideDrive end it at that point and are swallowed here, so registry writes
    ''' already made stay in place.
    ''' </summary>
    Private Sub BtnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHide.Click
        On Error Resume Next
        HideDrive()
    End Sub

    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        On Error Resume Next
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Same error handling as the Hide button: a failure inside ShowDrive ends it silently after
    ''' whatever it had already written.
    ''' </summary>
    Private Sub BtnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnShow.Click
        On Error Resume Next
        ShowDrive()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the address through the shell's default handler; a failure is ignored under Resume
    ''' Next.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        On Error Resume Next
        System.Diagnostics.Process.Start("http://nettools.example/")
    End Sub

End Class
