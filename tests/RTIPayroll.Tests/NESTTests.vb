''' <summary>
''' Drives PRMenu's Auto Enrolment screen for a NEST payroll against a NEST server process started
''' on this machine. A NEST contribution schedule awaiting approval is stored first. The handler
''' then steps the AEnrolement screen through Approve, then NEST Details, then close, using the
''' Clicks counter for that order. Listed and Status carry what the approval report showed out of
''' the handler. Finally kills the server and closes the menu before any assertion runs.
''' </summary>
Public Class NESTTests
    ''' <summary>
    ''' Tools > Auto Enrolment, for a NEST payroll: NEST Schedules sends a schedule awaiting approval
    ''' to the NEST service (its stand-in, on this machine), whose answer marks it approved; Get NEST
    ''' Details sends the set-up request and keeps the answer in the NEST folder.
    ''' </summary>
    <Fact>
    Public Sub NESTSchedulesApprovesAScheduleAndGetNESTDetailsKeepsTheAnswer()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "NEST"}
        DC.SavePayroll(PR)
        ' The payroll's auto enrolment record gets provider NEST and employer ref EMP12345, which
        ' the schedule below and the final response file both carry.
        Dim AE As SolveTo.AutoEnrolement = DC.GetAutoEnrolement(PR.ID)
        AE.ProviderType = "NEST"
        AE.NestEmpref = "EMP12345"
        DC.SaveAutoEnrolement(AE)
        ' The schedule is saved between opening and closing the NEST database connection: ref
        ' SCH0001, amount 125.5, status AWAITING_APPROVAL.
        DC.OpenNestDBCon()
        DC.SaveContSchedule(PR.ID, "EMP12345", "SCH0001", 125.5D, "AWAITING_APPROVAL", "2026-11-30", "2026-11-01", "2026-12-22", "Main", "Monthly")
        DC.CloseNestDBCon()

        Dim URL As String = ""
        ' The server is started with the temp folder and four named routes, all under nest.
        Dim Server As Process = StandIn("NESTServer", "http://127.0.0.1:{0}/", """" & Path.GetTempPath() & """", URL,
                                        "NESTMAIN=nest", "NESTTEST=nest", "ApprovePayment=nest/approvepayment", "ReqSetUpDets=nest/reqsetupdets")
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        Dim Clicks As Integer = 0, Listed As String = "", Status As String = ""
        Try
            M.Show()
            Driving(Sub() M.AutoEnrolementToolStripMenuItem.PerformClick(),
                    Sub(F As Form)
                        If TypeOf F Is RTIPayroll.AEnrolement Then
                            Dim A As RTIPayroll.AEnrolement = F
                            Clicks += 1
                            ' First appearance: the NEST payroll is picked by its list text and
                            ' Approve is queued. Second appearance: NEST Details is queued. Any
                            ' later appearance is closed.
                            If Clicks = 1 Then
                                A.cboPayroll.SelectedIndex = A.cboPayroll.Items.Cast(Of Object).ToList.FindIndex(Function(X) X.ToString = "NEST")
                                A.BeginInvoke(Sub() A.ApproveBtn.PerformClick())
                            ElseIf Clicks = 2 Then
                                A.BeginInvoke(Sub() A.NESTDetailsBtn.PerformClick())
                            Else
                                A.Close()
                            End If
                        ElseIf TypeOf F Is RTIPayroll.reportNstApprove Then
                            Dim Rpt As RTIPayroll.reportNstApprove = F
                            ' Listed is set on the first pass, so the report is handled once.
                            If Listed <> "" Then Exit Sub
                            Rpt.listBtn.PerformClick()
                            ' Exactly one schedule must be listed, and its ref is read from column
                            ' 2.
                            Listed = Rpt.lvRptF.Items.Cast(Of ListViewItem).Single.SubItems(2).Text
                            Rpt.lvRptF.Items(0).Checked = True
                            ' After Generate, the report switches to all schedules and re-lists
                            ' them, so the approved one still shows. Its status is read from
                            ' column 5.
                            Rpt.BeginInvoke(Sub()
                                                Rpt.genBtn.PerformClick()
                                                Rpt.optAll.Checked = True
                                                Rpt.listBtn.PerformClick()
                                                Status = Rpt.lvRpt.Items.Cast(Of ListViewItem).Single.SubItems(5).Text
                                                Rpt.Close()
                                            End Sub)
                        Else
                            F.Close()
                        End If
                    End Sub)
        Finally
            Server.Kill()
            M.Close()
        End Try
        Assert.Equal("SCH0001", Listed)
        Assert.Equal("APPROVED", Status)
        ' Exactly one *_resp.xml file must sit in the NEST folder, and it must contain the
        ' employer ref.
        Assert.Contains("EMP12345", File.ReadAllText(Directory.GetFiles(RTIPayroll.Properties.NESTAEFolder.Replace("\", "/"), "*_resp.xml").Single))
    End Sub
End Class
