''' <summary>
''' Maps pay period codes to names. GetText upper-cases the code first, so "m1" gives "Monthly", and
''' an unknown code gives "".
''' </summary>
Public Class PayPeriodList
    Private Recs As New Dictionary(Of String, String)
    Public Sub New()
        Recs.Clear()
        Recs.Add("W1", "Weekly")
        Recs.Add("W2", "Two Weekly")
        Recs.Add("W4", "Four Weekly")
        Recs.Add("M1", "Monthly")
        Recs.Add("M3", "Quarterly")
        Recs.Add("M6", "Six Monthly")
        Recs.Add("MA", "Annually")
        Recs.Add("IO", "One-off")
        Recs.Add("IR", "Irregular")
    End Sub
    Public Function GetText(fKY As String) As String
        Dim RV As String = ""
        Dim KY As String = UCase(fKY)
        If Recs.ContainsKey(KY) Then
            RV = Recs.Item(KY)
        End If
        Return RV
    End Function


End Class
