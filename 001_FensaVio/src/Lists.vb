''' <summary>
''' Maps two-character pay frequency codes to readable wage descriptions, with a lookup that returns
''' a generic label for any code not listed.
''' </summary>
Public Module Lists

    Public Class PayPerLUList
        Inherits Dictionary(Of String, String)

        ''' <summary>
        ''' Each key must stay unique, because Dictionary.Add throws on a duplicate and construction
        ''' would fail.
        ''' </summary>
        Public Sub New()
            Add("W1", "Weekly Wage")
            Add("W2", "Two Weekly Wage")
            Add("W4", "Four Weekly Wage")
            Add("M1", "Monthly Wage")
            Add("M3", "Quaterly Wage")
            Add("M6", "Six Monthly Wage")
            Add("MA", "Annual Wage")
            Add("IO", "One-off Payment")
            Add("IR", "Irregular Wage")
        End Sub
        Public Function Lookup(ByVal K As String) As String
            If Me.ContainsKey(K) = True Then
                Return Me.Item(K)
            Else
                ' Any unlisted code, such as "X9", falls back to "Wage" rather than throwing.
                Return "Wage"
            End If
        End Function
    End Class
End Module
