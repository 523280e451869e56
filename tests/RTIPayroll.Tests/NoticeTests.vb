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
        Dim L As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        L.Start()
        Dim URL As String = "http://127.0.0.1:" & CType(L.LocalEndpoint, Net.IPEndPoint).Port & "/dps/"
        L.Stop()
        Dim Server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
            "../../../../stubs/HMRCNotices/bin/Debug/HMRCNotices.exe")) & """ " & URL & " """ & Notices & """") With {.UseShellExecute = False})
        Try
            Threading.Thread.Sleep(1500)
            Dim Settings As String = RTIPayroll.Properties.SettingsFile.Replace("\", "/")
            Dim Doc As New Xml.XmlDocument
            Doc.Load(Settings)
            Doc.SelectSingleNode("HSDRTI/Servers/DPS").InnerText = URL
            Doc.Save(Settings)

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
            Server.Kill()
        End Try
    End Sub
End Class
