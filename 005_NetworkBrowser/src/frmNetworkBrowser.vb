''' <summary>
''' Shows the local domain's computers in a tree and its user accounts in a list, using a
''' NetworkInfo object for the data. On load, a splash form opens first because both listing
''' routines cycle its progress bar and pump messages while filling; it closes once the domain tree
''' is built. The tree's root node must exist before the domain node is added beneath it. Computer
''' nodes are tagged so the services button accepts only them, and column clicks toggle the user
''' list's sort order.
''' </summary>
Public Class frmNetworkBrowser

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Index of the last clicked user-list column; -1 means none yet, so the first click on any
    ''' column starts ascending.
    ''' </summary>
    Private m_sortColumn As Integer = -1

    Private m_objNetworkInfo As New NetworkInfo(True)
    Private SplashScreen As frmSplash

    Private Sub frmNetworkBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SplashScreen = New frmSplash
        SplashScreen.Show()
        ' Lets the splash form paint before the long, blocking load below.
        Application.DoEvents()
        ' ShowDomainList reads this root as Nodes.Item(0), so it must be added before that call.
        trwNetwork.Nodes.Add("Network")
        Me.ShowDomainList()
        SplashScreen.Close()
        SplashScreen.Dispose()
        Me.Show()
    End Sub

    Private Function ShowUserList(ByVal domain_name As String) As Boolean
        Dim objUsersCollection As System.Management.ManagementObjectCollection
        Dim objUser As System.Management.ManagementObject
        Dim objListViewItem As System.Windows.Forms.ListViewItem
        Try
            objUsersCollection = m_objNetworkInfo.GetUsersInfoCollection(domain_name)
            ' Width -2 sizes each of the three columns to its header text, and this runs before
            ' any rows are added.
            lvwUsers.Columns.Item(0).Width = -2
            lvwUsers.Columns.Item(1).Width = -2
            lvwUsers.Columns.Item(2).Width = -2
            For Each objUser In objUsersCollection
                objListViewItem = lvwUsers.Items.Add(objUser("Name"))
                With objListViewItem.SubItems
                    .Add(IIf(objUser("Disabled"), "Yes", "No"))
                    .Add(objUser("FullName"))
                End With
                With SplashScreen.ProgressBar1
                    ' The bar serves only as an activity indicator, so it never overflows however
                    ' many rows arrive. For example, with Minimum 0 and Maximum 100, a value of
                    ' 100 wraps to 0 and then becomes 1.
                    If .Value = .Maximum Then .Value = .Minimum
                    .Value = .Value + 1
                    Application.DoEvents()
                End With
            Next
        Catch ex As Exception
            MsgBox("Error loading user list:" & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, Application.ProductName)
        Finally
        End Try
    End Function

    Private Function ShowDomainList() As Boolean
        Try
            Dim objTreeNode As System.Windows.Forms.TreeNode
            Dim objTreeNodeDomain As System.Windows.Forms.TreeNode
            lblLocalComputerName.Text = m_objNetworkInfo.LocalComputerName
            ' Suspends tree redraw while nodes are added; EndUpdate sits in Finally so drawing
            ' resumes even if loading fails.
            trwNetwork.BeginUpdate()
            With trwNetwork.Nodes
                objTreeNode = .Item(0)
            End With
            objTreeNodeDomain = objTreeNode.Nodes.Add(m_objNetworkInfo.LocalDomainName)
            ' Only the local domain is listed, and its node text is the domain name handed to both
            ' listing routines.
            ShowComputerList(objTreeNodeDomain)
            ShowUserList(objTreeNodeDomain.Text)
        Catch ex As Exception
            MsgBox("Error loading domain list:" & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, Application.ProductName)
        Finally
            trwNetwork.EndUpdate()
        End Try
    End Function

    Private Sub lvwUsers_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwUsers.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column <> m_sortColumn Then
            ' Set the sort column to the new column.
            m_sortColumn = e.Column
            ' Set the sort order to ascending by default.
            lvwUsers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Else
            ' Determine what the last sort order was and change it.
            If lvwUsers.Sorting = System.Windows.Forms.SortOrder.Ascending Then
                ' A second click on the same column flips the order, while a click on a different
                ' column resets it to ascending.
                lvwUsers.Sorting = System.Windows.Forms.SortOrder.Descending
            Else
                lvwUsers.Sorting = System.Windows.Forms.SortOrder.Ascending
            End If
        End If

        ' Call the sort method to manually sort.
        lvwUsers.Sort()

        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object. Setting this property immediately sorts the 
        ' ListView using the ListViewItemComparer object.
        lvwUsers.ListViewItemSorter = New ListViewItemComparer(e.Column, lvwUsers.Sorting)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Overloads Function ShowComputerList(ByVal domain_node As System.Windows.Forms.TreeNode) As Boolean
        Dim objComputersEntry As System.DirectoryServices.DirectoryEntry
        Try
            Dim objComputerEntry As System.DirectoryServices.DirectoryEntry
            Dim objComputerNode As System.Windows.Forms.TreeNode

            ' The children of the returned directory entry are the computers. Each child is
            ' disposed once its node is made, and the parent entry is disposed in Finally.
            objComputersEntry = m_objNetworkInfo.GetComputersInfoCollection(domain_node.Text)

            With domain_node
                For Each objComputerEntry In objComputersEntry.Children
                    objComputerNode = .Nodes.Add(objComputerEntry.Name)
                    objComputerNode.Tag = "computer"
                    ' Scrolls the tree so the node for this machine is visible.
                    If objComputerEntry.Name = m_objNetworkInfo.LocalComputerName Then objComputerNode.EnsureVisible()
                    With SplashScreen.ProgressBar1
                        If .Value = .Maximum Then .Value = .Minimum
                        .Value = .Value + 1
                        Application.DoEvents()
                    End With
                    objComputerEntry.Dispose()
                Next
            End With
        Catch ex As Exception
            MsgBox("Error loading user list:" & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, Application.ProductName)
        Finally
            If objComputersEntry IsNot Nothing Then objComputersEntry.Dispose()
        End Try
    End Function

    Private Sub cmdServicesList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdServicesList.Click
        If trwNetwork.SelectedNode Is Nothing Then
            MsgBox("Select Computer!", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If

        ' Only nodes tagged in ShowComputerList pass this check; the root and domain nodes carry
        ' no tag and are rejected.
        If trwNetwork.SelectedNode.Tag <> "computer" Then
            MsgBox("Select Computer!", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If
        Dim l_computer_name As String
        l_computer_name = trwNetwork.SelectedNode.Text
        Dim frm As New frmServices
        ' The computer name must be set before LoadServicesList fills the dialog, which is shown
        ' modally and disposed after it closes.
        frm.ComputerName = l_computer_name
        frm.LoadServicesList()
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Dim frm As New frmSearch
        ' The search dialog is scoped to the same local domain that the tree shows.
        frm.DomainName = m_objNetworkInfo.LocalDomainName
        frm.ShowDialog()
        frm.Dispose()
    End Sub

End Class
