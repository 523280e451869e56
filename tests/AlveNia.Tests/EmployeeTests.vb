Public Class EmployeeTests
    <Fact>
    Public Sub SavedEmployeeReadsBack()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Assert.True(PrID > 0)
            Dim Emp As New Employee
            Emp.Fore1 = "Anne"
            Emp.Sur = "Smith"
            Emp.NINO = "AB123456C"
            Emp.BirthDate = "01/02/1980"
            Emp.TaxCode = "1257L"
            Emp.PayFreq = "M1"
            Emp.StartDate = "06/04/2024"
            PayrollDb.Within(Sub() Db.Data.SaveEmployee(Emp, PrID))
            Assert.True(Emp.ID > 0)
            Dim Back As Employee = Nothing
            PayrollDb.Within(Sub() Back = Db.Data.GetEmployee(PrID, Emp.ID))
            Assert.Equal("Smith", Back.Sur)
            Assert.Equal("AB123456C", Back.NINO)
            Assert.Equal("1257L", Back.TaxCode)
            Assert.Equal("1980-02-01", Back.BirthDate)
        End Using
    End Sub
End Class
