Public Class PaymentTests
    <Fact>
    Public Sub SavedPaymentShowsInPayHistory()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Dim First As Long = Db.NewPayment(PrID, EmpID, "30/04/2024", 2000D, 150D, EmeNI:=80D)
            Dim Second As Long = Db.NewPayment(PrID, EmpID, "31/05/2024", 2100D, 170D, EmeNI:=88D)
            Assert.True(Second > First)
            Dim Lv As New ListView
            PayrollDb.Within(Sub() Db.Data.ListPayHistory(Lv, EmpID))
            ' Newest first: date, frequency, taxable pay, tax, employee NI, net pay.
            Assert.Equal(2, Lv.Items.Count)
            Dim Row = Lv.Items(0)
            Assert.Equal(CStr(Second), Row.Tag)
            Assert.Equal("31/05/2024", Row.Text)
            Assert.Equal("M1", Row.SubItems(1).Text)
            Assert.Equal(2100D, CDec(Row.SubItems(2).Text))
            Assert.Equal(170D, CDec(Row.SubItems(3).Text))
            Assert.Equal(88D, CDec(Row.SubItems(4).Text))
            Assert.Equal(1842D, CDec(Row.SubItems(5).Text))
            Assert.Equal("30/04/2024", Lv.Items(1).Text)
        End Using
    End Sub
End Class
