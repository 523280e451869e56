''' <summary>
''' Pay frequency names by code, as the pay run lists them and its calculations read them back
''' (GetPeriod, PeriodToAEFreq, PeriodToDEAFreq).
''' </summary>
Public Class PayPerLUList2
    Inherits Dictionary(Of String, String)

    Public Sub New()
        Add("W1", "Weekly")
        Add("W2", "Two Weekly")
        Add("W4", "Four Weekly")
        Add("M1", "Monthly")
        Add("M3", "Quarterly")
        Add("M6", "Six Monthly")
        Add("MA", "Annually")
        Add("IO", "One-off")
        Add("IR", "Irregular")
    End Sub

    ''' <summary>
    ''' An unknown code is given back as it is.
    ''' </summary>
    Public Function Lookup(ByVal K As String) As String
        If ContainsKey(K) Then Return Item(K)
        Return K
    End Function
End Class
