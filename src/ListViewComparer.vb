''' <summary>
''' Orders the rows of a ListView by the text of one column's subitem, ascending or descending.
''' </summary>
Public Class ListViewComparer
    Implements IComparer

    Private ReadOnly column As Integer
    Private ReadOnly order As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        Me.column = column
        Me.order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer = String.Compare(ColumnText(x), ColumnText(y))
        If order = SortOrder.Descending Then Return -result
        Return result
    End Function

    ''' <summary>
    ''' A row that load_url has just added has no subitems yet while the list sorts it: its text
    ''' counts as empty.
    ''' </summary>
    Private Function ColumnText(ByVal item As Object) As String
        Dim subItems As ListViewItem.ListViewSubItemCollection = CType(item, ListViewItem).SubItems
        If column < subItems.Count Then Return subItems(column).Text
        Return ""
    End Function
End Class
