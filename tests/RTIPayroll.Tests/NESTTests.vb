Public Class NESTTests
    ''' <summary>
    ''' NEST schedule approval (Auto Enrolment > NEST Schedules): a schedule awaiting approval is
    ''' sent to the NEST service (its stand-in, on this machine), whose answer marks it approved.
    ''' </summary>
    <Fact>
    Public Sub AnApprovedScheduleIsSentAndMarkedApproved()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "NEST"}
        DC.SavePayroll(PR)
        Dim AE As SolveTo.AutoEnrolement = DC.GetAutoEnrolement(PR.ID)
        AE.ProviderType = "NEST"
        AE.NestEmpref = "EMP12345"
        DC.SaveAutoEnrolement(AE)
        DC.OpenNestDBCon()
        DC.SaveContSchedule(PR.ID, "EMP12345", "SCH0001", 125.5D, "AWAITING_APPROVAL", "2026-11-30", "2026-11-01", "2026-12-22", "Main", "Monthly")
        DC.CloseNestDBCon()

        Dim URL As String = ""
        Dim Server As Process = StandIn("NESTServer", "http://127.0.0.1:{0}/", """" & Path.GetTempPath() & """", URL,
                                        "NESTMAIN=nest", "NESTTEST=nest", "ApprovePayment=nest/approvepayment")
        Try
            Using Rpt As New RTIPayroll.reportNstApprove
                Rpt.Show()
                Rpt.listBtn.PerformClick()
                Assert.Equal("SCH0001", Rpt.lvRptF.Items.Cast(Of ListViewItem).Single.SubItems(2).Text)
                Rpt.lvRptF.Items(0).Checked = True
                Driving(Sub() Rpt.genBtn.PerformClick(), Sub(F As Form) F.Close())
                Rpt.optAll.Checked = True
                Rpt.listBtn.PerformClick()
                Assert.Equal("APPROVED", Rpt.lvRpt.Items.Cast(Of ListViewItem).Single.SubItems(5).Text)
            End Using
        Finally
            Server.Kill()
        End Try
    End Sub
End Class
