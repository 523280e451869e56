Public Class PayslipTests
    ''' <summary>
    ''' A payslip for one payment: the employee's name as forenames then surname, this period's
    ''' figures, and to-date figures that leave out the pay and tax of a previous employment
    ''' left in the same tax year.
    ''' </summary>
    <Fact>
    Public Sub PayslipHoldsThePaymentAndLeavesOutTheP45Figures()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim Emp As New Employee
            Emp.Fore1 = "Anne"
            Emp.Sur = "Smith"
            Emp.NINO = "ab123456c"
            Emp.TaxCode = "1257L"
            Emp.StartDate = "01/05/2024"
            Emp.P45LeavingDate = "30/04/2024"
            Emp.P45TotalPay = "5000"
            Emp.P45TotalTax = "500"
            PayrollDb.Within(Sub() Db.Data.SaveEmployee(Emp, PrID))
            Dim Pay As New Employment
            Pay.PmtDate = "31/05/2024"
            Pay.TaxablePay = "2000"
            Pay.GrossPay = "2000"
            Pay.TaxDeductedOrRefunded = "150"
            Pay.PayAfterStatDedns = "1770"
            Pay.FTD_TaxablePay = "5000"
            Pay.FTD_TotalTax = "500"
            PayrollDb.Within(Sub() Db.Data.SaveEmployment(Pay, PrID, Emp.ID))

            Dim Slip As PayslipData = Nothing
            PayrollDb.Within(Sub() Slip = Db.Data.GetPaySlips(PrID, Emp.ID, Pay.ID))
            Assert.Equal("Anne Smith", Slip.Name)
            Assert.Equal("AB123456C", Slip.NINO)
            Assert.Equal(2000D, Slip.TaxablePay)
            Assert.Equal(150D, Slip.TaxDeductedOrRefunded)
            Assert.Equal(1770D, Slip.NetPay)
            Assert.Equal(2000D, Slip.TaxablePayTD)
            Assert.Equal(150D, Slip.TotalTaxTD)
        End Using
    End Sub
End Class
