''' <summary>
''' Takes a P6 notice from a local notice process through frmDPS.Retrieve into an employee's tax
''' code. The test saves a payroll and an employee with code 1257L. It writes one notice for that
''' employee's NINO, carrying 1100L, into a P6 folder under a fresh temp folder, then starts
''' HMRCNotices on that folder with the settings' DPS server aimed at it. While Retrieve runs, a
''' timer ticking every 300 ms finds any open UpdTaxCode form, ticks all its rows, updates them and
''' closes it. The saved file, the new code and a P6 high water mark of 1 are then checked.
''' </summary>
Public Class NoticeTests
    ''' <summary>
    ''' Notifications: a P6 notice that HMRC's notice service (its stand-in, on this machine) holds
    ''' for an employee reaches UpdTaxCode, and updating it there changes the employee's tax code.
    ''' </summary>
    <Fact>
    Public Sub AP6NoticeUpdatesTheEmployeesTaxCode()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Notices"}
        DC.SavePayroll(PR)
        Dim Emp As New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1"}
        DC.SaveEmployee(Emp, PR.ID)

        Dim Notices As String = Path.Combine(Path.GetTempPath(), "notices-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(Notices, "P6"))
        File.WriteAllText(Path.Combine(Notices, "P6", "0001.xml"), "<CodingNoticesP6P6B><EmployerRef>123/AB456</EmployerRef><Name><Forename>Ann</Forename>" &
            "<Surname>Smith</Surname></Name><NINO>AB123456C</NINO><EffectiveDate>2026-12-01</EffectiveDate><CodingUpdate><TaxCode>1100L</TaxCode></CodingUpdate></CodingNoticesP6P6B>")
        Dim URL As String = ""
        ' StandIn takes a free loopback port, fills {0} with it, returns the address through URL
        ' and sets the settings' DPS entry to it; the folder is quoted so a path with spaces stays
        ' one argument.
        Dim Server As Process = StandIn("HMRCNotices", "http://127.0.0.1:{0}/dps/", """" & Notices & """", URL, "DPS=")
        Try
            Dim DPSs As New HSDDPS.frmDPS With {.AppSettingsFile = RTIPayroll.Properties.SettingsFile, ._DataCon = DC,
                .VENDORID = RTIPayroll.Properties.VENDORID, .SERVSTAT = "1", .AutosetPR = PR.ID,
                .LoadPRDataForDPS = AddressOf RTIPayroll.PayrollsData.LoadPRDataForDPS, .TaxCodeUpd = AddressOf RTIPayroll.DPS_Updates.TaxCodesUpd}
            ' UpdTaxCode opens with the notice matched to the employee; all ticked and updated, it closes.
            Dim T As New Timer With {.Interval = 300}
            AddHandler T.Tick, Sub()
                                   For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If TypeOf F Is RTIPayroll.UpdTaxCode Then
                                           Dim U As RTIPayroll.UpdTaxCode = F
                                           U.CheckAllBtn.PerformClick()
                                           U.UpdSelTCBtn.PerformClick()
                                           U.Close()
                                       End If
                                   Next
                               End Sub
            T.Start()
            Dim Saved As String = DPSs.Retrieve(CInt(PR.ID), "P6")
            T.Stop()
            Assert.True(File.Exists(Saved.Replace("\", "/")))
            Assert.Equal("1100L", DC.GetEmployee(PR.ID, Emp.ID).TaxCode)
            Assert.Equal(1, DC.HighWaterMark("P6", CInt(PR.ID)))
            Assert.Equal("", DPSs.Retrieve(CInt(PR.ID), "P6"))
        Finally
            ' In Finally so the process is ended even when an assertion fails.
            Server.Kill()
        End Try
    End Sub
End Class
