''' <summary>
''' Orders two ListView rows by the text of column SortColumn, ascending or descending as Order
''' says; SortOrder.None leaves them as they are.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    Public SortColumn As Integer = 0
    Public Order As SortOrder = SortOrder.None

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim Result As Integer = String.Compare(CType(x, ListViewItem).SubItems(SortColumn).Text, CType(y, ListViewItem).SubItems(SortColumn).Text, True)
        If Order = SortOrder.Descending Then Return -Result
        If Order = SortOrder.Ascending Then Return Result
        Return 0
    End Function
End Class
