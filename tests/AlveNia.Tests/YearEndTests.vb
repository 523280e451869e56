Public Class YearEndTests
    ' Year end: archiving a payroll's year twice finds the year end made the first time.
    <Fact>
    Public Sub ArchiveRecordIsMadeOnceAYear()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Year end")
            Dim First, Second As Long
            PayrollDb.Within(Sub() First = Db.Data.CreateArchiveRec(PrID, "05/04/2027"))
            PayrollDb.Within(Sub() Second = Db.Data.CreateArchiveRec(PrID, "05/04/2027"))
            Assert.True(First > 0)
            Assert.Equal(First, Second)
        End Using
    End Sub

    ' Year end: P60s that cannot be written (their table gone from this copy) are not reported saved.
    <Fact>
    Public Sub P60sThatFailAreNotReportedSaved()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Year end")
            Db.Rename("P60s")
            Dim Saved As Boolean = True
            PayrollDb.Answered(Sub() Saved = Db.Data.CreateP60Recs(PrID, #4/5/2027#, {New P60Rec With {.EmployeeID = "1"}}))
            Assert.False(Saved)
        End Using
    End Sub

    <Fact>
    Public Sub P60sThatFailAreNotReportedSavedWithTheirYearEndID()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Year end")
            Db.Rename("P60s")
            Dim Saved As Boolean = True, ID As String = ""
            PayrollDb.Answered(Sub() Saved = Db.Data.CreateP60Recs(PrID, #4/5/2027#, {New P60Rec With {.EmployeeID = "1"}}, ID))
            Assert.False(Saved)
        End Using
    End Sub

    <Fact>
    Public Sub AP60ThatFailsIsNotReportedSaved()
        Using Db As New PayrollDb
            Db.Rename("P60s")
            Dim Saved As Boolean = True
            PayrollDb.Answered(Sub() Saved = Db.Data.SaveNewP60Rec(New P60Rec With {.EmployeeID = "1"}, 1))
            Assert.False(Saved)
        End Using
    End Sub

    ' Year end: a P60 added to a year end keeps the employee's postgraduate loan deductions.
    <Fact>
    Public Sub AP60KeepsItsPostgraduateLoan()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Year end")
            Dim Saved As P60Rec = Nothing
            PayrollDb.Within(Sub()
                                 Dim YeID As Long = Db.Data.CreateYEarEnd(PrID, #4/5/2027#)
                                 Assert.True(Db.Data.SaveNewP60Rec(New P60Rec With {.EmployeeID = "1", .PGLoanDeductions = "120"}, YeID))
                                 ' The first P60 in a new database has ID 1.
                                 Saved = Db.Data.GetP60Rec(PrID, #4/5/2027#, 1)
                             End Sub)
            Assert.Equal(120.0, Val(Saved.PGLoanDeductions))
        End Using
    End Sub

    ' Year end: an archive step that cannot be written reaches the year end, which then stops.
    <Fact>
    Public Sub AFailedEmployeeArchiveReachesTheYearEnd()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Year end")
            Db.Rename("ArcPayrolledCars")
            Assert.ThrowsAny(Of Exception)(Sub() PayrollDb.Answered(Sub() Db.Data.ArchiveEmployees(PrID, 1)))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedPaymentArchiveReachesTheYearEnd()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Year end")
            Db.Rename("ArcSchedRecPayt")
            Assert.ThrowsAny(Of Exception)(Sub() PayrollDb.Answered(Sub() Db.Data.ArchivePayments(PrID, 1)))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedP32ArchiveReachesTheYearEnd()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Year end")
            Db.Rename("ArcP32s")
            Assert.ThrowsAny(Of Exception)(Sub() PayrollDb.Answered(Sub() Db.Data.ArchiveP32s(PrID, 1)))
        End Using
    End Sub
End Class
