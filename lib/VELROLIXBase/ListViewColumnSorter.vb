''' <summary>
''' A ListView's item sorter: compares the texts of column SortColumn, as numbers or dates where both
''' are, else as text; None leaves the order.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    Public Property SortColumn As Integer = 0
    Public Property Order As SortOrder = SortOrder.None

    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If Order = SortOrder.None Then Return 0
        Dim R As Integer = CompareText(ColText(x, SortColumn), ColText(y, SortColumn), False)
        Return If(Order = SortOrder.Descending, -R, R)
    End Function

    Protected Shared Function ColText(ByVal Item As Object, ByVal Col As Integer) As String
        Dim L As ListViewItem = CType(Item, ListViewItem)
        If Col < L.SubItems.Count Then Return L.SubItems(Col).Text
        Return ""
    End Function

    ''' <summary>Numbers by value, then dates (or only dates, when AsDate) by date, else text without case.</summary>
    Protected Shared Function CompareText(ByVal A As String, ByVal B As String, ByVal AsDate As Boolean) As Integer
        Dim DA, DB As Decimal
        If Not AsDate AndAlso Decimal.TryParse(A.Replace("£", ""), DA) AndAlso Decimal.TryParse(B.Replace("£", ""), DB) Then Return DA.CompareTo(DB)
        If IsDate(A) AndAlso IsDate(B) Then Return CDate(A).CompareTo(CDate(B))
        Return String.Compare(A, B, True)
    End Function
End Class
