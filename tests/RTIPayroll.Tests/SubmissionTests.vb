''' <summary>
''' The RTI submissions from PRMenu: a payroll with payments, the HMRC gateway stand-in started on
''' this machine and the settings pointed at it; the submission screen's Submit sends it.
''' </summary>
Public Class SubmissionTests
    Friend Shared Function Submit(Click As Func(Of RTIPayroll.PRMenu, Button)) As VELROLIXGen.SubForm
        Assert.True(Start())
        Dim App = RTIPayroll.My.MyProject.Application
        Dim DC As AlveNia.DataConnection = App.DataCon
        ' As the payroll screen keeps it: this tax year's, the sender's details encrypted, submissions allowed.
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        Dim PR As New SolveTo.Payroll With {.payrollName = "RTI", .CurrTaxYrEndDate = Format(YearStart.AddYears(1).AddDays(-1), "yyyy-MM-dd"), .HMRCOfficeNo = "123", .HMRCOfficeRef = "AB456", .TaxRef = "123PA00045678",
                                            .SenderID = App.AdvSetting.StringEnc("SENDER1"), .SenderPassword = App.AdvSetting.StringEnc("pw"), .DoNotSubmit = False}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PR.ID)
        Dim Pay As New SolveTo.Employment With {.PmtDate = Format(YearStart.AddMonths(1).AddDays(24), "dd/MM/yyyy"),
            .PayFreq = "M1", .MonthNo = "2", .TaxCode = "1257L", .GrossPay = "2000", .TaxablePay = "2000", .TaxDeductedOrRefunded = "300",
            .PayAfterStatDedns = "1700", .FTD_TaxablePay = "4000", .FTD_TotalTax = "600"}
        DC.SaveEmployment(Pay, PR.ID, Emp.ID)

        Dim URL As String = ""
        Dim Server As Process = StandIn("HMRCGateway", "http://localhost:{0}/submission/", "", URL, "Test=", "Main=")
        Try
            Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
            M.Show()
            RTIPayroll.LiteFunctions.SetLstOnID(M.lstPayroll, PR.ID)
            Dim Screen As VELROLIXGen.SubForm = Nothing
            Driving(Sub() Click(M).PerformClick(),
                    Sub(F As Form)
                        If TypeOf F Is VELROLIXGen.SubForm AndAlso Screen Is Nothing Then
                            Screen = F
                            Dim Btn As Button = F.Controls.OfType(Of Panel).SelectMany(Function(P) P.Controls.OfType(Of Button)).First(Function(B) B.Text = "Submit")
                            F.BeginInvoke(New Action(AddressOf Btn.PerformClick))
                        Else
                            F.Close()
                        End If
                    End Sub)
            M.Close()
            Return Screen
        Finally
            Server.Kill()
        End Try
    End Function

    <Fact>
    Public Sub AnFPSFromPRMenuIsSentAndItsReceiptFiled()
        Dim FPS As VELROLIXGen.SubForm = Submit(Function(M) M.FPSBtn)
        Assert.IsType(Of VELROLIXGen.FPS13)(FPS)
        Assert.True(FPS.Submitted)
        Assert.Contains("IRmarkReceipt", File.ReadAllText(Assert.Single(FPS.RecFile).Replace("\", "/")))
    End Sub

    <Fact>
    Public Sub AnEPSFromPRMenuIsSentAndItsReceiptFiled()
        Dim EPS As VELROLIXGen.SubForm = Submit(Function(M) M.EPSBtn)
        Assert.IsType(Of VELROLIXGen.EPS)(EPS)
        Assert.True(EPS.Submitted)
        Assert.Contains("IRmarkReceipt", File.ReadAllText(Assert.Single(EPS.RecFile).Replace("\", "/")))
    End Sub
End Class
