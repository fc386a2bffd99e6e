Imports System.Linq
Imports System.Windows.Forms

' What both fixtures read of fMain: a page chosen in its tree, a list's rows.
Friend Module TreePages

    ' Each row as its texts joined by "|".
    Function RowsOf(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|",
            i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    Private Function Find(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
        For Each n As TreeNode In nodes
            If n.Text = text Then Return n
            Dim c = Find(n.Nodes, text)
            If c IsNot Nothing Then Return c
        Next
        Return Nothing
    End Function

    ' Selects the tree node named node (afresh, so that its page loads again) and returns ListW's rows.
    Function PageOf(ByVal form As ASI.fMain, ByVal node As String) As String()
        form.TreeHS.SelectedNode = Nothing
        form.TreeHS.SelectedNode = Find(form.TreeHS.Nodes, node)
        Application.DoEvents()
        Return RowsOf(form.ListW)
    End Function

End Module
