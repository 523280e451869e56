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
    Friend Shared Function SubmittingPayroll(Name As String, Optional Sender As String = "SENDER1") As Long
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        Dim PR As HSDPayrollUser.Payrolls = AddPayroll("Payroll name", Name, "Tax year end", Format(YearStart.AddYears(1).AddDays(-1), "yyyy-MM-dd"), "Tax office number", "123",
            "Tax office reference", "AB456", "Accounts office reference", "123PA00045678", "Sender ID", Sender, "Sender password", "pw", "Do not submit to HMRC", "False")
        Assert.Contains(PR.Controls.OfType(Of TableLayoutPanel).Single.Controls.OfType(Of TextBox), Function(T) T.Text = Sender)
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

    ''' <summary>An employee Ann Sur of payroll PRID with one payment of this tax year, not yet sent.</summary>
    Private Shared Sub Paid(PRID As Long, Sur As String)
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = Sur, .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PRID)
        Dim Pay As New SolveTo.Employment With {.PmtDate = Format(YearStart.AddMonths(1).AddDays(24), "dd/MM/yyyy"),
            .PayFreq = "M1", .MonthNo = "2", .TaxCode = "1257L", .GrossPay = "2000", .TaxablePay = "2000", .TaxDeductedOrRefunded = "300",
            .PayAfterStatDedns = "1700", .FTD_TaxablePay = "4000", .FTD_TotalTax = "600"}
        DC.SaveEmployment(Pay, PRID, Emp.ID)
    End Sub

    ''' <summary>Pays an employee of payroll PRID (one made by SubmittingPayroll where none is given) and sends as Send does.</summary>
    Friend Shared Function Submit(Click As Func(Of RTIPayroll.PRMenu, Button), Optional PRID As Long = 0, Optional Kept As String = "") As VELROLIXGen.SubForm
        Assert.True(Start())
        If PRID = 0 Then PRID = SubmittingPayroll("RTI")
        Paid(PRID, "Smith")
        Return Send(PRID, Sub(M) Click(M).PerformClick(), Kept)
    End Function

    ''' <summary>
    ''' An FPS from PRMenu, on a data folder of its own; then, with FPS for all payrolls set, RTI
    ''' Submissions ▸ Full Payment Submission for two payrolls, one refused for its missing sender ID:
    ''' the screen then lists the refused payroll alone and, once its sender ID is entered, Submit
    ''' sends it alone. Each acceptance is told in a message, after the licence dialog closed.
    ''' </summary>
    <Fact>
    Public Sub AnFPSFromPRMenuIsSentAndItsReceiptFiled()
        NewDataFolder()
        Dim FPS As VELROLIXGen.SubForm = Submit(Function(M) M.FPSBtn)
        Assert.IsType(Of VELROLIXGen.FPS13)(FPS)
        Assert.True(FPS.Submitted)
        Assert.Contains("IRmarkReceipt", File.ReadAllText(Assert.Single(FPS.RecFile).Replace("\", "/")))

        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim Ready As Long = SubmittingPayroll("RTI Ready"), NoSender As Long = SubmittingPayroll("RTI No Sender", "")
        Paid(Ready, "Ashby")
        Paid(NoSender, "Brown")
        Dim Kept As String = Path.Combine(RTIPayroll.Properties.AppDataPath.Replace("\", "/"), "Gateway All")
        Dim URL As String = "", Screen As Form = Nothing, Listed As String() = Nothing, Shown As New List(Of String)
        Dim Server As Process = StandIn("HMRCGateway", "http://localhost:{0}/submission/", """" & Kept & """", URL, "Test=", "Main=")
        RTIPayroll.Properties.MultiFPS = True
        Try
            Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
            M.Show()
            Driving(Sub() M.FullPaymentSubmissionToolStripMenuItem.PerformClick(),
                    Sub(F As Form)
                        If Not TypeOf F Is VELROLIXGen.MPFPS13 Then
                            Shown.Add(CStr(F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(F)))
                            F.Close()
                        ElseIf Application.OpenForms.Cast(Of Form).Count(Function(X) X.Modal) > 1 Then
                            ' A Submit is under way: its messages are answered first.
                        ElseIf Screen Is Nothing Then
                            Screen = F
                            PostClick(F, "Submit")
                        ElseIf Listed Is Nothing Then
                            Listed = F.Controls.OfType(Of ListView).Single.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(1).Text).ToArray
                            Dim PR As SolveTo.Payroll = DC.GetPayroll(NoSender)
                            PR.SenderID = DC.GetPayroll(Ready).SenderID
                            DC.SavePayroll(PR)
                            PostClick(F, "Submit")
                        Else
                            F.Close()
                        End If
                    End Sub)
            M.Close()
        Finally
            RTIPayroll.Properties.MultiFPS = False
            Server.Kill()
        End Try
        Assert.Equal({"Brown, Ann"}, Listed)
        Assert.Contains(Shown, Function(S) S.Contains("missing a sender ID"))
        Assert.Equal(2, Shown.Where(Function(S) S.StartsWith("The FPS was accepted")).Count)
        Dim Sent As String() = Directory.GetFiles(Kept).Select(Function(D) File.ReadAllText(D)).ToArray
        Assert.Equal(2, Sent.Length)
        Assert.Single(Sent, Function(D) D.Contains("Ashby"))
        Assert.Single(Sent, Function(D) D.Contains("Brown"))
    End Sub

    <Fact>
    Public Sub AnEPSFromPRMenuIsSentAndItsReceiptFiled()
        Dim EPS As VELROLIXGen.SubForm = Submit(Function(M) M.EPSBtn)
        Assert.IsType(Of VELROLIXGen.EPS)(EPS)
        Assert.True(EPS.Submitted)
        Assert.Contains("IRmarkReceipt", File.ReadAllText(Assert.Single(EPS.RecFile).Replace("\", "/")))
    End Sub
End Class
