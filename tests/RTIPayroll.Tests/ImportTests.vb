''' <summary>
''' Drives the employee, payment and payroll import screens through the running application forms,
''' then checks what the data connection has stored. Each test calls Start, saves a payroll (and
''' often employees) through DC, writes its rows to a fresh temp path with Sheet or as a CSV, and
''' opens that file in a data menu's Refs. It then clicks Validate and Import inside Driving, whose
''' handler answers each form by its type: it fills the form, posts a click with BeginInvoke, or
''' closes it. ImportPayments runs the shared payment path. The two PAYE-ref tests switch the shared
''' UsePAYERefFromSS setting on and turn it off again in Finally.
''' </summary>
Public Class ImportTests
    <Fact>
    Public Sub AnEmployeeImportReportsTheFaultyRowAndSavesTheValidOne()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Imports"}
        DC.SavePayroll(PR)
        ' Hdr and Good are reused for both sheets, so the second sheet differs from the first only
        ' by dropping the blank row and Bob's row.
        Dim Hdr As Object() = {"NINO", "Title", "Forename 1", "Surname", "Address 1", "Address 2", "Gender", "Tax Code", "Frequency", "NI Letter", "Birthdate", "Hours Worked"}
        Dim Good As Object() = {"AB123456C", "Mrs", "Ann", "Smith", "1 High Street", "Leeds", "F", "1257L", "M1", "A", New Date(1980, 5, 1), "C"}
        ' AutoSelectPayrollID points the menu at the payroll just saved, and Refs, typed EMP, is
        ' where OpenDoc later loads the sheet.
        Dim Menu As New RTIPayroll.EmpDataMenu With {.AutoSelectPayrollID = PR.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "EMP"}}
        Menu.Show()
        ' Faults gets one "row: message" entry per line of the fault list form, in list order.
        Dim Faults As New List(Of String)
        ' Imported makes the handler post the process click only the first time an ImportEmpData
        ' form is answered.
        Dim Imported As Boolean = False
        ' A fault list form has its items copied and then falls through to Close. The import
        ' screen returns without closing, so its posted ProcBtn click can run. Every other form,
        ' such as a message box, is closed.
        Dim Answer = Sub(F As Form)
                         If TypeOf F Is RTIPayroll.frmExc Then
                             For Each I As ListViewItem In CType(F, RTIPayroll.frmExc).lvExcs.Items
                                 Faults.Add(I.Text & ": " & I.SubItems(1).Text)
                             Next
                         ElseIf TypeOf F Is RTIPayroll.ImportEmpData Then
                             ' BeginInvoke queues the click to run after this handler returns,
                             ' instead of clicking from inside it.
                             If Not Imported Then Imported = True : F.BeginInvoke(New Action(AddressOf CType(F, RTIPayroll.ImportEmpData).ProcBtn.PerformClick))
                             Return
                         End If
                         F.Close()
                     End Sub
        ' The second employee, past a blank row, has no surname: the validation reports row 4 and
        ' nothing is imported.
        Dim File As String = Sheet(Path.Combine(Path.GetTempPath(), "import-" & Guid.NewGuid.ToString("N") & ".xls"), Hdr, Good, {}, New Object() {"AB123457C", "Mr", "Bob", "", "2 High Street", "Leeds", "M", "1257L", "M1", "A", New Date(1980, 5, 1), "C"})
        ' Row numbering: headings are row 1, Good is row 2 and the empty array is row 3, so Bob's
        ' blank surname sits on row 4.
        Menu.Refs.OpenDoc(File)
        ' Only Validate is clicked here, so this pass cannot import anything.
        Driving(Sub() Menu.EmpValidateBtn.PerformClick(), Answer)
        ' The array is compared with the list element by element, so exactly one fault is allowed
        ' and the Good row must raise none.
        Assert.Equal({"4: Invalid [Surname] field."}, Faults)
        ' With the faulty row taken out of the sheet, it validates and the import saves one employee.
        Menu.Refs.OpenDoc(Sheet(File, Hdr, Good))
        ' Validate and Import are clicked in that order within one driven action, and Answer
        ' handles the import screen and any messages they raise.
        Driving(Sub()
                    Menu.EmpValidateBtn.PerformClick()
                    Menu.EmpImportBtn.PerformClick()
                End Sub, Answer)
        Menu.Close()
        ' Assert.Single fails if Bob's row from the first sheet was saved as well.
        Dim Emps = DC.GetEmployees(PR.ID)
        Assert.Equal("Smith", Assert.Single(Emps).Sur)
    End Sub

    <Fact>
    Public Sub APaymentImportMakesThePaymentForTheMatchedEmployee()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Payments"}
        DC.SavePayroll(PR)
        ' The sheet row carries this employee's NINO, name, tax code and frequency.
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PR.ID)
        Dim Menu As New RTIPayroll.PayDataMenu With {.AutoSelectPayrollID = PR.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "PAY"}}
        Menu.Show()
        ' One payment for the employee, its statutory pay columns left blank.
        Menu.Refs.OpenDoc(Sheet(Path.Combine(Path.GetTempPath(), "payments-" & Guid.NewGuid.ToString("N") & ".xls"),
                                {"NINO", "Name", "Tax Code", "Frequency", "Payment Date", "Basic Pay"},
                                {"AB123456C", "Ann Smith", "1257L", "M1", SolveTo.GlobalProcs.GetTaxYrStartDate(Today).AddDays(24), "2000"}))
        ' The payment date is 24 days after the tax year start. Basic Pay is the only pay column,
        ' so the expected gross is 2000.
        ImportPayments(Menu)
        Menu.Close()
        ' GetEmployments is filtered by payroll and employee. Single requires that exactly one
        ' payment was made, and its string GrossPay is converted with CDec.
        Dim Pays = DC.GetEmployments(PR.ID, Emp.ID)
        Assert.Equal(2000D, CDec(Assert.Single(Pays).GrossPay))
    End Sub

    ' Rows naming their own payroll by PAYE ref, the first payroll chosen: the second row's payment
    ' takes its own payroll's small employer recovery rate.
    <Fact>
    Public Sub APaymentImportByPAYERefTakesEachRowsOwnPayroll()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        ' Both payrolls share office number 123, so their PAYE refs, 123/AB1 and 123/AB2, differ
        ' only in the office ref.
        Dim PR1 As New SolveTo.Payroll With {.payrollName = "Ref One", .HMRCOfficeNo = "123", .HMRCOfficeRef = "AB1"}
        ' Only PR2 has SmallEmpStatRecRate, so the stored rate shows which payroll a payment took.
        Dim PR2 As New SolveTo.Payroll With {.payrollName = "Ref Two", .HMRCOfficeNo = "123", .HMRCOfficeRef = "AB2", .SmallEmpStatRecRate = "True"}
        DC.SavePayroll(PR1) : DC.SavePayroll(PR2)
        Dim Emp2 As SolveTo.Employee = Nothing
        ' One employee per payroll, with the office ref as surname. The NINO ends with the office
        ' ref's last character, so AB1 gives AB123451C and AB2 gives AB123452C, matching the sheet
        ' rows. Emp2 keeps the last one built, which is PR2's employee.
        For Each P In {PR1, PR2}
            Emp2 = New SolveTo.Employee With {.Fore1 = "Ann", .Sur = P.HMRCOfficeRef, .NINO = "AB12345" & P.HMRCOfficeRef.Last & "C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
            DC.SaveEmployee(Emp2, P.ID)
        Next
        Dim Menu As New RTIPayroll.PayDataMenu With {.AutoSelectPayrollID = PR1.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "PAY"}}
        ' This is a shared application setting. It is reset in Finally so that an exception here
        ' cannot leave it True for later tests.
        RTIPayroll.Properties.UsePAYERefFromSS = True
        Try
            Menu.Show()
            Dim Paid As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today).AddDays(24)
            Menu.Refs.OpenDoc(Sheet(Path.Combine(Path.GetTempPath(), "payments-" & Guid.NewGuid.ToString("N") & ".xls"),
                                    {"PAYE Ref", "NINO", "Name", "Tax Code", "Frequency", "Payment Date", "Basic Pay"},
                                    {"123/AB1", "AB123451C", "Ann AB1", "1257L", "M1", Paid, "2000"},
                                    {"123/AB2", "AB123452C", "Ann AB2", "1257L", "M1", Paid, "2000"}))
            ' Choose selects the first entry of the import screen's payroll list before ProcBtn is
            ' clicked. The second row is still expected to land in PR2.
            ImportPayments(Menu, Sub(F) F.lvPayrolls.Items(0).Selected = True)
        Finally
            RTIPayroll.Properties.UsePAYERefFromSS = False
            Menu.Close()
        End Try
        ' The single payment of PR2's employee must carry the string True, which only PR2 had set.
        Assert.Equal("True", Assert.Single(DC.GetEmployments(PR2.ID, Emp2.ID)).SmallEmpStatRecRate)
    End Sub

    ' After a submitted payment of the year with 100.00 SAP, an imported payment records 100.00 as its
    ' SAP to date and nothing as its SPP to date.
    <Fact>
    Public Sub AnImportedPaymentKeepsTheSAPToDateApartFromTheSPP()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "SAP To Date"}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PR.ID)
        ' The earlier payment is dated 24 days into the tax year, is a month 1 payment, is marked
        ' FPSSubmitted, and holds 100 in SAPYTD and no SPP figure.
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        DC.SaveEmployment(New SolveTo.Employment With {.PmtDate = Format(YearStart.AddDays(24), "yyyy-MM-dd"), .PayFreq = "M1", .MonthNo = "1", .TaxCode = "1257L",
            .GrossPay = "2000", .TaxablePay = "2000", .SAPYTD = "100", .FPSSubmitted = True}, PR.ID, Emp.ID)
        Dim Menu As New RTIPayroll.PayDataMenu With {.AutoSelectPayrollID = PR.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "PAY"}}
        Menu.Show()
        Menu.Refs.OpenDoc(Sheet(Path.Combine(Path.GetTempPath(), "payments-" & Guid.NewGuid.ToString("N") & ".xls"),
                                {"NINO", "Name", "Tax Code", "Frequency", "Payment Date", "Basic Pay"},
                                {"AB123456C", "Ann Smith", "1257L", "M1", YearStart.AddMonths(1).AddDays(24), "2000"}))
        ' The imported row is dated one month after that payment, inside the same tax year.
        ImportPayments(Menu)
        Menu.Close()
        ' The payment the import made is the only one not FPS-submitted. Single throws if there
        ' are none or several.
        Dim Made As SolveTo.Employment = DC.GetEmployments(PR.ID, Emp.ID).Single(Function(P) Not P.FPSSubmitted)
        ' CDecS turns the stored strings into decimals. The earlier SAPYTD of 100 must show up as
        ' FTD_SAPYTD, and FTD_OSPPYTD must read 0.
        Assert.Equal({100D, 0D}, {SolveTo.GlobalProcs.CDecS(Made.FTD_SAPYTD), SolveTo.GlobalProcs.CDecS(Made.FTD_OSPPYTD)})
    End Sub

    ' A payment imported with a fixed employee pension of 100.00 on the net pay arrangement, for an
    ' employee with no pension settings of their own: the 100.00 is paid out of pay before tax, not
    ' recorded as a contribution not paid.
    <Fact>
    Public Sub AnImportedNetPayPensionIsPaidBeforeTax()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Net Pay Pension"}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
        DC.SaveEmployee(Emp, PR.ID)
        Dim Menu As New RTIPayroll.PayDataMenu With {.AutoSelectPayrollID = PR.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "PAY"}}
        Menu.Show()
        ' The pension columns give calc basis FI, amount 100 and tax relief basis NETPAY. The
        ' employee saved above sets none of these.
        Menu.Refs.OpenDoc(Sheet(Path.Combine(Path.GetTempPath(), "payments-" & Guid.NewGuid.ToString("N") & ".xls"),
                                {"NINO", "Name", "Tax Code", "Frequency", "Payment Date", "Basic Pay", "EME Pension Calc Basis", "EME Pension Amount", "EME Pension Tax Relief Basis"},
                                {"AB123456C", "Ann Smith", "1257L", "M1", SolveTo.GlobalProcs.GetTaxYrStartDate(Today).AddDays(24), "2000", "FI", "100", "NETPAY"}))
        ImportPayments(Menu)
        Menu.Close()
        ' Exactly one payment. Its paid contribution must be 100 and its not-paid contribution 0.
        Dim Made As SolveTo.Employment = Assert.Single(DC.GetEmployments(PR.ID, Emp.ID))
        Assert.Equal({100D, 0D}, {SolveTo.GlobalProcs.CDecS(Made.EmpeeContribnsPaid), SolveTo.GlobalProcs.CDecS(Made.EmpeeContribnsNotPaid)})
    End Sub

    ' Rows naming their own payroll by PAYE ref, the first payroll chosen: a payment entered from the
    ' pay run screen for the second row's employee takes the second payroll's small employer
    ' recovery rate.
    <Fact>
    Public Sub APaymentEnteredInAPayRunByPAYERefTakesTheRowsOwnPayroll()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        ' YearEnd is the day before the next tax year starts, written as yyyy-MM-dd; a start on 6
        ' April gives 5 April of the following year.
        Dim YearEnd As String = Format(YearStart.AddYears(1).AddDays(-1), "yyyy-MM-dd")
        Dim PR1 As New SolveTo.Payroll With {.payrollName = "Entry One", .HMRCOfficeNo = "321", .HMRCOfficeRef = "CD1", .CurrTaxYrEndDate = YearEnd}
        ' Only PR2 carries the small employer rate, as in the import-only test.
        Dim PR2 As New SolveTo.Payroll With {.payrollName = "Entry Two", .HMRCOfficeNo = "321", .HMRCOfficeRef = "CD2", .CurrTaxYrEndDate = YearEnd, .SmallEmpStatRecRate = "True"}
        DC.SavePayroll(PR1) : DC.SavePayroll(PR2)
        Dim Emp2 As SolveTo.Employee = Nothing
        For Each P In {PR1, PR2}
            ' The NINOs come out as AB123461C for CD1 and AB123462C for CD2, matching the sheet.
            ' Emp2 ends as PR2's employee.
            Emp2 = New SolveTo.Employee With {.Fore1 = "Ann", .Sur = P.HMRCOfficeRef, .NINO = "AB12346" & P.HMRCOfficeRef.Last & "C", .TaxCode = "1257L", .PayFreq = "M1",
                                              .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
            DC.SaveEmployee(Emp2, P.ID)
        Next
        Dim Menu As New RTIPayroll.PayDataMenu With {.AutoSelectPayrollID = PR1.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "PAY"}}
        ' The same shared setting, turned off again in Finally.
        RTIPayroll.Properties.UsePAYERefFromSS = True
        Try
            Menu.Show()
            Menu.Refs.OpenDoc(Sheet(Path.Combine(Path.GetTempPath(), "payments-" & Guid.NewGuid.ToString("N") & ".xls"),
                                    {"PAYE Ref", "NINO", "Name", "Tax Code", "Frequency", "Payment Date", "Basic Pay"},
                                    {"321/CD1", "AB123461C", "Ann CD1", "1257L", "M1", YearStart.AddDays(24), "2000"},
                                    {"321/CD2", "AB123462C", "Ann CD2", "1257L", "M1", YearStart.AddDays(24), "2000"}))
            ' The import screen takes the first payroll; the pay run screen enters a payment for the
            ' second row's employee (today, 2,000.00), shows it and is closed.
            Dim Clicked As New List(Of Form)
            ' The sheet rows name both payrolls by PAYE ref. Import goes through the import
            ' screen, then on to the pay run screen.
            Driving(Sub()
                        Menu.EmpValidateBtn.PerformClick()
                        Menu.EmpImportBtn.PerformClick()
                    End Sub,
                    Sub(F As Form)
                        ' Only the last-opened modal form is answered. Any other form passed in is
                        ' ignored, and Clicked does not record it.
                        If F IsNot Application.OpenForms.Cast(Of Form).Last(Function(X) X.Modal) Then Return
                        ' A form answered once before, or the payment details screen, is closed.
                        If Clicked.Contains(F) OrElse TypeOf F Is RTIPayroll.PayDetails Then
                            F.Close()
                        ElseIf TypeOf F Is RTIPayroll.ImportPayData Then
                            Dim I As RTIPayroll.ImportPayData = F
                            ' The first listed payroll is chosen, then the process click is
                            ' queued.
                            I.lvPayrolls.Items(0).Selected = True
                            I.BeginInvoke(New Action(AddressOf I.ProcBtn.PerformClick))
                        ElseIf TypeOf F Is TalviVio.RunPayroll1 Then
                            ' lvEmp is searched for through nested controls. Its rows hold
                            ' employee IDs in Tag as strings, and Single requires exactly one row
                            ' for Emp2.
                            Dim Rows As ListView = F.Controls.Find("lvEmp", True)(0)
                            Rows.Items.Cast(Of ListViewItem).Single(Function(R) CStr(R.Tag) = CStr(Emp2.ID)).Selected = True
                            ' EPPBtn is clicked from the queue after this handler returns, so it
                            ' runs with Emp2's row selected.
                            F.BeginInvoke(New Action(AddressOf CType(F.Controls.Find("EPPBtn", True)(0), Button).PerformClick))
                        ElseIf TypeOf F Is RTIPayroll.WizPayDets1 Then
                            Dim W As RTIPayroll.WizPayDets1 = F
                            ' The payment is dated today, formatted dd/MM/yyyy, with basic and
                            ' gross pay of 2000.00, before Continue is queued.
                            W.paymentDate.Text = Format(Today, "dd/MM/yyyy")
                            W.BasicPay.Text = "2000.00"
                            W.GrossPay.Text = "2000.00"
                            W.BeginInvoke(New Action(AddressOf W.ContinueBtn.PerformClick))
                        Else
                            ' Any other modal form is closed on sight.
                            F.Close()
                        End If
                        ' Each answered form is recorded, so a second appearance of the same
                        ' instance is closed.
                        Clicked.Add(F)
                    End Sub)
        Finally
            RTIPayroll.Properties.UsePAYERefFromSS = False
            Menu.Close()
        End Try
        ' SToB reads the stored string as a Boolean. It is True only if the payment entered for
        ' Emp2 took PR2's rate.
        Assert.True(SolveTo.GlobalProcs.SToB(Assert.Single(DC.GetEmployments(PR2.ID, Emp2.ID)).SmallEmpStatRecRate))
    End Sub

    ' A blank row between the headings and a payment with a faulty NI number: the validation reports
    ' the payment's own row, 3.
    <Fact>
    Public Sub APaymentImportReportsTheFaultyRowPastABlankOne()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Blank Row"}
        DC.SavePayroll(PR)
        Dim Menu As New RTIPayroll.PayDataMenu With {.AutoSelectPayrollID = PR.ID, .Refs = New RTIPayroll.RefsCol With {.Typ = "PAY"}}
        Menu.Show()
        ' Headings are row 1 and the empty array is row 2, so the payment with NINO AB12 is row 3.
        Menu.Refs.OpenDoc(Sheet(Path.Combine(Path.GetTempPath(), "payments-" & Guid.NewGuid.ToString("N") & ".xls"),
                                {"NINO", "Name", "Tax Code", "Frequency", "Payment Date", "Basic Pay"}, {},
                                {"AB12", "Ann Smith", "1257L", "M1", SolveTo.GlobalProcs.GetTaxYrStartDate(Today).AddDays(24), "2000"}))
        Dim Faults As New List(Of String)
        ' Only Validate runs, and every form is closed after any fault list is copied.
        Driving(Sub() Menu.EmpValidateBtn.PerformClick(),
                Sub(F As Form)
                    If TypeOf F Is RTIPayroll.frmExc Then
                        For Each I As ListViewItem In CType(F, RTIPayroll.frmExc).lvExcs.Items
                            Faults.Add(I.Text & ": " & I.SubItems(1).Text)
                        Next
                    End If
                    F.Close()
                End Sub)
        Menu.Close()
        ' Exactly one fault, naming row 3 and the NI Number field.
        Assert.Equal({"3: Invalid [NI Number] field."}, Faults)
    End Sub

    ''' <summary>
    ''' A payroll file with the sender's ID and password, imported through the Import of PRMenu's payroll
    ''' screen: Setup > Payrolls opens the payroll showing them as typed, and its FPS reaches the gateway
    ''' stand-in with that sender.
    ''' </summary>
    <Fact>
    Public Sub AnImportedPayrollKeepsItsSenderForThePayrollScreenAndTheFPS()
        Assert.True(Start())
        ' A unique temp CSV path, so runs do not pick up each other's files.
        Dim Csv As String = Path.Combine(Path.GetTempPath(), "payrolls-" & Guid.NewGuid.ToString("N") & ".csv")
        ' The heading names the columns, and the single data row gives a tax year end one day
        ' before the next tax year start. IMPSENDER and imppw are checked later, both on screen
        ' and in the FPS.
        File.WriteAllLines(Csv, {"payrollName,CurrTaxYrEndDate,HMRCOfficeNo,HMRCOfficeRef,TaxRef,SenderID,SenderPassword",
            "Imported," & Format(SolveTo.GlobalProcs.GetTaxYrStartDate(Today).AddYears(1).AddDays(-1), "yyyy-MM-dd") & ",123,AB456,123PA00045678,IMPSENDER,imppw"})
        ' The default PRMenu instance from My.Forms, the same one SubmissionTests works through.
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        M.Show()
        ' Add New, the payroll screen's Import, the import screen's Import with the file read; the topmost
        ' form is answered, each closed once clicked.
        Dim Clicked As New List(Of Form)
        Driving(Sub() M.AddPRBtn.PerformClick(),
                Sub(F As Form)
                    ' Only the last-opened modal form is answered, as in the pay run test.
                    If F IsNot Application.OpenForms.Cast(Of Form).Last(Function(X) X.Modal) Then Return
                    ' The CSV is loaded into the payroll import screen on its first appearance
                    ' only.
                    If TypeOf F Is HSDPayrollImport.PRDataMenu AndAlso Not Clicked.Contains(F) Then CType(F, HSDPayrollImport.PRDataMenu).LoadFile(Csv)
                    ' On first appearance, the import screen and the Payrolls screen each get an
                    ' Import click through PostClick. A repeat appearance, or any other form, is
                    ' closed.
                    If Clicked.Contains(F) OrElse Not (TypeOf F Is HSDPayrollImport.PRDataMenu OrElse TypeOf F Is HSDPayrollUser.Payrolls) Then F.Close() Else PostClick(F, "Import")
                    Clicked.Add(F)
                End Sub)
        ' The imported payroll is picked by its exact name in the menu's list.
        M.lstPayroll.SelectedIndex = M.lstPayroll.FindStringExact("Imported")
        ' EditPayroll gets the employer details menu click and the pair "Do not submit to
        ' HMRC"/"False", and returns the Payrolls screen that is read next.
        Dim Screen As HSDPayrollUser.Payrolls = SubmissionTests.EditPayroll(Sub(X) X.ViewEditEmloyerDetailsToolStripMenuItem.PerformClick(), "Do not submit to HMRC", "False")
        ' Single requires exactly one TableLayoutPanel, and its TextBoxes must include both sender
        ' values.
        Dim Boxes = Screen.Controls.OfType(Of TableLayoutPanel).Single.Controls.OfType(Of TextBox)
        Assert.Contains(Boxes, Function(T) T.Text = "IMPSENDER")
        Assert.Contains(Boxes, Function(T) T.Text = "imppw")

        Dim Kept As String = Path.Combine(Path.GetTempPath(), "imported-" & Guid.NewGuid.ToString("N"))
        ' The FPS is submitted for the payroll ID the screen last held, and Submitted must be
        ' True.
        Assert.True(SubmissionTests.Submit(Function(X) X.FPSBtn, Screen.Last_prID, Kept).Submitted)
        ' Exactly one file is kept. SenderID is matched by local name, so its namespace does not
        ' matter.
        Dim Sent As Xml.Linq.XElement = Xml.Linq.XElement.Load(Assert.Single(Directory.GetFiles(Kept)))
        Assert.Equal("IMPSENDER", Sent.Descendants.Single(Function(X) X.Name.LocalName = "SenderID").Value)
        ' Reached only when every assertion has passed, so a failing run leaves the folder in
        ' place.
        Directory.Delete(Kept, True)
    End Sub

    ''' <summary>
    ''' Validates and imports the sheet open in Menu: the import screen (after Choose, if given) processes
    ''' it, and the pay run screen ticks all its rows, creates their payments and closes.
    ''' </summary>
    Private Sub ImportPayments(Menu As RTIPayroll.PayDataMenu, Optional Choose As Action(Of RTIPayroll.ImportPayData) = Nothing)
        ' Clicked makes each import or pay run screen instance get its queued clicks once. A
        ' repeat appearance gets nothing, not even Close.
        Dim Clicked As New List(Of Form)
        Driving(Sub()
                    Menu.EmpValidateBtn.PerformClick()
                    Menu.EmpImportBtn.PerformClick()
                End Sub,
                Sub(F As Form)
                    If Clicked.Contains(F) Then Return
                    If TypeOf F Is RTIPayroll.ImportPayData Then
                        Clicked.Add(F)
                        ' Choose runs inside the queued callback, right before ProcBtn, so its
                        ' selection is in place when processing starts.
                        F.BeginInvoke(Sub()
                                          If Choose IsNot Nothing Then Choose(CType(F, RTIPayroll.ImportPayData))
                                          CType(F, RTIPayroll.ImportPayData).ProcBtn.PerformClick()
                                      End Sub)
                    ElseIf TypeOf F Is TalviVio.RunPayroll1 Then
                        Clicked.Add(F)
                        F.BeginInvoke(Sub()
                                          ' Controls are found by name through nested children.
                                          ' All rows are ticked, then payments are created, then
                                          ' the screen closes itself.
                                          CType(F.Controls.Find("CheckAllBtn", True)(0), Button).PerformClick()
                                          CType(F.Controls.Find("CPaytBtn", True)(0), Button).PerformClick()
                                          F.Close()
                                      End Sub)
                    Else
                        ' Messages and any other forms are closed.
                        F.Close()
                    End If
                End Sub)
    End Sub
End Class
