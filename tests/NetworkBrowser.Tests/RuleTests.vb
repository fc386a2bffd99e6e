Imports NetworkBrowser

<TestFixture>
Public Class RuleTests

    ''' <summary>
    ''' Builds a two-cell row with the text in the second cell, column 1, which is the column both
    ''' comparers below are told to sort on.
    ''' </summary>
    Private Shared Function Row(ByVal text As String) As ListViewItem
        Return New ListViewItem(New String() {"x", text})
    End Function

    <Test>
    Public Sub Comparer_ComparesDatesAsDatesElseAsText_AndDescendingReverses()
        Dim asc As New ListViewItemComparer(1, SortOrder.Ascending)
        ' As text "10 Jan 2020" comes before "9 Jan 2019"; as dates after.
        Assert.That(asc.Compare(Row("10 Jan 2020"), Row("9 Jan 2019")), [Is].GreaterThan(0))
        ' One cell not a date: both compare as text.
        Assert.That(asc.Compare(Row("10 Jan 2020"), Row("abc")), [Is].LessThan(0))
        Assert.That(asc.Compare(Row("pear"), Row("apple")), [Is].GreaterThan(0))
        ' Descending gives the opposite sign for the same pairs, for dates and for text alike.
        Dim desc As New ListViewItemComparer(1, SortOrder.Descending)
        Assert.That(desc.Compare(Row("10 Jan 2020"), Row("9 Jan 2019")), [Is].LessThan(0))
        Assert.That(desc.Compare(Row("pear"), Row("apple")), [Is].LessThan(0))
    End Sub

End Class
