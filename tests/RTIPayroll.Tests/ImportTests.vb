Public Class ImportTests
    <Fact>
    Public Sub AnEmployeeImportReportsTheFaultyRowAndSavesTheValidOne()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Imports"}
        DC.SavePayroll(PR)
        Dim Hdr As Object() = {"NINO", "Title", "Forename 1", "Surname", "Address 1", "Address 2", "Gender", "Tax Code", "Frequency", "NI Letter", "Birthdate", "Hours Worked"}
        Dim Good As Object() = {"AB123456C", "Mrs", "Ann", "Smith", "1 High Street", "Leeds", "F", "1257L", "M1", "A", New Date(1980, 5, 1), "C"}
        Dim Menu As New RTIPayroll.EmpDataMenu With {.AutoSelectPayrollID = PR.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "EMP"}}
        Menu.Show()
        Dim Faults As New List(Of String)
        Dim Imported As Boolean = False
        Dim Answer = Sub(F As Form)
                         If TypeOf F Is RTIPayroll.frmExc Then
                             For Each I As ListViewItem In CType(F, RTIPayroll.frmExc).lvExcs.Items
                                 Faults.Add(I.Text & ": " & I.SubItems(1).Text)
                             Next
                         ElseIf TypeOf F Is RTIPayroll.ImportEmpData Then
                             If Not Imported Then Imported = True : F.BeginInvoke(New Action(AddressOf CType(F, RTIPayroll.ImportEmpData).ProcBtn.PerformClick))
                             Return
                         End If
                         F.Close()
                     End Sub
        ' The second employee has no surname: the validation reports row 3 and nothing is imported.
        Dim File As String = Sheet(Path.Combine(Path.GetTempPath(), "import-" & Guid.NewGuid.ToString("N") & ".xls"), Hdr, Good, New Object() {"AB123457C", "Mr", "Bob", "", "2 High Street", "Leeds", "M", "1257L", "M1", "A", New Date(1980, 5, 1), "C"})
        Menu.Refs.OpenDoc(File)
        Driving(Sub() Menu.EmpValidateBtn.PerformClick(), Answer)
        Assert.Equal({"3: Invalid [Surname] field."}, Faults)
        ' With the faulty row taken out of the sheet, it validates and the import saves one employee.
        Menu.Refs.OpenDoc(Sheet(File, Hdr, Good))
        Driving(Sub()
                    Menu.EmpValidateBtn.PerformClick()
                    Menu.EmpImportBtn.PerformClick()
                End Sub, Answer)
        Menu.Close()
        Dim Emps = DC.GetEmployees(PR.ID)
        Assert.Equal("Smith", Assert.Single(Emps).Sur)
    End Sub

    <Fact>
    Public Sub APaymentImportMakesThePaymentForTheMatchedEmployee()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Payments"}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PR.ID)
        Dim Menu As New RTIPayroll.PayDataMenu With {.AutoSelectPayrollID = PR.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "PAY"}}
        Menu.Show()
        ' One payment for the employee, its statutory pay columns left blank.
        Menu.Refs.OpenDoc(Sheet(Path.Combine(Path.GetTempPath(), "payments-" & Guid.NewGuid.ToString("N") & ".xls"),
                                {"NINO", "Name", "Tax Code", "Frequency", "Payment Date", "Basic Pay"},
                                {"AB123456C", "Ann Smith", "1257L", "M1", SolveTo.GlobalProcs.GetTaxYrStartDate(Today).AddDays(24), "2000"}))
        Dim Clicked As New List(Of Form)
        Driving(Sub()
                    Menu.EmpValidateBtn.PerformClick()
                    Menu.EmpImportBtn.PerformClick()
                End Sub,
                Sub(F As Form)
                    If Clicked.Contains(F) Then Return
                    If TypeOf F Is RTIPayroll.ImportPayData Then
                        Clicked.Add(F)
                        F.BeginInvoke(New Action(AddressOf CType(F, RTIPayroll.ImportPayData).ProcBtn.PerformClick))
                    ElseIf TypeOf F Is TalviVio.RunPayroll1 Then
                        ' The pay run screen: all ticked, the payments created, closed.
                        Clicked.Add(F)
                        F.BeginInvoke(Sub()
                                          CType(F.Controls.Find("CheckAllBtn", True)(0), Button).PerformClick()
                                          CType(F.Controls.Find("CPaytBtn", True)(0), Button).PerformClick()
                                          F.Close()
                                      End Sub)
                    Else
                        F.Close()
                    End If
                End Sub)
        Menu.Close()
        Dim Pays = DC.GetEmployments(PR.ID, Emp.ID)
        Assert.Equal(2000D, CDec(Assert.Single(Pays).GrossPay))
    End Sub
End Class
