''' <summary>
''' The pay run as PRMenu's Run Payroll opens it: the screen ticks every employee, takes a payment
''' date and creates their payments.
''' </summary>
Public Class PayRunTests

    ' An employee paid 2,000.00 a month with a fixed pension of 100.00 on the net pay arrangement:
    ' the 100.00 is paid out of pay before tax, not recorded as a contribution not paid.
    <Fact>
    Public Sub ANetPayPensionIsPaidBeforeTax()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Run Net Pay"}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1", .NILetter = "A",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD", .regPayAmount = "2000",
                                              .AECalcBasis = "FI", .AEEmployeeContAmt = "100", .AETaxRelief = "NETPAY"}
        DC.SaveEmployee(Emp, PR.ID)
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        M.Show()
        RTIPayroll.LiteFunctions.SetLstOnID(M.lstPayroll, PR.ID)
        Dim Clicked As New List(Of Form)
        Driving(Sub() M.RunPRBtn.PerformClick(),
                Sub(F As Form)
                    If F IsNot Application.OpenForms.Cast(Of Form).Last(Function(X) X.Modal) Then Return
                    If TypeOf F Is TalviVio.RunPayroll1 AndAlso Not Clicked.Contains(F) Then
                        F.Controls.Find("txtDate", True)(0).Text = Format(SolveTo.GlobalProcs.GetTaxYrStartDate(Today).AddDays(24), "dd/MM/yyyy")
                        F.BeginInvoke(Sub()
                                          CType(F.Controls.Find("CheckAllBtn", True)(0), Button).PerformClick()
                                          CType(F.Controls.Find("CPaytBtn", True)(0), Button).PerformClick()
                                      End Sub)
                    Else
                        F.Close()
                    End If
                    Clicked.Add(F)
                End Sub)
        M.Close()
        Dim Made As SolveTo.Employment = Assert.Single(DC.GetEmployments(PR.ID, Emp.ID))
        Assert.Equal({100D, 0D}, {SolveTo.GlobalProcs.CDecS(Made.EmpeeContribnsPaid), SolveTo.GlobalProcs.CDecS(Made.EmpeeContribnsNotPaid)})
    End Sub
End Class
