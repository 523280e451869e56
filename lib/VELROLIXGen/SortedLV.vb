''' <summary>
''' A ListView that keeps its items sorted on one column and re-sorts when a header is clicked
''' (again on the same header: the other way). DataRangeCol is the column that holds dates, compared
''' as dates; -1 when none does.
''' </summary>
Public Class SortedLV
    Inherits ListView

    Private ReadOnly Sorter As New ColSorter

    Public Property DataRangeCol As Integer
        Get
            Return Sorter.DateCol
        End Get
        Set(value As Integer)
            Sorter.DateCol = value
        End Set
    End Property

    Public Sub SortOnCol(ByVal Col As Integer, Optional ByVal Order As SortOrder = SortOrder.Ascending)
        Sorter.SortColumn = Col
        Sorter.Order = Order
        ListViewItemSorter = Sorter
        Sort()
    End Sub

    Protected Overrides Sub OnColumnClick(ByVal e As ColumnClickEventArgs)
        If e.Column = Sorter.SortColumn AndAlso Sorter.Order = SortOrder.Ascending Then
            SortOnCol(e.Column, SortOrder.Descending)
        Else
            SortOnCol(e.Column, SortOrder.Ascending)
        End If
        MyBase.OnColumnClick(e)
    End Sub

    Private Class ColSorter
        Inherits VELROLIXBase.ListViewColumnSorter
        Public DateCol As Integer = -1

        Public Overrides Function Compare(ByVal x As Object, ByVal y As Object) As Integer
            If Order = SortOrder.None Then Return 0
            If SortColumn <> DateCol Then Return MyBase.Compare(x, y)
            Dim A As String = ColText(x, SortColumn), B As String = ColText(y, SortColumn)
            Dim R As Integer = CompareText(A, B, True)
            Return If(Order = SortOrder.Descending, -R, R)
        End Function
    End Class
End Class
