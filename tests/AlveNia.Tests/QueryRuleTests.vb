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
End Class
