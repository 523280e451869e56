Imports System.Xml.Linq

''' <summary>
''' The year-to-date figures of an FPS from PRMenu: a monthly employee paid 3,500.00 in months 1 and 2
''' of this tax year, month 1 already sent, and the FPS of month 2 as the gateway stand-in receives it.
''' </summary>
Public Class FPSYearToDateTests
    <Fact>
    Public Sub TheFiguresToDateAddUpTheYearsPaymentsUpToAndIncludingThisOne()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        Dim PRID As Long = SubmissionTests.SubmittingPayroll("RTI YTD")
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PRID)
        ' As the pay run stores them: the figures to date are the ones before the payment.
        For M As Integer = 1 To 2
            Dim Pay As New SolveTo.Employment With {.PmtDate = Format(YearStart.AddMonths(M - 1).AddDays(24), "dd/MM/yyyy"), .FPSSubmitted = (M = 1),
                .PayFreq = "M1", .MonthNo = CStr(M), .TaxCode = "1257L", .GrossPay = "3500", .TaxablePay = "3500", .TaxDeductedOrRefunded = "490.20",
                .PayAfterStatDedns = "2813.64", .FTD_TaxablePay = CStr(3500 * (M - 1)), .FTD_TotalTax = CStr(490.2D * (M - 1)),
                .NILV = {New SolveTo.NILettersV With {.Letter = "A", .GrossForNI = 3500, .GrossForNIYTD = 3500 * M, .EmeConts = 196.16D, .EmrConts = 462.45D}}}
            DC.SaveEmployment(Pay, PRID, Emp.ID)
        Next

        Dim Kept As String = Path.Combine(RTIPayroll.Properties.AppDataPath.Replace("\", "/"), "Gateway" & PRID)
        SubmissionTests.Send(PRID, Sub(M) M.FPSBtn.PerformClick(), Kept)

        Dim Sent As XElement = XElement.Load(Assert.Single(Directory.GetFiles(Kept)))
        Dim Value = Function(Parent As String, Name As String) Assert.Single(Sent.Descendants.Where(Function(X) X.Name.LocalName = Name AndAlso X.Parent.Name.LocalName = Parent)).Value
        Assert.Equal("7000.00", Value("FiguresToDate", "TaxablePay"))
        Assert.Equal("980.40", Value("FiguresToDate", "TotalTax"))
        Assert.Equal("392.32", Value("NIlettersAndValues", "EmpeeContribnsYTD"))
        Assert.Equal("1317.22", Value("NIlettersAndValues", "TotalEmpNICYTD"))
    End Sub
End Class
