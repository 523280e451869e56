''' <summary>The P32 screen on a payroll of the 2026-27 tax year, with month 1 entered by hand.</summary>
Public Class P32Tests

    <Fact>
    Public Sub NeonatalCareRecoveryComesOffTheNICsDue()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "P32", .CurrTaxYrEndDate = "2027-04-05"}
        DC.SavePayroll(PR)
        Using F As New RTIPayroll.P32
            ' The screen takes the payroll's ID less one.
            F.Init(PR.ID - 1)
            F.Show()
            Application.DoEvents()
            F.ManualEntBtn.PerformClick()
            F.PAYEIncTax.Text = "300.00"
            F.GrossNICs.Text = "500.00"
            F.SNCPRec.Text = "100.00"
            Assert.Equal("100.00", F.TotDedsFromNICs.Text)
            Assert.Equal("400.00", F.NetNICs.Text)
            Assert.Equal("700.00", F.AmountDue.Text)
            F.Close()
        End Using
    End Sub
End Class
