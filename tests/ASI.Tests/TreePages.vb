Imports System.Linq
Imports System.Windows.Forms

' What both fixtures read of fMain (a page chosen in its tree, a list's rows, a field's value) and how they
' answer its dialogs.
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

    ' The value of the "Field|Value" row of field.
    Function Value(ByVal rows As String(), ByVal field As String) As String
        Return rows.First(Function(r) r.StartsWith(field & "|")).Substring(field.Length + 1)
    End Function

    ' Acts on the next modal window (a file or folder dialog, a message box) once it is open.
    Sub OnDialog(ByVal act As Action(Of Form))
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                               If d Is Nothing Then Return
                               t.Stop()
                               act(d)
                           End Sub
        t.Start()
    End Sub

    Sub Click(ByVal d As Form, ByVal button As String)
        d.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
    End Sub

End Module
