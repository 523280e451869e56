''' <summary>
''' The employee screen as PRMenu's View / Edit opens it, on employees that the data layer saved in
''' a payroll of this tax year, and the jobs started from it.
''' </summary>
Public Class EmployeeScreenTests
    ''' <summary>
    ''' Dates in these tests are relative to the current tax year's start, so payments, start and
    ''' leaving dates fall inside the payroll's year.
    ''' </summary>
    Private ReadOnly YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
    Private DC As AlveNia.DataConnection
    ''' <summary>
    ''' Zero until the first NewEmployee call creates this test's payroll. xUnit makes a new
    ''' instance for each test, so each test has its own payroll.
    ''' </summary>
    Private PrID As Long

    ''' <summary>Saves, in this test's payroll, an employee that the employee screen accepts as it stands.</summary>
    Private Function NewEmployee(Optional Change As Action(Of SolveTo.Employee) = Nothing) As SolveTo.Employee
        ' The payroll is created once per instance, with a year end the day before the next tax
        ' year starts; for a start of 2026-04-06 the end is 2027-04-05.
        If PrID = 0 Then
            Assert.True(Start())
            DC = RTIPayroll.My.MyProject.Application.DataCon
            Dim PR As New SolveTo.Payroll With {.payrollName = "Employee screen", .CurrTaxYrEndDate = Format(YearStart.AddYears(1).AddDays(-1), "yyyy-MM-dd")}
            DC.SavePayroll(PR)
            PrID = PR.ID
        End If
        Dim E As New SolveTo.Employee With {.Fore1 = "Anne", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1", .NILetter = "A",
                                            .BirthDate = "1980-01-02", .Gender = "F"}
        ' Change runs before the save, so a starting form, leaving date or benefit flag it sets is
        ' stored with the employee.
        If Change IsNot Nothing Then Change(E)
        DC.SaveEmployee(E, PrID)
        Return E
    End Function

    ''' <summary>A payment of this tax year: 2,000.00 taxable pay, 300.00 tax.</summary>
    Private Sub Pay(Emp As SolveTo.Employee, Optional Submitted As Boolean = False)
        ' The payment is dated the tax year's first day as month 1; Submitted sets FPSSubmitted,
        ' which the delete test relies on.
        DC.SaveEmployment(New SolveTo.Employment With {.PmtDate = Format(YearStart, "yyyy-MM-dd"), .PayFreq = "M1", .MonthNo = "1", .TaxCode = "1257L",
            .GrossPay = "2000", .TaxablePay = "2000", .TaxDeductedOrRefunded = "300", .FPSSubmitted = Submitted}, PrID, Emp.ID)
    End Sub

    ''' <summary>
    ''' Opens the employee screen on Emp from PRMenu and clicks each of Buttons on it in turn, once
    ''' Answer has ended the dialogs the click before opened, then closes it (which saves it). Only
    ''' the topmost dialog is answered; after 30 seconds the dialogs are ended from the top.
    ''' </summary>
    Private Sub Edit(Emp As SolveTo.Employee, Answer As Action(Of Form), ParamArray Buttons() As Func(Of RTIPayroll.employeeDetails, Button))
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        M.Show()
        RTIPayroll.LiteFunctions.SetLstOnID(M.lstPayroll, PrID)
        RTIPayroll.LiteFunctions.SetLstOnID(M.lstEmployees, Emp.ID)
        ' Clicked counts the buttons already pressed, and Ends sets the 30-second limit after
        ' which dialogs are disposed.
        Dim Clicked As Integer = 0, Ends As Date = Now.AddSeconds(30)
        Driving(Sub() M.EditEmpBtn.PerformClick(),
                Sub(F As Form)
                    ' Only the topmost modal form is handled; a dialog under another waits until
                    ' the one above it has gone.
                    If F IsNot Application.OpenForms.Cast(Of Form).Last(Function(O) O.Modal) Then Return
                    Dim E = TryCast(F, RTIPayroll.employeeDetails)
                    If Now > Ends Then
                        F.Dispose()
                    ElseIf E Is Nothing Then
                        Answer(F)
                    ElseIf Clicked < Buttons.Length Then
                        Clicked += 1
                        ' The click is queued through BeginInvoke, so a button that opens a modal
                        ' dialog does not block inside this handler.
                        E.BeginInvoke(New Action(AddressOf Buttons(Clicked - 1)(E).PerformClick))
                    Else
                        ' With every button pressed, the screen itself is closed, which saves the
                        ' employee.
                        E.BeginInvoke(New Action(AddressOf E.Close))
                    End If
                End Sub)
        ' A dialog ended unclosed leaves PRMenu disabled under Mono; a new one serves the next test.
        M.Dispose()
    End Sub

    <Fact>
    Public Sub DeleteRemovesAnEmployeeWithNoSubmittedPayAndRefusesOneInASubmittedFPS()
        Dim Unpaid As SolveTo.Employee = NewEmployee(), Paid As SolveTo.Employee = NewEmployee()
        Pay(Paid, Submitted:=True)
        For Each E As SolveTo.Employee In {Unpaid, Paid}
            ' Each delete confirmation is answered Yes. The asserts expect the unpaid employee to
            ' be removed and the paid one to be kept.
            Edit(E, Sub(F) F.DialogResult = DialogResult.Yes, Function(S) S.DeleteBtn)
        Next
        Assert.Null(DC.GetEmployee(PrID, Unpaid.ID))
        Assert.NotNull(DC.GetEmployee(PrID, Paid.ID))
    End Sub

    <Fact>
    Public Sub StarterAndPartnerDetailsAndTheRegularGrossAreStoredOnTheEmployee()
        Dim Emp As SolveTo.Employee = NewEmployee()
        Edit(Emp, Sub(F)
                      If TypeOf F Is RTIPayroll.Starter Then
                          Dim S As RTIPayroll.Starter = F
                          S.optP45P3.Checked = True
                          ' Dates are typed as dd/MM/yyyy into the form, then compared as dates
                          ' after the save.
                          S.StartDate.Text = Format(Today, "dd/MM/yyyy")
                          S.cboStartDec.SelectedIndex = 0
                          S.DateOfLeaving.Text = Format(YearStart, "dd/MM/yyyy")
                          S.TaxCode.Text = "1257L"
                          S.TotalPay.Text = "5000.00"
                          S.TotalTax.Text = "600.00"
                      ElseIf TypeOf F Is RTIPayroll.PartnerDets Then
                          Dim P As RTIPayroll.PartnerDets = F
                          P.PDFore1.Text = "Bob"
                          P.PDSur.Text = "Jones"
                      ElseIf TypeOf F Is RTIPayroll.RegAmount Then
                          Dim R As RTIPayroll.RegAmount = F
                          R.chkRHW.Checked = True
                          R.RHW.Text = "37.5"
                          R.GPH.Text = "12.00"
                      End If
                      ' Every dialog is closed through BeginInvoke once filled, so the close runs
                      ' after this handler returns.
                      F.BeginInvoke(New Action(AddressOf F.Close))
                  End Sub, Function(S) S.VSDetBtn, Function(S) S.PDetsBtn, Function(S) S.GPCBtn)
        Dim Saved As SolveTo.Employee = DC.GetEmployee(PrID, Emp.ID)
        Assert.Equal("P45P3", Saved.StartingForm)
        Assert.Equal(Today, CDate(Saved.StartDate))
        Assert.Equal(YearStart, CDate(Saved.P45LeavingDate))
        Assert.Equal("1257L", Saved.P45TaxCode)
        Assert.Equal(5000D, CDec(Saved.P45TotalPay))
        Assert.Equal(600D, CDec(Saved.P45TotalTax))
        Assert.Equal("Bob", Saved.PrtnrFore1)
        Assert.Equal("Jones", Saved.PrtnrSur)
        Assert.True(RTIPayroll.RTI.SToB(Saved.IsRegHours))
        Assert.Equal(37.5D, CDec(Saved.RegNoHours))
        Assert.Equal(12D, CDec(Saved.RegHourRate))
        ' 37.5 regular hours at 12.00 an hour gives the 450.00 regular pay asserted here.
        Assert.Equal(450D, CDec(Saved.regPayAmount))
    End Sub

    <Fact>
    Public Sub AStarterFormChangedToNoneIsNoLongerStored()
        Dim Emp As SolveTo.Employee = NewEmployee(Sub(E) E.StartingForm = "P46")
        Edit(Emp, Sub(F)
                      ' The employee was saved with P46; choosing None is expected to store an
                      ' empty starting form.
                      If TypeOf F Is RTIPayroll.Starter Then DirectCast(F, RTIPayroll.Starter).optNone.Checked = True
                      F.BeginInvoke(New Action(AddressOf F.Close))
                  End Sub, Function(S) S.VSDetBtn)
        Assert.Equal("", DC.GetEmployee(PrID, Emp.ID).StartingForm)
    End Sub

    <Fact>
    Public Sub APayrolledCarAddedFromTheEmployeeScreenIsStoredWithItsCashEquivalentAndListed()
        Dim Emp As SolveTo.Employee = NewEmployee(Sub(E) E.BenTaxedViaPR = "yes")
        Dim Listed() As ListViewItem = Nothing
        ' The car list adds a car first; shown again once the car is saved, it is read and closed.
        Edit(Emp, Sub(F)
                      Dim L = TryCast(F, RTIPayroll.PayrollCarsList), C = TryCast(F, RTIPayroll.PayrolledCar)
                      If C IsNot Nothing Then
                          C.Make.Text = "Ford Focus"
                          C.CO2.Text = "120"
                          C.cboFuel.SelectedIndex = 0
                          C.ID.Text = "CAR1"
                          C.Price.Text = "20000.00"
                          C.AvailFrom.Text = Format(YearStart, "dd/MM/yyyy")
                          C.CashEquiv.Text = "3456.78"
                      ElseIf L IsNot Nothing AndAlso Listed Is Nothing Then
                          Listed = {}
                          L.BeginInvoke(New Action(AddressOf L.AddBtn.PerformClick))
                          ' Return skips the close below, so the list stays open behind the car
                          ' form.
                          Return
                      ElseIf L IsNot Nothing Then
                          Listed = L.lvRecs.Items.Cast(Of ListViewItem).ToArray
                      End If
                      F.BeginInvoke(New Action(AddressOf F.Close))
                  End Sub, Function(S) S.CarDetsBtn)
        Dim Car As ListViewItem = Assert.Single(Listed)
        Assert.Equal("CAR1", Car.SubItems(1).Text)
        ' The list item's Tag holds the car's record ID, used here to load the stored car.
        Dim Saved As SolveTo.PayrolledCar = DC.GetPayrolledCar(PrID, Emp.ID, CLng(Car.Tag))
        Assert.Equal("Ford Focus", Saved.Make)
        Assert.Equal(3456.78D, CDec(Saved.CashEquiv))
    End Sub

    <Fact>
    Public Sub PrintP45ForALeaverWritesAPDFWithTheLeavingDateAndPayAndTaxToDate()
        ' Left on the day of the payment; the P45 of the job before this one counts in the pay and tax to date.
        Dim Leaver As SolveTo.Employee = NewEmployee(Sub(E)
                                                         E.LeavingDate = Format(YearStart, "yyyy-MM-dd")
                                                         E.P45LeavingDate = Format(YearStart, "yyyy-MM-dd")
                                                         E.P45TotalPay = "5000.00"
                                                         E.P45TotalTax = "600.00"
                                                     End Sub)
        Pay(Leaver)
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "p45-" & Guid.NewGuid.ToString("N"))
        Edit(Leaver, Sub(F)
                         ' The print dialog is sent to a PDF in Folder; any other dialog is
                         ' closed.
                         If TypeOf F Is FensaVio.frmPrtDlg Then PrintToPDF(F, Folder) Else F.Close()
                     End Sub, Function(S) S.PrintP45Btn)
        Dim Txt As String = PDFText(Folder)
        ' The leaving date is expected in the PDF in the form dd MM yyyy, with spaces.
        Assert.Contains(Format(YearStart, "dd MM yyyy"), Txt)
        ' The earlier job's 5,000.00 pay and 600.00 tax add to this job's 2,000.00 and 300.00,
        ' giving 7,000.00 and 900.00.
        Assert.Contains("Total pay to date7,000.00", Txt)
        Assert.Contains("Total tax to date900.00", Txt)
    End Sub

    <Fact>
    Public Sub AnSSPDayPaidInAPayRunIsNotDeletedFromItsScheduleButAnUnpaidDayIs()
        Dim Emp As SolveTo.Employee = NewEmployee(), Paid As Date = YearStart.AddDays(7), Unpaid As Date = YearStart.AddDays(14)
        ' The unpaid day is saved first, so the paid day's row ID is not the record's own ID.
        Dim SSP As New SolveTo.SSPRec With {.PIWFrom = Format(Paid, "yyyy-MM-dd"), .PIWTo = Format(Unpaid, "yyyy-MM-dd"),
                                            .Schedule = {New SolveTo.SchedRec(Unpaid, 118.75D), New SolveTo.SchedRec(Paid, 118.75D)}}
        DC.SaveSSP(SSP, PrID, Emp.ID)
        ' The paid day's row ID is read back from the stored schedule. The payment below lists it
        ' in SSPID, which ties that day to a pay run.
        Dim PaidID As Integer = DC.GetSSP(PrID, Emp.ID, SSP.RecID).Schedule.Single(Function(D) D.Date = Paid).ID
        DC.SaveEmployment(New SolveTo.Employment With {.PmtDate = Format(Unpaid, "yyyy-MM-dd"), .PayFreq = "M1", .MonthNo = "1", .SSPID = {CStr(PaidID)}}, PrID, Emp.ID)
        ' Statutory ▸ SSP ▸ View ▸ Schedule: Delete on the paid day, then on the unpaid day, each answered Yes.
        Dim Deletes As New Queue(Of Date)({Paid, Unpaid}), Refused As Boolean = False, Viewed As Boolean = False
        Edit(Emp, Sub(F)
                      Dim S = TryCast(F, RTIPayroll.StatPayt), C = TryCast(F, RTIPayroll.SSPCalc)
                      ' Viewed limits opening the SSP record to the first StatPayt showing; later
                      ' showings fall through to be closed.
                      If S IsNot Nothing AndAlso Not Viewed Then
                          Viewed = True
                          S.optSSP.Checked = True
                          S.lvRecs.Items(0).Selected = True
                          S.BeginInvoke(New Action(AddressOf S.ViewBtn.PerformClick))
                      ElseIf C IsNot Nothing AndAlso Deletes.Count > 0 Then
                          C.SchBtn.PerformClick()
                          ' Days leave the queue in order: the paid day first, then the unpaid
                          ' day.
                          Dim Day As String = Format(Deletes.Dequeue, "dd/MM/yyyy")
                          C.lvSchedule.Items.Cast(Of ListViewItem).Single(Function(I) I.SubItems(1).Text = Day).Selected = True
                          C.BeginInvoke(New Action(AddressOf C.DeleteSBtn.PerformClick))
                      ElseIf S Is Nothing AndAlso C Is Nothing Then
                          ' Any other form is a prompt and is answered Yes. A title containing
                          ' "Delete SSP Schedule" sets Refused, which the assert below requires.
                          Refused = Refused Or F.Text.Contains("Delete SSP Schedule")
                          F.DialogResult = DialogResult.Yes
                      Else
                          F.BeginInvoke(New Action(AddressOf F.Close))
                      End If
                  End Sub, Function(E) E.StatBtn)
        Assert.True(Refused)
        ' Only the paid day is expected to remain in the schedule.
        Assert.Equal({Paid}, DC.GetSSP(PrID, Emp.ID, SSP.RecID).Schedule.Select(Function(D) D.Date))
    End Sub
End Class
