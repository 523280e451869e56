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

        Dim L As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        L.Start()
        Dim URL As String = "http://127.0.0.1:" & CType(L.LocalEndpoint, Net.IPEndPoint).Port & "/"
        L.Stop()
        Dim Server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
            "../../../../stubs/NESTServer/bin/Debug/NESTServer.exe")) & """ " & URL & " """ & Path.GetTempPath() & """") With {.UseShellExecute = False})
        Try
            Threading.Thread.Sleep(1500)
            Dim Settings As String = RTIPayroll.Properties.SettingsFile.Replace("\", "/")
            Dim Doc As New Xml.XmlDocument
            Doc.Load(Settings)
            For Each N As String In {"NESTMAIN", "NESTTEST"}
                Doc.SelectSingleNode("HSDRTI/Servers/" & N).InnerText = URL & "nest"
            Next
            Doc.SelectSingleNode("HSDRTI/Servers/ApprovePayment").InnerText = URL & "nest/approvepayment"
            Doc.Save(Settings)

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
