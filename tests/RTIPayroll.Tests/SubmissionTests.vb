''' <summary>
''' The RTI submissions from PRMenu: a payroll with payments, the HMRC gateway stand-in started on
''' this machine and the settings pointed at it; the submission screen's Submit sends it.
''' </summary>
Public Class SubmissionTests
    ''' <summary>
    ''' Makes a payroll as a user does, through PRMenu's Add New: on the payroll screen each caption's
    ''' box gets the text after it (a check box, True or False), then Save, which shows the record
    ''' again as read back. Returns the screen, closed.
    ''' </summary>
    Friend Shared Function AddPayroll(ParamArray Typed() As String) As HSDPayrollUser.Payrolls
        Return EditPayroll(Sub(M) M.AddPRBtn.PerformClick(), Typed)
    End Function

    ''' <summary>As AddPayroll, on the payroll screen that Open opens from PRMenu.</summary>
    Friend Shared Function EditPayroll(Open As Action(Of RTIPayroll.PRMenu), ParamArray Typed() As String) As HSDPayrollUser.Payrolls
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        M.Show()
        Dim Screen As HSDPayrollUser.Payrolls = Nothing
        Driving(Sub() Open(M),
                Sub(F As Form)
                    If TypeOf F Is HSDPayrollUser.Payrolls AndAlso Screen Is Nothing Then
                        Screen = F
                        Dim Boxes As Control.ControlCollection = F.Controls.OfType(Of TableLayoutPanel).Single.Controls
                        For I As Integer = 0 To Typed.Length - 1 Step 2
                            Dim C As Control = Boxes.Cast(Of Control).First(Function(X) X.Text = Typed(I))
                            If TypeOf C Is CheckBox Then CType(C, CheckBox).Checked = CBool(Typed(I + 1)) Else Boxes(Boxes.IndexOf(C) + 1).Text = Typed(I + 1)
                        Next
                        PostClick(F, "Save")
                    Else
                        F.Close()
                    End If
                End Sub)
        Return Screen
    End Function

    ''' <summary>
    ''' A payroll made for submissions through the payroll screen (this tax year's, with the sender's
    ''' details, submissions allowed), shown again as typed; returns its ID.
    ''' </summary>
    Friend Shared Function SubmittingPayroll(Name As String) As Long
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        Dim PR As HSDPayrollUser.Payrolls = AddPayroll("Payroll name", Name, "Tax year end", Format(YearStart.AddYears(1).AddDays(-1), "yyyy-MM-dd"), "Tax office number", "123",
            "Tax office reference", "AB456", "Accounts office reference", "123PA00045678", "Sender ID", "SENDER1", "Sender password", "pw", "Do not submit to HMRC", "False")
        Assert.Contains(PR.Controls.OfType(Of TableLayoutPanel).Single.Controls.OfType(Of TextBox), Function(T) T.Text = "SENDER1")
        Return PR.Last_prID
    End Function

    ''' <summary>
    ''' Sends from PRMenu, for payroll PRID, the submission screen that Click opens, to the gateway
    ''' stand-in (which keeps what it accepts in Kept, where given): Ready runs on the screen, then its
    ''' Submit is pressed. Returns the screen.
    ''' </summary>
    Friend Shared Function Send(PRID As Long, Click As Action(Of RTIPayroll.PRMenu), Optional Kept As String = "", Optional Ready As Action(Of Form) = Nothing) As VELROLIXGen.SubForm
        Dim URL As String = ""
        Dim Server As Process = StandIn("HMRCGateway", "http://localhost:{0}/submission/", If(Kept = "", "", """" & Kept & """"), URL, "Test=", "Main=")
        Try
            Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
            M.Show()
            RTIPayroll.LiteFunctions.SetLstOnID(M.lstPayroll, PRID)
            Dim Screen As VELROLIXGen.SubForm = Nothing
            Driving(Sub() Click(M),
                    Sub(F As Form)
                        If TypeOf F Is VELROLIXGen.SubForm AndAlso Screen Is Nothing Then
                            Screen = F
                            If Ready IsNot Nothing Then Ready(F)
                            PostClick(F, "Submit")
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

    ''' <summary>Pays an employee of payroll PRID (one made by SubmittingPayroll where none is given) and sends as Send does.</summary>
    Friend Shared Function Submit(Click As Func(Of RTIPayroll.PRMenu, Button), Optional PRID As Long = 0, Optional Kept As String = "") As VELROLIXGen.SubForm
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        If PRID = 0 Then PRID = SubmittingPayroll("RTI")
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PRID)
        Dim Pay As New SolveTo.Employment With {.PmtDate = Format(YearStart.AddMonths(1).AddDays(24), "dd/MM/yyyy"),
            .PayFreq = "M1", .MonthNo = "2", .TaxCode = "1257L", .GrossPay = "2000", .TaxablePay = "2000", .TaxDeductedOrRefunded = "300",
            .PayAfterStatDedns = "1700", .FTD_TaxablePay = "4000", .FTD_TotalTax = "600"}
        DC.SaveEmployment(Pay, PRID, Emp.ID)
        Return Send(PRID, Sub(M) Click(M).PerformClick(), Kept)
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
