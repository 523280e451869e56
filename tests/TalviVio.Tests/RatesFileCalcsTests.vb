Imports TalviVio

''' <summary>
''' The payment figures TaxAndNICalcs reads straight from the shipped rates file.
''' </summary>
Public Class RatesFileCalcsTests
    Private Shared ReadOnly RatesFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "xml", "TaxRates.xml")

    ' Termination pay over 30000 bears Class 1A NI at 15%.
    <Fact>
    Public Sub Class1AOnTerminationPayOver30000()
        Assert.Equal(750D, TaxAndNICalcs.CalcClass1ANIC(#6/1/2026#, RatesFile, "35000"))
        Assert.Equal(0D, TaxAndNICalcs.CalcClass1ANIC(#6/1/2026#, RatesFile, "20000"))
    End Sub

    ' A relief-at-source pension contribution is paid net of basic rate tax.
    <Fact>
    Public Sub BasicRateReliefOnContributions()
        Dim Net As Decimal
        Assert.Equal(0.66D, TaxAndNICalcs.CalcTaxBasicRate(#6/1/2026#, RatesFile, 3.33D, Net))
        Assert.Equal(2.67D, Net)
    End Sub
End Class
