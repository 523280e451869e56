Imports System.Xml.Linq

''' <summary>
''' The year-to-date figures of an FPS from PRMenu: a monthly employee paid 3,500.00 in months 1 and 2
''' of this tax year, month 1 already sent, and the FPS of month 2 as the gateway stand-in receives it.
''' </summary>
Public Class FPSYearToDateTests
    <Fact>
    Public Sub TheFiguresToDateAddUpTheYearsPaymentsUpToAndIncludingThisOne()
        Assert.True(Start())
        Dim App = RTIPayroll.My.MyProject.Application
        Dim DC As AlveNia.DataConnection = App.DataCon
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        Dim PR As New SolveTo.Payroll With {.payrollName = "RTI YTD", .CurrTaxYrEndDate = Format(YearStart.AddYears(1).AddDays(-1), "yyyy-MM-dd"), .HMRCOfficeNo = "123", .HMRCOfficeRef = "AB456", .TaxRef = "123PA00045678",
                                            .SenderID = App.AdvSetting.StringEnc("SENDER1"), .SenderPassword = App.AdvSetting.StringEnc("pw"), .DoNotSubmit = False}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PR.ID)
        ' As the pay run stores them: the figures to date are the ones before the payment.
        For M As Integer = 1 To 2
            Dim Pay As New SolveTo.Employment With {.PmtDate = Format(YearStart.AddMonths(M - 1).AddDays(24), "dd/MM/yyyy"), .FPSSubmitted = (M = 1),
                .PayFreq = "M1", .MonthNo = CStr(M), .TaxCode = "1257L", .GrossPay = "3500", .TaxablePay = "3500", .TaxDeductedOrRefunded = "490.20",
                .PayAfterStatDedns = "2813.64", .FTD_TaxablePay = CStr(3500 * (M - 1)), .FTD_TotalTax = CStr(490.2D * (M - 1)),
                .NILV = {New SolveTo.NILettersV With {.Letter = "A", .GrossForNI = 3500, .GrossForNIYTD = 3500 * M, .EmeConts = 196.16D, .EmrConts = 462.45D}}}
            DC.SaveEmployment(Pay, PR.ID, Emp.ID)
        Next

        Dim Kept As String = Path.Combine(RTIPayroll.Properties.AppDataPath.Replace("\", "/"), "Gateway" & PR.ID)
        Dim URL As String = ""
        Dim Server As Process = StandIn("HMRCGateway", "http://localhost:{0}/submission/", """" & Kept & """", URL, "Test=", "Main=")
        Try
            Dim Menu As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
            Menu.Show()
            RTIPayroll.LiteFunctions.SetLstOnID(Menu.lstPayroll, PR.ID)
            Dim Clicked As Boolean = False
            Driving(Sub() Menu.FPSBtn.PerformClick(),
                    Sub(F As Form)
                        If TypeOf F Is VELROLIXGen.FPS13 AndAlso Not Clicked Then
                            Clicked = True
                            Dim Btn As Button = F.Controls.OfType(Of Panel).SelectMany(Function(P) P.Controls.OfType(Of Button)).First(Function(B) B.Text = "Submit")
                            F.BeginInvoke(New Action(AddressOf Btn.PerformClick))
                        Else
                            F.Close()
                        End If
                    End Sub)
            Menu.Close()
        Finally
            Server.Kill()
        End Try

        Dim Sent As XElement = XElement.Load(Assert.Single(Directory.GetFiles(Kept)))
        Dim Value = Function(Parent As String, Name As String) Assert.Single(Sent.Descendants.Where(Function(X) X.Name.LocalName = Name AndAlso X.Parent.Name.LocalName = Parent)).Value
        Assert.Equal("7000.00", Value("FiguresToDate", "TaxablePay"))
        Assert.Equal("980.40", Value("FiguresToDate", "TotalTax"))
        Assert.Equal("392.32", Value("NIlettersAndValues", "EmpeeContribnsYTD"))
        Assert.Equal("1317.22", Value("NIlettersAndValues", "TotalEmpNICYTD"))
    End Sub
End Class
