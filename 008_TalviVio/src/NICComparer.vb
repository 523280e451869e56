Option Compare Text
Imports SolveTo
''' <summary>
''' Orders NI letters for the NI List check
''' </summary>
Public Class NICComparer
    Implements IComparer(Of NILettersV)
    Private Const Order As String = "EBDAC"
    'allows re-ordering of (A) from last in NI Calcs, to 3rd in NI List check
    Private ReadOnly Property CV(ByVal L As String) As Integer
        Get
            Dim ord As Integer = 0
            ' Empty letters are skipped because InStr returns 1 for them, ranking them as E.
            ' Option Compare Text makes matching case-insensitive.
            If L <> "" Then ord = InStr(Order, L)
            ' Unlisted letters rank 6, after C, and tie with each other.
            If ord = 0 Then ord = Order.Length + 1
            CV = ord
        End Get
    End Property
    ''' <summary>
    ''' Compare function
    ''' </summary>
    Public Function Compare(x As NILettersV, y As NILettersV) As Integer Implements IComparer(Of NILettersV).Compare
        Compare = CV(x.Letter).CompareTo(CV(y.Letter))
    End Function
End Class
