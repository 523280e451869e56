''' <summary>
''' Direct earnings attachment: the percentage of earnings to deduct from the rates file's weekly
''' and monthly tables.
''' </summary>
Partial Public Class cDEACalc
    Public Function InitXML(ByVal P As String) As Boolean
        Return LoadData(P)
    End Function

    ''' <summary>
    ''' Percentage for Pay in the Rate table (StandardRate or HigherRate). Pay over several weeks or
    ''' months is divided down to one week or month first: fortnightly and four-weekly use the
    ''' weekly table, quarterly, six-monthly and annual the monthly one, and daily (irregular) pay
    ''' the weekly one over the PC weeks it covers.
    ''' </summary>
    Public Function CalcDEADeds(ByVal Dt As Date, ByVal Pay As Decimal, ByVal Freq As String, ByVal PC As Integer, ByVal Rate As String) As Decimal
        Dim Tbl As String = "WEEKLY"
        Dim Per As Integer = 1
        Select Case UCase(Freq)
            Case "FORTNIGHTLY" : Per = 2
            Case "4 WEEKLY" : Per = 4
            Case "MONTHLY" : Tbl = "MONTHLY"
            Case "QUARTERLY" : Tbl = "MONTHLY" : Per = 3
            Case "6 MONTHLY" : Tbl = "MONTHLY" : Per = 6
            Case "ANNUALLY" : Tbl = "MONTHLY" : Per = 12
        End Select
        If PC > 1 Then Per *= PC
        Return DEARate(Dt, Math.Round(Pay / Per, 2), Rate, Tbl)
    End Function
End Class
