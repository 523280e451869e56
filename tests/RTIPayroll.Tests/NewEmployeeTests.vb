Public Class NewEmployeeTests
    ''' <summary>
    ''' PRMenu's Add Employee runs the new-employee wizard: a P45 starter (WizEmp1, WizEmp2, WizEmp3a,
    ''' WizEmp4) is saved with the P45's figures and tax code and a whole-pound regular pay, after the
    ''' regular pay with letters in it is refused.
    ''' </summary>
    <Fact>
    Public Sub AddEmployeeSavesAP45StarterWithItsP45FiguresAndWholePoundRegularPay()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Starters", .CurrTaxYrEndDate = Format(SolveTo.GlobalProcs.GetTaxYrStartDate(Today).AddYears(1).AddDays(-1), "yyyy-MM-dd")}
        DC.SavePayroll(PR)
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        M.Show()
        RTIPayroll.LiteFunctions.SetLstOnID(M.lstPayroll, PR.ID)
        Dim Refused As New List(Of String)
        Dim Waiting As Form = Nothing
        Driving(Sub() M.AddEmpBtn.PerformClick(),
                Sub(F As Form)
                    ' A screen refused twice ends the wizard.
                    If F Is Waiting Then Return
                    If Refused.Count > 1 Then F.Close() : Return
                    Dim NextBtn As Button
                    If TypeOf F Is RTIPayroll.WizEmp1 Then
                        Dim W As RTIPayroll.WizEmp1 = F
                        W.Ttl.Text = "Mr" : W.Fore1.Text = "Tom" : W.Surname.Text = "Jones" : W.Gender = "M" : W.DOB.Text = "01/02/1985"
                        W.NINO.Text = "AB123456C" : W.Add1.Text = "1 High Street" : W.Add2.Text = "Leeds" : W.PostCode.Text = "LS1 1AA"
                        NextBtn = W.NextBtn
                    ElseIf TypeOf F Is RTIPayroll.WizEmp2 Then
                        Dim W As RTIPayroll.WizEmp2 = F
                        W.PayPeriod = "M1" : W.HoursWorked = "D" : W.StartForm = "P45P3" : W.StartingDate.Text = Format(Today, "dd/MM/yyyy")
                        ' The regular gross amount makes the regular pay, 2,500.00; letters are refused first.
                        If Refused.Count = 0 Then W.regPayAmount.Text = "2,5OO.OO" Else W.RGA.Text = "2500"
                        NextBtn = W.NextBtn
                    ElseIf TypeOf F Is RTIPayroll.WizEmp3a Then
                        Dim W As RTIPayroll.WizEmp3a = F
                        W.StartingDec = "B" : W.DateOfLeaving.Text = Format(Today.AddDays(-7), "dd/MM/yyyy") : W.TaxCode.Text = "1100L" : W.IsW1M1 = "N"
                        W.TotalPay.Text = "12000.00" : W.TotalTax.Text = "1800.00"
                        NextBtn = W.NextBtn
                    ElseIf TypeOf F Is RTIPayroll.WizEmp4 Then
                        ' The tax code and basis come from the P45.
                        Dim W As RTIPayroll.WizEmp4 = F
                        W.NIC = "A" : W.IsSLDA = "N" : W.IsPGLDA = "N" : W.IsED = "N"
                        NextBtn = W.NextBtn
                    Else
                        ' A message box: the screen behind it is answered again.
                        Refused.Add(F.Text)
                        F.Close()
                        Waiting = Nothing
                        Return
                    End If
                    Waiting = F
                    F.BeginInvoke(New Action(AddressOf NextBtn.PerformClick))
                End Sub)
        M.Close()
        Assert.Equal({"   Invalid Value"}, Refused)
        Dim E As SolveTo.Employee = DC.GetEmployee(PR.ID, Assert.Single(DC.GetEmployees(PR.ID)).ID)
        Assert.Equal({"P45P3", "B", "1100L", "1100L", "12000", "1800", "2500"},
                     {E.StartingForm, E.StartDec, E.P45TaxCode, E.TaxCode, E.P45TotalPay, E.P45TotalTax, E.regPayAmount})
    End Sub
End Class
