Public Class QueryRuleTests
    ''' <summary>
    ''' The FPS is owed for a leaver whose leaving date is not yet submitted and for an employee
    ''' with a payment not yet submitted; nobody else is listed.
    ''' </summary>
    <Fact>
    Public Sub EmployeesToSubmitAreLeaversAndThoseWithUnsubmittedPayments()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim Owed As Long = Db.NewEmployee(PrID, "Owed")
            Db.NewPayment(PrID, Owed, "30/04/2024", 2000D, 150D)
            Dim Sent As Long = Db.NewEmployee(PrID, "Sent")
            Dim Pay As New Employment
            Pay.PmtDate = "30/04/2024"
            Pay.FPSSubmitted = True
            PayrollDb.Within(Sub() Db.Data.SaveEmployment(Pay, PrID, Sent))
            Db.NewEmployee(PrID, "NoPay")
            Dim Leaver As New Employee
            Leaver.Sur = "Leaver"
            Leaver.LeavingDate = "31/05/2024"
            PayrollDb.Within(Sub() Db.Data.SaveEmployee(Leaver, PrID))
            Db.NewEmployee(Db.NewPayroll("Other"), "Elsewhere")

            Dim Due() As Employee = Nothing
            PayrollDb.Within(Sub() Due = Db.Data.GetNonSubmiittedEmployees(PrID))
            Assert.Equal({"Leaver", "Owed"}, Due.Select(Function(E) E.Sur).OrderBy(Function(S) S).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' The payments export lists a payroll's payments within the dates given, both ends included,
    ''' or all of them when all dates are asked for.
    ''' </summary>
    <Fact>
    Public Sub PaymentsExportKeepsToTheDateRange()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            For Each D As String In {"30/04/2024", "01/05/2024", "31/05/2024", "01/06/2024"}
                Db.NewPayment(PrID, EmpID, D, 2000D, 150D)
            Next
            Dim Other As Long = Db.NewPayroll("Other")
            Db.NewPayment(Other, Db.NewEmployee(Other, "Jones"), "15/05/2024", 2000D, 150D)
            Dim Lv As New ListView
            Dim Dates = Function() Lv.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(3).Text).ToArray()
            PayrollDb.Within(Sub() Db.Data.PopulatePaymentToExpLv(Lv, False, "01/05/2024", "31/05/2024", CInt(PrID)))
            Assert.Equal({"31/05/2024", "01/05/2024"}, Dates())
            Assert.Equal("Smith, Anne", Lv.Items(0).SubItems(1).Text)
            PayrollDb.Within(Sub() Db.Data.PopulatePaymentToExpLv(Lv, True, "01/05/2024", "31/05/2024", CInt(PrID)))
            Assert.Equal(4, Lv.Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' The P11 of a tax year lists that year's payments alone, both ends of the year included.
    ''' </summary>
    <Fact>
    Public Sub P11ListsThePaymentsOfItsTaxYearAlone()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            For Each D As String In {"31/03/2024", "06/04/2024", "05/04/2025", "30/04/2025"}
                Db.NewPayment(PrID, EmpID, D, 2000D, 150D)
            Next
            Dim Rows() As P11Employment = Nothing
            PayrollDb.Within(Sub() Rows = Db.Data.GetP11Employments(PrID, EmpID, #4/6/2024#, #4/5/2025#))
            Assert.Equal({"2024-04-06", "2025-04-05"}, Rows.Select(Function(R) R.PmtDate).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' An FPS accepted for a payroll marks the starters paid in it as sent, so the next FPS leaves
    ''' their starter details out.
    ''' </summary>
    <Fact>
    Public Sub AnAcceptedFPSMarksItsStartersAsSent()
        Using Db As New PayrollDb
            Db.NewPayroll("Other")
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Db.NewPayment(PrID, EmpID, "30/04/2024", 2000D, 150D)
            PayrollDb.Within(Sub() Db.Data.SetEmployeeSubmitted(Db.Data.AddSubToPR(PrID, "FPS", "FPS.xml", "")))
            Dim Back As Employee = Nothing
            PayrollDb.Within(Sub() Back = Db.Data.GetEmployee(PrID, EmpID))
            Assert.True(SToB(Back.NoStarter))
        End Using
    End Sub

    ''' <summary>
    ''' The employer payment schedule counts a student loan deduction on a payment that holds no
    ''' postgraduate loan figure.
    ''' </summary>
    <Fact>
    Public Sub PaymentScheduleKeepsAStudentLoanWithoutAPostgraduateLoan()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Db.NewPayment(PrID, Db.NewEmployee(PrID, "Smith"), "30/04/2024", 2000D, 150D, Loan:=20D)
            Dim Rpt As EmpPaytSchedRpt = Nothing
            PayrollDb.Within(Sub() Rpt = Db.Data.EmpPaymentSchedReport(PrID, "2024-04-06", "2024-05-05", "2024-04-06", 1))
            Assert.Equal(20D, Rpt.GTStudentLn)
        End Using
    End Sub
End Class
