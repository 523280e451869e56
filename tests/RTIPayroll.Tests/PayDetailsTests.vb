Imports System.Reflection

''' <summary>
''' The payment screen on a payment that the data layer saved: a monthly payment of 2,000.00 basic
''' pay, tax code 1257L, NI letter A, paid in month 1 of the 2026-27 tax year.
''' </summary>
Public Class PayDetailsTests

    ''' <summary>
    ''' Set by Open and read later by tests that look records up again or reuse the payroll and
    ''' employee; each Open overwrites them.
    ''' </summary>
    Private PrID, EmpID, PayID As Long

    ''' <summary>
    ''' Start makes a new data folder only on its first call in the run, so earlier tests' records
    ''' stay; each Open saves a new payroll, employee and month 1 payment and keeps their IDs in the
    ''' fields.
    ''' </summary>
    Private Function Open() As RTIPayroll.PayDetails
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Pay details"}
        DC.SavePayroll(PR)
        PrID = PR.ID
        Dim E As New SolveTo.Employee With {.Fore1 = "Anne", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1", .NILetter = "A"}
        DC.SaveEmployee(E, PrID)
        EmpID = E.ID
        Dim P As New SolveTo.Employment With {.PmtDate = "2026-04-30", .PayFreq = "M1", .MonthNo = "1", .PeriodsCovered = "1", .TaxCode = "1257L",
            .BasicPay = "2000.00", .GrossPay = "2000.00", .TaxablePay = "2000.00"}
        DC.SaveEmployment(P, PrID, EmpID)
        PayID = P.ID
        Dim F As New RTIPayroll.PayDetails
        F.LoadRec(PrID, EmpID, PayID, True)
        F.Show()
        Application.DoEvents()
        Return F
    End Function

    ''' <summary>Raises one of a control's events as Windows Forms raises it.</summary>
    Private Shared Sub Raise(C As Control, OnEvent As String, Args As EventArgs)
        ' The On… methods are protected on Control, so reflection with NonPublic is the way to
        ' call them; each raises its event to the form's handlers.
        GetType(Control).GetMethod(OnEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(C, {Args})
    End Sub

    ''' <summary>Answers Yes, after a moment, to the question a modal call asks.</summary>
    Private Shared Function AnswerYes() As Timer
        Dim T As New Timer With {.Interval = 300}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                   ' Setting DialogResult on a modal form ends its ShowDialog with
                                   ' that result; the timer keeps answering every 300 ms until the
                                   ' caller disposes it.
                                   If F.Modal Then F.DialogResult = DialogResult.Yes
                               Next
                           End Sub
        T.Start()
        Return T
    End Function

    <Fact>
    Public Sub LeavingANewBasicPayRecalculatesTaxNIAndNetPay()
        Using F As RTIPayroll.PayDetails = Open()
            F.BasicPay.Text = "3000"
            ' Setting Text alone raises no Validating, so it is raised here; the assertions expect
            ' the handler to reformat 3000 and redo gross, tax, NI and net.
            Raise(F.BasicPay, "OnValidating", New ComponentModel.CancelEventArgs)
            Assert.Equal("3,000.00", F.BasicPay.Text)
            Assert.Equal("3,000.00", F.GPay.Text)
            ' 1257L in month 1: 1,048.25 free pay, 20% of 1,951 taxable.
            Assert.Equal("390.20", F.TaxRefundedOrDeducted.Text)
            ' 8% of the pay above the primary threshold of 1,048.
            Assert.Equal("156.16", F.EmpeeContribnsInPd.Text)
            ' Net is gross less both deductions: 3,000.00 − 390.20 − 156.16 = 2,453.64.
            Assert.Equal("2,453.64", F.PayAfterAllDedns.Text)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AllPayPensionLeavesOutPayNotSubjectToNIC()
        Using F As RTIPayroll.PayDetails = Open()
            F.optCBAll.Checked = True
            F.optCBAllEmp.Checked = True
            ' No event is raised after these Text changes, so the contribution boxes must update
            ' on the changes themselves; 2,000.00 − 100.00 leaves the 1,900.00.
            F.PayNotSubjectToNic.Text = "100.00"
            F.CBEmployeePC.Text = "5"
            F.CBEmployerPC.Text = "3"
            ' 5% and 3% of the 1,900.00 subject to NIC.
            Assert.Equal("95.00", F.PCEmpeePenConts.Text)
            Assert.Equal("57.00", F.PCEmperPenConts.Text)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AmountAndDateBoxesRefuseLetters()
        Using F As RTIPayroll.PayDetails = Open()
            ' Each box gets a letter then a digit; its KeyPress handler must swallow the letter by
            ' setting Handled and let the digit through, and the box name labels any failure.
            For Each TB As TextBox In {F.Bonus, F.TotalSSP, F.studentLoan, F.PmtDate}
                Dim Letter As New KeyPressEventArgs("x"c), Digit As New KeyPressEventArgs("5"c)
                Raise(TB, "OnKeyPress", Letter)
                Raise(TB, "OnKeyPress", Digit)
                Assert.True(Letter.Handled, TB.Name)
                Assert.False(Digit.Handled, TB.Name)
            Next
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesThePayment()
        ' Not in a Using, since the delete is expected to hide the form; the timer from AnswerYes
        ' confirms the modal question and stops when disposed.
        Dim F As RTIPayroll.PayDetails = Open()
        Using T As Timer = AnswerYes()
            F.DPDBtn.PerformClick()
        End Using
        Assert.False(F.Visible)
        ' The deleted payment reads back as a record with ID 0.
        Assert.Equal(0L, RTIPayroll.My.MyProject.Application.DataCon.GetEmployment(PrID, EmpID, PayID).ID)
    End Sub

    <Fact>
    Public Sub RefundMakesTheNegatingPayment()
        Dim F As RTIPayroll.PayDetails = Open()
        Using T As Timer = AnswerYes()
            F.RPBtn.PerformClick()
        End Using
        Assert.False(F.Visible)
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim Paid As SolveTo.Employment = DC.GetEmployment(PrID, EmpID, PayID)
        Assert.True(Paid.Refunded)
        ' RefundID links the pair both ways: the original holds the refund's ID as a string, the
        ' refund holds the original's.
        Dim Refund As SolveTo.Employment = DC.GetEmployment(PrID, EmpID, CLng(Paid.RefundID))
        Assert.Equal(-2000D, CDec(Refund.BasicPay))
        Assert.Equal(-2000D, CDec(Refund.GrossPay))
        Assert.Equal(CStr(PayID), Refund.RefundID)
    End Sub

    <Fact>
    Public Sub SSPCalculateBringsTheTickedScheduledAmountIn()
        Using F As RTIPayroll.PayDetails = Open()
            ' Two weeks are scheduled, 13 and 20 April 2026; only the 20/04/2026 row is ticked, so
            ' the total must be 118.75, not 59.20 + 118.75 = 177.95.
            Dim SSP As New SolveTo.SSPRec With {.Schedule = {New SolveTo.SchedRec(#4/13/2026#, 59.2D), New SolveTo.SchedRec(#4/20/2026#, 118.75D)}}
            RTIPayroll.My.MyProject.Application.DataCon.SaveSSP(SSP, PrID, EmpID)
            Dim T As New Timer With {.Interval = 300}
            AddHandler T.Tick, Sub()
                                   For Each S As RTIPayroll.SSPSchedule In Application.OpenForms.OfType(Of RTIPayroll.SSPSchedule).ToList
                                       For Each I As ListViewItem In S.lvPymtSched.Items
                                           ' Every row is set, so only that row stays ticked
                                           ' whatever the list held before.
                                           I.Checked = I.Text = "20/04/2026"
                                       Next
                                       S.Close()
                                   Next
                               End Sub
            T.Start()
            ' The statutory payments are among the NI details.
            F.btnNIDets.PerformClick()
            F.CalcSSPBtn.PerformClick()
            T.Dispose()
            Assert.Equal("118.75", F.TotalSSP.Text)
            Assert.True(F.TotalSSP.ReadOnly)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NetToGrossRefusesTheGrossOfAnEarlierNetAmount()
        ' Open runs only for its saved payroll, employee and IDs; its payment form closes at once.
        Open().Close()
        Using F As New RTIPayroll.frmNetToGross
            F.LoadRec(RTIPayroll.My.MyProject.Application.DataCon, RTIPayroll.Properties.RatesFile, PrID, EmpID, 0, "1257L", False,
                      0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 1, 0D, 0D, #4/30/2026#, "M1", 1, "A", False, "Monthly", False, Nothing, "", "",
                      #4/6/2026#, "", False, 0D, 0D, 0D, 0D, 0D, New TalviVio.TaxAndNICalcs.AECalcDets)
            F.Show()
            F.netAmt.Text = "1,500.00"
            F.CalcBtn.PerformClick()
            Assert.NotEqual("", F.GrossAmt.Text)
            ' The net amount is changed after Calculate: OK refuses the gross worked out from 1,500.00.
            F.netAmt.Text = "2,000.00"
            Using T As Timer = CloseDialogs()
                ' CloseDialogs closes the modal message OK raises, and no new gross is taken for
                ' the changed net.
                F.OKBtn.PerformClick()
            End Using
            Assert.Equal("", F.NewGross)
        End Using
    End Sub
End Class
