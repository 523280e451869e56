''' <summary>
''' SMP and ASPP worked by hand from the rates that ship in TaxRates.xml (2025-26: standard rate
''' 187.18; 2026-27: 194.32; 90% of AWE; SMP 39 weeks, the first 6 earnings related).
''' </summary>
Public Class StatPayTests

    ''' <summary>
    ''' Fills in what every statutory pay form needs before it can calculate: the AWE, conditions
    ''' met, and the LTETH option. The form is shown before the click because PerformClick only
    ''' raises Click on a control that can be selected, and a hidden form's button cannot. It
    ''' returns F so callers can read ObjData from it.
    ''' </summary>
    Private Shared Function Calculate(Of T As RTIPayroll.StatCalcForm)(ByVal F As T, ByVal AWE As String) As T
        F.AWE.Text = AWE
        F.EntCondMet.Yes = True
        F.optLTETH.Checked = True
        F.Show()
        F.CalcBtn.PerformClick()
        Return F
    End Function

    <Fact>
    Public Sub SMPPaysSixWeeksAt90PercentOfAWEThenTheStandardRate()
        Assert.True(Start())
        Using F As New RTIPayroll.SMPCalc
            ' The due date 16/06/2026 is a Tuesday, so its week starts on Sunday 14/06/2026.
            ' 01/03/2026 is fifteen weeks (105 days) before that, and 29/03/2026 is eleven weeks
            ' (77 days) before it.
            F.ExpectedDOB.Text = "16/06/2026"
            F.IntSMPStartDate.Text = "07/06/2026"
            Assert.Equal("01/03/2026", F.QW_SUN.Text)
            Assert.Equal("29/03/2026", F.MIN_SMP_START.Text)
            ' 90% of 500.00 is 450.00 a week for six weeks, which makes 2,700.00. The other 33
            ' weeks are at 194.32, which makes 6,412.56. The total is 9,112.56, as asserted below.
            Calculate(F, "500.00")
            Dim S() As SolveTo.SchedRec = F.ObjData.Schedule
            Assert.Equal(39, S.Length)
            Assert.Equal(#6/7/2026#, S(0).StartDate)
            Assert.All(S.Take(6), Sub(W) Assert.Equal(450D, W.Amount))
            Assert.All(S.Skip(6), Sub(W) Assert.Equal(194.32D, W.Amount))
            ' The seventh week starts 42 days after 07/06/2026.
            Assert.Equal(#7/19/2026#, S(6).StartDate)
            Assert.Equal(9112.56D, S.Sum(Function(W) W.Amount))
            ' A positive SMPID shows the calculation saved a record as well as building the
            ' schedule.
            Assert.True(F.ObjData.SMPID > 0)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SMPStartsTheDayAfterAnEarlyBirth()
        Assert.True(Start())
        Using F As New RTIPayroll.SMPCalc
            F.ExpectedDOB.Text = "16/06/2026"
            F.IntSMPStartDate.Text = "07/06/2026"
            ' The birth on 01/06/2026 comes before the intended start of 07/06/2026, so the
            ' expected start moves to the next day.
            F.BabyBornDate.Text = "01/06/2026"
            Assert.Equal("02/06/2026", F.MPPStartDate.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SMPBelowTheLowerEarningsLimitIsRefused()
        Assert.True(Start())
        ' CloseDialogs answers the refusal message that the calculation raises, so the click
        ' returns.
        Using T As Timer = CloseDialogs(), F As New RTIPayroll.SMPCalc
            F.ExpectedDOB.Text = "16/06/2026"
            F.IntSMPStartDate.Text = "07/06/2026"
            Calculate(F, "100.00")
            ' A refused calculation leaves no schedule and turns the conditions answer to No.
            Assert.Null(F.ObjData.Schedule)
            Assert.True(F.EntCondMet.No)
            F.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A monthly-paid employee's AWE over 25/01/2026 to 05/03/2026: one month and nine days, which
    ''' counts as one month, so 2,000.00 gives 2,000.00 x 12 / 52.
    ''' </summary>
    <Fact>
    Public Sub AWEOfAMonthlyPaidEmployeeCountsAShortPartMonthAsNone()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "AWE"}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Lee", .NINO = "AB123458C", .TaxCode = "1257L", .PayFreq = "M1", .StartDate = "2026-01-25"}
        DC.SaveEmployee(Emp, PR.ID)
        ' NoDP is 5, so 2,000.00 x 12 / 52 = 461.538461… shows as 461.53846.
        Using F As New RTIPayroll.AWECalc With {.NoDP = 5, .PayrollID = PR.ID, .EmployeeID = Emp.ID, .CSTextBox = New TextBox}
            F.Show()
            F.FromDate.Text = "25/01/2026"
            F.ToDate.Text = "05/03/2026"
            F.GrossEarningsForNI.Text = "2,000.00"
            F.CalcAWEBtn.PerformClick()
            Assert.Equal("461.53846", F.AWE.Text)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ASPPPaysTheLowerOf90PercentOfAWEAndTheStandardRateForEachWholeWeek()
        Assert.True(Start())
        ' AWE 200.00 gives 90% = 180.00, which is below 194.32, so 180.00 is paid. AWE 600.00
        ' gives 540.00, so the standard rate is paid instead.
        For Each C In {New With {.AWE = "200.00", .Rate = 180D}, New With {.AWE = "600.00", .Rate = 194.32D}}
            Using F As New RTIPayroll.ASPPCalc
                F.optBirth.Checked = True
                F.BabyDueDate.Text = "20/05/2026"
                F.BabyBornDate.Text = "18/05/2026"
                ' 07/02/2026 is the Saturday fifteen weeks before Saturday 23/05/2026, the end of
                ' the due week. 05/10/2026 is 140 days after the birth.
                Assert.Equal("07/02/2026", F.QW_SAT.Text)
                Assert.Equal("05/10/2026", F.PeriodCanRunFromDt.Text)
                F.SC7_SMPorMAPeriodFromDt.Text = "19/05/2026"
                F.SC7_SMPorMAPeriodToDt.Text = "15/02/2027"
                F.SC7_MotherReturnedToWorkDt.Text = "31/10/2026"
                F.SelectedPeriodStartDate.Text = "01/11/2026"
                ' 01/11/2026 to 14/12/2026 is 44 days: six whole weeks ending 12/12/2026, and the
                ' two days left over are not paid.
                F.SelectedPeriodEndDate.Text = "14/12/2026"
                Calculate(F, C.AWE)
                Dim S() As SolveTo.SchedRec = F.ObjData.Schedule
                Assert.Equal(6, S.Length)
                Assert.Equal(#12/12/2026#, S(5).EndDate)
                Assert.All(S, Sub(W) Assert.Equal(C.Rate, W.Amount))
                F.Close()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' ShPP for a baby born 10/01/2025 can run to 09/01/2026, so three weeks from 25/12/2025 end
    ''' there: the third week is two days, 2/7 of the standard rate 187.18.
    ''' </summary>
    <Fact>
    Public Sub ShPPCutShortByTheDateItCanRunToPaysItsLastDays()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "ShPP"}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Kim", .Sur = "Ray", .NINO = "AB123459C", .TaxCode = "1257L", .PayFreq = "M1", .StartDate = "2020-01-06"}
        DC.SaveEmployee(Emp, PR.ID)
        ' CloseDialogs closes any modal form the calculation opens, so CalcShPPBtn's click
        ' returns.
        Using T As Timer = CloseDialogs(), F As New RTIPayroll.ShPPCalc
            F.LoadData(PR.ID, Emp.ID)
            F.optCalcShPPForBirth.Checked = True
            F.BabyDueDate.Text = "10/01/2025"
            F.BabyBornDate.Text = "10/01/2025"
            F.SelectedPeriodStartDate.Text = "25/12/2025"
            F.NoConsWeek.Text = "3"
            ' Three weeks from 25/12/2025 would run to 14/01/2026, but the form cuts the end date
            ' back to 09/01/2026.
            Assert.Equal("09/01/2026", F.SelectedPeriodEndDate.Text)
            F.AWE.Text = "600.00"
            F.ShPPEntCondMet.Yes = True
            F.optLTETH.Checked = True
            F.Show()
            F.CalcShPPBtn.PerformClick()
            Dim S() As SolveTo.SchedRec = F.ObjData.Schedule
            Assert.Equal(3, S.Length)
            Assert.Equal(#1/9/2026#, S(2).EndDate)
            ' The third week runs 08/01/2026 to 09/01/2026: 187.18 x 2 / 7 = 53.48.
            Assert.Equal(53.48D, S(2).Amount)
            F.Close()
        End Using
    End Sub

    ''' <summary>
    ''' An employee who started on 01/06/2024 has worked 26 weeks by the qualifying week of a baby
    ''' due 10/06/2025 but not by that of one due 10/01/2025: moving the due date to the earlier one
    ''' answers the conditions No and disables Calculate.
    ''' </summary>
    <Fact>
    Public Sub ShPPDueDateMovedBeforeTwentySixWeeksOfEmploymentIsNotEntitled()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "ShPP Due"}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Lee", .Sur = "Fox", .NINO = "AB123460C", .TaxCode = "1257L", .PayFreq = "M1", .StartDate = "2024-06-01"}
        DC.SaveEmployee(Emp, PR.ID)
        ' The form is never shown. Setting the due date alone re-evaluates entitlement and the
        ' button's state.
        Using F As New RTIPayroll.ShPPCalc
            F.LoadData(PR.ID, Emp.ID)
            F.optCalcShPPForBirth.Checked = True
            F.BabyDueDate.Text = "10/06/2025"
            F.ShPPEntCondMet.Yes = True
            Assert.True(F.CalcShPPBtn.Enabled)
            F.BabyDueDate.Text = "10/01/2025"
            Assert.True(F.ShPPEntCondMet.No)
            Assert.False(F.CalcShPPBtn.Enabled)
        End Using
    End Sub
End Class
