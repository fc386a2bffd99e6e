' A search form that finds computers in a directory domain and lists them with their logged-on
' user and operating system. A search by computer name matches the text against each directory
' child's name. The other kinds query every computer through NetworkInfo and keep those whose
' user, service names or IP addresses contain the text. Each match is shown by ShowCompuerInfo,
' which runs its own management queries and fills one list row.
Imports System.Management

Public Class frmSearch

    ''' <summary>
    ''' Must be set by the caller before a search, because both search branches pass it to
    ''' GetComputersInfoCollection.
    ''' </summary>
    Public DomainName As String

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub frmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cboSearchList.Items.Add("Computer Name")
        Me.cboSearchList.Items.Add("User Name")
        Me.cboSearchList.Items.Add("Service Name")
        Me.cboSearchList.Items.Add("IP Address")

        ' The matching below compares the combo box text with these exact strings, so renaming an
        ' entry here means renaming it in cmdSearch_Click and IsFoundOn too.
        Me.cboSearchList.SelectedIndex = 0
        Me.txtSearch.Text = "pc"

    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click

        Try
            If Me.cboSearchList.SelectedIndex < 0 Then
                MsgBox("Please select search criteria!", MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Sub
            End If

            If Me.txtSearch.Text = "" Then
                MsgBox("Please enter search criteria!", MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Sub
            End If

            ' The search runs synchronously on the form's thread. The Finally block turns both
            ' buttons back on for every exit path, including the Exit Sub calls inside the Try.
            Me.cmdSearch.Enabled = False
            Me.cmdClose.Enabled = False

            Dim oNetwork As New NetworkInfo(False)

            Select Case Me.cboSearchList.Text
                Case "Computer Name"
                    ' Clearing the columns makes ShowCompuerInfo add them again on its first
                    ' match, so every search starts with a fresh header.
                    Me.lvwSearch.Columns.Clear()
                    Me.lvwSearch.Items.Clear()
                    Dim oEntry_Computers As System.DirectoryServices.DirectoryEntry = oNetwork.GetComputersInfoCollection(Me.DomainName)

                    For Each item_computer As System.DirectoryServices.DirectoryEntry In oEntry_Computers.Children
                        ' InStr returns a 1-based position, or 0 when the text is absent. For
                        ' example, "pc" in "DEV-PC01" gives 5 because the comparison ignores case,
                        ' so it counts as a match.
                        If InStr(item_computer.Name, Me.txtSearch.Text, CompareMethod.Text) > 0 Then
                            Me.ShowCompuerInfo(item_computer.Name)
                        End If
                    Next

                    ' The list stays hidden until the first search finishes.
                    Me.lvwSearch.Visible = True

                Case "User Name", "Service Name", "IP Address"
                    Me.lvwSearch.Columns.Clear()
                    Me.lvwSearch.Items.Clear()
                    ' Each directory computer gets one remote query here, and matches get two more
                    ' in ShowCompuerInfo, so the time grows with the size of the domain.
                    For Each item_computer As System.DirectoryServices.DirectoryEntry In oNetwork.GetComputersInfoCollection(Me.DomainName).Children
                        If Me.IsFoundOn(oNetwork, item_computer.Name) Then Me.ShowCompuerInfo(item_computer.Name)
                    Next
                    Me.lvwSearch.Visible = True

                Case Else
                    MsgBox("Not implemented!", MsgBoxStyle.Exclamation, Application.ProductName)
                    Exit Sub
            End Select

        Catch ex As Exception
            MsgBox("Error loading search results:" & vbNewLine & ex.ToString, MsgBoxStyle.Exclamation, Application.ProductName)
        Finally
            Me.cmdSearch.Enabled = True
            Me.cmdClose.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Whether the search text is part (any case) of the computer's logged-on user, of the name of one of its
    ''' services or of one of its IP addresses, by the kind chosen. A computer whose query fails is not found.
    ''' </summary>
    Private Function IsFoundOn(ByVal oNetwork As NetworkInfo, ByVal computer_name As String) As Boolean
        Try
            Dim values As New List(Of String)
            Select Case Me.cboSearchList.Text
                Case "User Name"
                    For Each info As ManagementObject In oNetwork.GetComputerInfo(computer_name)
                        values.Add(info("UserName"))
                    Next
                Case "Service Name"
                    For Each info As ManagementObject In oNetwork.GetServicesInfoCollection(computer_name)
                        values.Add(info("Name"))
                    Next
                Case "IP Address"
                    For Each info As ManagementObject In oNetwork.GetComputerIPInfo(computer_name)
                        ' IPAddress holds an array, so AddRange adds every address of the adapter.
                        ' The null check skips adapters that report none.
                        If info("IPAddress") IsNot Nothing Then values.AddRange(info("IPAddress"))
                    Next
            End Select
            ' An empty list, such as a computer returning no rows, yields False.
            Return values.Exists(Function(value) InStr(value, Me.txtSearch.Text, CompareMethod.Text) > 0)
        Catch ex As Exception
            ' Swallowing the error lets the loop in cmdSearch_Click move on to the next computer.
            Return False
        End Try
    End Function

    Private Sub ShowCompuerInfo(ByVal computer_name As String)
        Dim col As ManagementObjectCollection
        Dim info As ManagementObject
        Try
            If Me.lvwSearch.Columns.Count = 0 Then
                Me.lvwSearch.Columns.Add("Computer Name", -1, HorizontalAlignment.Left)
                Me.lvwSearch.Columns.Add("User", -1, HorizontalAlignment.Left)
                Me.lvwSearch.Columns.Add("OS", -1, HorizontalAlignment.Left)
            End If

            ' The row is added before any query. If a query fails, the row stays with only the
            ' name filled in.
            Dim lvwIeam As ListViewItem = Me.lvwSearch.Items.Add(computer_name)

            Dim oNetwork As New NetworkInfo(False)

            col = oNetwork.GetComputerInfo(computer_name)
            For Each info In col
                ' One subitem is added per returned object, so the column each value lands in
                ' depends on how many rows the earlier query gave.
                lvwIeam.SubItems.Add(info("UserName"))
            Next
            col.Dispose()

            col = oNetwork.GetComputerOSInfo(computer_name)
            For Each info In col
                lvwIeam.SubItems.Add(info("Name") & " " & info("Version") & " " & info("csname"))
            Next

        Catch ex As Exception
            MsgBox("Error loading computer info:" & vbNewLine & ex.ToString, MsgBoxStyle.Exclamation, Application.ProductName)
        Finally
            If info IsNot Nothing Then info.Dispose()
            If col IsNot Nothing Then col.Dispose()
        End Try

    End Sub

End Class
