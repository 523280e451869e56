Imports DorveTor

''' <summary>
''' PAYE through CTaxCalc.CalcPAYE with the shipped rates file, against figures worked by hand for
''' 2026-27 (personal allowance 12570, basic band 37700, Scottish bands from 2026-04-06).
''' </summary>
Public Class CalcPAYETests
    Private Shared Function Calc(Code As String, Dt As Date, W1M1 As Boolean, Freq As String,
                                 YG As Decimal, YT As Decimal, G As Decimal, ByRef N As Decimal) As Decimal
        Dim TC As New CTaxCalc
        Assert.True(TC.InitXML(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "xml", "TaxRates.xml")))
        Dim T As Decimal, WM As Integer
        TC.CalcPAYE(Code, Dt, W1M1, Freq, WM, YG, YT, G, N, T)
        Return T
    End Function

    ' Month 1: allowance 1048.26, taxable 1951 at 20%. Month 2 runs cumulatively into the 40% band:
    ' taxable 10903, basic band to date 6284.
    <Fact>
    Public Sub NormalCodeIsCumulativeThroughTheBands()
        Dim N As Decimal
        Assert.Equal(390.2D, Calc("1257L", #4/25/2026#, False, "M", 0, 0, 3000, N))
        Assert.Equal(2609.8D, N)
        Assert.Equal(2714.2D, Calc("1257L", #5/25/2026#, False, "M", 3000, 390.2D, 10000, N))
        ' The frequency is taken in either case.
        Assert.Equal(390.2D, Calc("1257L", #4/25/2026#, False, "m", 0, 0, 3000, N))
    End Sub

    ' K100 adds 84.09 a month to taxable pay: 1084 at 20%. K500 on 200 would take 123.40, but no
    ' more than half the pay is taken.
    <Fact>
    Public Sub KCodeAddsToPayAndIsCappedAtHalf()
        Dim N As Decimal
        Assert.Equal(216.8D, Calc("K100", #4/25/2026#, False, "M", 0, 0, 1000, N))
        Assert.Equal(100D, Calc("K500", #4/25/2026#, False, "M", 0, 0, 200, N))
    End Sub

    ' BR and D0 tax all pay, to the penny, at one rate; NT takes nothing.
    <Fact>
    Public Sub FlatRateCodesTaxAllPay()
        Dim N As Decimal
        Assert.Equal(246.91D, Calc("BR", #4/25/2026#, False, "M", 0, 0, 1234.56D, N))
        Assert.Equal(493.82D, Calc("D0", #4/25/2026#, False, "M", 0, 0, 1234.56D, N))
        Assert.Equal(0D, Calc("NT", #4/25/2026#, False, "M", 0, 0, 1234.56D, N))
    End Sub

    ' Month 6 on a month 1 basis ignores the year to date: the same tax as month 1.
    <Fact>
    Public Sub Week1Month1IgnoresTheYearToDate()
        Dim N As Decimal
        Assert.Equal(390.2D, Calc("1257L", #9/25/2026#, True, "M", 10000, 2000, 3000, N))
    End Sub

    ' Weekly 1257L: allowance 241.92 a week, taxable 358 at 20%.
    <Fact>
    Public Sub WeeklyPayUsesTheTaxWeek()
        Dim N As Decimal
        Assert.Equal(71.6D, Calc("1257L", #4/10/2026#, False, "W", 0, 0, 600, N))
    End Sub

    ' S1257L: taxable 1951 over starter 331 at 19%, basic to 1413 at 20%, the rest at 21%.
    ' Scottish D codes count from the intermediate rate: SD1 is the higher rate, 42%.
    <Fact>
    Public Sub ScottishCodeUsesScottishBands()
        Dim N As Decimal
        Assert.Equal(392.27D, Calc("S1257L", #4/25/2026#, False, "M", 0, 0, 3000, N))
        Assert.Equal(518.51D, Calc("SD1", #4/25/2026#, False, "M", 0, 0, 1234.56D, N))
    End Sub

    ' A date outside every rate set raises the missing-rates error.
    <Fact>
    Public Sub NoRatesForTheDateRaises()
        Dim N As Decimal
        Assert.ThrowsAny(Of Exception)(Function() Calc("1257L", #4/25/2019#, False, "M", 0, 0, 3000, N))
    End Sub
End Class
