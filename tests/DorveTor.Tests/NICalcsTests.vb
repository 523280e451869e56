Imports DorveTor

''' <summary>
''' Class 1 NI, loans, qualifying earnings and DEA from the shipped rates file, against figures
''' worked by hand for 2026-27 (weekly LEL 129, ST 96, PT 242; monthly ST 417, PT 1048, UEL 4189).
''' </summary>
Public Class NICalcsTests
    Private Shared ReadOnly RatesFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "xml", "TaxRates.xml")
    Private Shared Function NewNI() As CNICalcs
        Dim C As New CNICalcs
        Assert.True(C.InitXML(RatesFile))
        Return C
    End Function

    ' Weekly 500: employee 8% on 258 above the PT, employer 15% on 404 above the ST.
    ' Monthly 5000 crosses the UEL: 8% on 3141 and 2% on 811.
    <Fact>
    Public Sub CategoryAWeeklyAndMonthly()
        Dim LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Emr, Eme, ST, STtoLEL As Decimal
        Dim C = NewNI()
        C.NICalcs(#4/10/2026#, 500, "A", "Weekly", LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Emr, Eme, 1, False, ST, STtoLEL)
        Assert.Equal(20.64D, Eme)
        Assert.Equal(60.6D, Emr)
        Assert.Equal(129D, LEL)
        Assert.Equal(113D, LELtoPT)
        Assert.Equal(258D, UEL)
        C.NICalcs(#4/25/2026#, 5000, "A", "Monthly", LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Emr, Eme, 1, False, ST, STtoLEL)
        Assert.Equal(267.5D, Eme)
        Assert.Equal(687.45D, Emr)
        Assert.Equal(811D, OverUEL)
    End Sub

    ' Below the LEL nothing is reported and the employee pays nothing, but the employer pays above
    ' the ST; letter H pays no employer NI below the UEL.
    <Fact>
    Public Sub BelowLELAndUnder25Letter()
        Dim LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Emr, Eme, ST, STtoLEL As Decimal
        Dim C = NewNI()
        C.NICalcs(#4/10/2026#, 110, "A", "Weekly", LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Emr, Eme, 1, False, ST, STtoLEL)
        Assert.Equal(0D, LEL)
        Assert.Equal(0D, Eme)
        Assert.Equal(2.1D, Emr)
        C.NICalcs(#4/10/2026#, 500, "H", "Weekly", LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Emr, Eme, 1, False, ST, STtoLEL)
        Assert.Equal(20.64D, Eme)
        Assert.Equal(0D, Emr)
    End Sub

    ' Director on the annual method: 60000 for the year gives 8% of 37700 plus 2% of 9730, and
    ' the employer 15% of 55000.
    <Fact>
    Public Sub DirectorAnnualMethod()
        Dim LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Emr, Eme, ST, STtoLEL As Decimal
        NewNI().NICalcs(#3/25/2027#, 60000, "A", "Annually", LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Emr, Eme, 0, True, ST, STtoLEL)
        Assert.Equal(3210.6D, Eme)
        Assert.Equal(8250D, Emr)
    End Sub

    ' Plan 2 monthly threshold 2448.75: 9% of 551.25 is 49.61, taken as 49. Postgraduate: 6% of
    ' 3000 less 1750.
    <Fact>
    Public Sub LoanRecoveriesRoundDownToPounds()
        Dim C = NewNI()
        Assert.Equal(49D, C.SLCalcs(#4/25/2026#, 3000, "M1", 1, "2"))
        Assert.Equal(75D, C.SLCalcs(#4/25/2026#, 3000, "M1", 1, "PGL"))
        Assert.Equal(0D, C.SLCalcs(#4/25/2026#, 2000, "M1", 1, "2"))
    End Sub

    ' Monthly levels 520 and 4189.
    <Fact>
    Public Sub QualifyingEarningsBetweenTheLevels()
        Dim AE As New cAECalc
        Assert.True(AE.InitXML(RatesFile))
        Assert.Equal(2480D, AE.CalcQualEarn(#4/25/2026#, 3000, "M1", 1))
        Assert.Equal(3669D, AE.CalcQualEarn(#4/25/2026#, 5000, "M1", 1))
    End Sub

    ' Monthly 1000 falls in the 950.01 to 1160 range; fortnightly 400 is 200 a week.
    <Fact>
    Public Sub DEAPercentageByPayPerPeriod()
        Dim D As New cDEACalc
        Assert.True(D.InitXML(RatesFile))
        Assert.Equal(7D, D.CalcDEADeds(#4/25/2026#, 1000, "MONTHLY", 1, "StandardRate"))
        Assert.Equal(10D, D.CalcDEADeds(#4/25/2026#, 400, "FORTNIGHTLY", 1, "HigherRate"))
    End Sub
End Class
