''' <summary>
''' Orders ListView rows by the text of column SortColumn, ignoring case, in the direction Order
''' gives; with Order None the rows keep their order.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    Private mintSortColumn As Integer = 0
    Private mobjOrder As SortOrder = SortOrder.None
    Private mobjComparer As New System.Collections.CaseInsensitiveComparer()

    Public Property SortColumn() As Integer
        Get
            Return mintSortColumn
        End Get
        Set(ByVal value As Integer)
            mintSortColumn = value
        End Set
    End Property

    Public Property Order() As SortOrder
        Get
            Return mobjOrder
        End Get
        Set(ByVal value As SortOrder)
            mobjOrder = value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim intResult As Integer = mobjComparer.Compare(CType(x, ListViewItem).SubItems(mintSortColumn).Text, CType(y, ListViewItem).SubItems(mintSortColumn).Text)
        If mobjOrder = SortOrder.Ascending Then Return intResult
        If mobjOrder = SortOrder.Descending Then Return -intResult
        Return 0
    End Function

End Class
