Public Class ScheduleTests
    ''' <summary>
    ''' An SPP whose first week a payment pays: a week edited on the SPP screen (saved straight away)
    ''' and the screen closed (saved again) keep the schedule's rows, so the record stays linked to
    ''' the payment and its delete is refused.
    ''' </summary>
    <Fact>
    Public Sub AnSPPScheduleSavedTwiceKeepsItsRowsAndItsPaymentLink()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "SPP"}
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Tom", .Sur = "Jones", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1", .StartDate = "2020-01-06"}
        Dim ID As Integer = SavedSPP(DC, PR, Emp, False)
        Dim IDs As Integer() = DC.GetOSPPRec(PR.ID, Emp.ID, ID).Schedule.Select(Function(W) W.ID).ToArray
        DC.SaveEmployment(New SolveTo.Employment With {.PmtDate = "2026-06-30", .PayFreq = "M1", .MonthNo = "3", .OSPPID = {CStr(IDs(0))}}, PR.ID, Emp.ID)

        Dim SPP As New RTIPayroll.SPPCalc
        SPP.LoadData(PR.ID, Emp.ID, ID)
        SPP.Show()
        SPP.SchBtn.PerformClick()
        SPP.lvSchedule.Items(1).Selected = True
        Driving(Sub() SPP.EditSBtn.PerformClick(),
                Sub(F As Form)
                    Dim W As RTIPayroll.StatSchedRec = F
                    W.EntAmount.Text = "150.00"
                    F.BeginInvoke(New Action(AddressOf W.OKBtn.PerformClick))
                End Sub)
        SPP.Close()
        Assert.Equal(IDs, DC.GetOSPPRec(PR.ID, Emp.ID, ID).Schedule.Select(Function(W) W.ID))
        Using T As Timer = CloseDialogs()
            Assert.False(DC.DeleteStatRec("OSPP", PR.ID, Emp.ID, ID))
        End Using
    End Sub

    ''' <summary>
    ''' A saved SPP whose first week is ticked paid, opened again and calculated before its schedule
    ''' is shown: the recalculation is refused and the paid week stays.
    ''' </summary>
    <Fact>
    Public Sub ASavedSPPWithAPaidWeekIsNotRecalculated()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "SPP paid"}
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Sam", .Sur = "Hill", .NINO = "AB123457C", .TaxCode = "1257L", .PayFreq = "M1", .StartDate = "2020-01-06"}
        Dim ID As Integer = SavedSPP(DC, PR, Emp, True)

        Dim SPP As New RTIPayroll.SPPCalc
        SPP.LoadData(PR.ID, Emp.ID, ID)
        SPP.Show()
        Using T As Timer = CloseDialogs()
            SPP.CalcOSPPBtn.PerformClick()
        End Using
        SPP.Close()
        Assert.True(DC.GetOSPPRec(PR.ID, Emp.ID, ID).Schedule(0).IsPaid)
    End Sub

    ''' <summary>
    ''' Saves the payroll and employee, then an SPP from 16/06/2026 calculated on the SPP screen, its
    ''' first week ticked paid when Paid is set; gives the SPP record's ID.
    ''' </summary>
    Private Function SavedSPP(DC As AlveNia.DataConnection, PR As SolveTo.Payroll, Emp As SolveTo.Employee, Paid As Boolean) As Integer
        DC.SavePayroll(PR)
        DC.SaveEmployee(Emp, PR.ID)
        Dim SPP As New RTIPayroll.SPPCalc
        SPP.LoadData(PR.ID, Emp.ID)
        SPP.ExpDOB.Text = "16/06/2026"
        SPP.BabyBornDate.Text = "16/06/2026"
        SPP.OSPP_StartDate.Text = "16/06/2026"
        SPP.AWE.Text = "600.00"
        SPP.OSPPEntCondMet.Yes = True
        SPP.optLTETH.Checked = True
        SPP.opt2Wk.Checked = True
        SPP.Show()
        SPP.CalcOSPPBtn.PerformClick()
        If Paid Then SPP.ObjData.Schedule(0).IsPaid = True
        SPP.Close()
        Return SPP.ObjData.OSPPID
    End Function
End Class
