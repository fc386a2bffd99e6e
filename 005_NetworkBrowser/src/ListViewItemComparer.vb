' Sorts list view rows by one column, comparing cells as dates when both parse and otherwise as
' text, and reversing the sign for descending order.
Imports System.Windows.Forms
Imports System.Collections
Imports System

Friend Class ListViewItemComparer
    Implements IComparer

    Private col As Integer
    Private order As SortOrder
    Public Sub New()
        col = 0
        order = SortOrder.Ascending
    End Sub
    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        col = column
        Me.order = order
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer
        ' If either cell fails to parse as a date, both are compared as strings, so one bad cell
        ' turns that pair into a text comparison.
        Try
            Dim dx As DateTime = DateTime.Parse(CType(x, ListViewItem).SubItems(col).Text)
            Dim dy As DateTime = DateTime.Parse(CType(y, ListViewItem).SubItems(col).Text)

            result = DateTime.Compare(dx, dy)

        Catch ex As Exception
            result = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
        End Try

        If order = SortOrder.Descending Then
            result = result * -1
        End If

        Return result

    End Function
End Class
