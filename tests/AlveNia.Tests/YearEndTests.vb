Public Class YearEndTests
    <Fact>
    Public Sub P32TotalsTheMonthsPaymentsOfThePayroll()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim Other As Long = Db.NewPayroll("Other")
            Dim A As Long = Db.NewEmployee(PrID, "Smith")
            Dim B As Long = Db.NewEmployee(PrID, "Jones")
            Db.NewPayment(PrID, A, "30/04/2024", 2000D, 150D, Loan:=20D, EmeNI:=80D, EmrNI:=120D)
            Db.NewPayment(PrID, B, "05/05/2024", 1500D, 100D, EmeNI:=40D, EmrNI:=60D)
            ' Outside the month, and in another payroll: not counted.
            Db.NewPayment(PrID, A, "06/05/2024", 9000D, 900D, EmeNI:=500D, EmrNI:=500D)
            Db.NewPayment(Other, Db.NewEmployee(Other, "Brown"), "30/04/2024", 9000D, 900D, EmeNI:=500D, EmrNI:=500D)
            Dim PIT, SLR, GNIC, TGFNI, EmprNI As Decimal
            PayrollDb.Within(Sub()
                                 Dim DC = Db.Data.OpenP32Con()
                                 Db.Data.GetP32DataDC(DC, PrID, #4/6/2024#, #4/6/2024#, #5/5/2024#, PIT, SLR, GNIC, TGFNI, 0D, EmprNI)
                                 Db.Data.closeP32Con(DC)
                             End Sub)
            Assert.Equal(250D, PIT)
            Assert.Equal(20D, SLR)
            Assert.Equal(300D, GNIC)
            Assert.Equal(3500D, TGFNI)
            Assert.Equal(180D, EmprNI)
        End Using
    End Sub

    <Fact>
    Public Sub P60sAreMadeFromTheTaxYearsPaymentsAndReadBack()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Db.NewPayment(PrID, EmpID, "05/04/2024", 7000D, 700D, EmeNI:=70D)
            Db.NewPayment(PrID, EmpID, "30/04/2024", 2000D, 150D, Loan:=20D, EmeNI:=80D)
            Db.NewPayment(PrID, EmpID, "05/04/2025", 2100D, 170D, EmeNI:=88D)
            Dim Recs() As P60Rec = Nothing
            Dim Made As Boolean
            Dim ID As String = ""
            PayrollDb.Within(Sub()
                                 Recs = Db.Data.PrepareP60Recs(PrID, #4/5/2025#)
                                 Made = Db.Data.CreateP60Recs(PrID, #4/5/2025#, Recs, ID)
                             End Sub)
            Assert.Single(Recs)
            Assert.True(Made)
            Dim R As P60Rec = Recs(0)
            Assert.Equal("Smith", R.Surname)
            Assert.Equal(4100D, CDec(R.PayInThisEmployment))
            Assert.Equal(320D, CDec(R.TotalTaxForYear))
            Assert.Equal(20D, CDec(R.StudentLoanDeductions))

            Dim Lv As New ListView
            Dim Back As P60Rec = Nothing
            PayrollDb.Within(Sub()
                                 Db.Data.PopulateP60Lv(Lv, {PrID}, #4/5/2025#)
                                 Back = Db.Data.GetP60Rec(PrID, #4/5/2025#, CLng(Lv.Items(0).Name))
                             End Sub)
            Assert.Equal(1, Lv.Items.Count)
            Assert.Equal("AB123456C", Back.NINO)
            Assert.Equal(4100D, CDec(Back.TotalPayForYear))
            Assert.Equal(320D, CDec(Back.TotalTaxForYear))
        End Using
    End Sub
End Class
