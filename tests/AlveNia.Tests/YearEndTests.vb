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
End Class
