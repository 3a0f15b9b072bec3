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
        Dim result As Integer = String.Compare(CType(x, ListViewItem).SubItems(column).Text, CType(y, ListViewItem).SubItems(column).Text)
        If order = SortOrder.Descending Then Return -result
        Return result
    End Function
End Class
