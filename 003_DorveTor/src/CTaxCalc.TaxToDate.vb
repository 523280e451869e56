Partial Public Class CTaxCalc
    ''' <summary>
    ''' Tax due to date on taxable pay to date. NT gives none; BR, D0, D1, D2 and D3 tax the
    ''' unrounded taxable pay at that band's rate alone; other codes go through the bands in force
    ''' on dtPaymentDate for the region, each band's annual threshold scaled to period intMonth of
    ''' DV and rounded up to whole pounds. The result is rounded down to pence.
    ''' </summary>
    Private Function CalculateTaxToDate(ByVal strTaxCode As String, _
                                        ByVal intMonth As Int16, _
                                        ByVal curTaxableAmount As Decimal, _
                                        ByVal dtPaymentDate As Date, _
                                        ByVal curTaxableUR As Decimal, _
                                        ByVal Reg As Region) As Decimal
        Dim curTax As Decimal = 0
        Select Case strTaxCode
            Case "NT"
                Return 0
            Case "BR", "D0", "D1", "D2", "D3"
                curTax = curTaxableUR * objRates.Rate(dtPaymentDate, strTaxCode, Reg).Rate / 100
                Return Rounding(curTax, "D", 2)
        End Select

        Dim curLower As Decimal = 0         'Band start to date
        Dim curUpper As Decimal             'Band end to date
        For Each B As cBand In objRates.Rates(dtPaymentDate, Reg)
            If curTaxableAmount <= curLower Then Exit For
            If B.UpperThreshHold Then
                curUpper = curTaxableAmount
            Else
                curUpper = Rounding(B.ThreshHold * intMonth / DV, "U")
                If curUpper > curTaxableAmount Then curUpper = curTaxableAmount
            End If
            If curUpper > curLower Then
                curTax += (curUpper - curLower) * B.Rate / 100
                curLower = curUpper
            End If
        Next
        Return Rounding(curTax, "D", 2)
    End Function
End Class
