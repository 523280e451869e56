Public Class NVRTests
    ''' <summary>
    ''' RTI Submissions ▸ NVR from PRMenu on a payroll set up for submissions with two employees, one
    ''' of them ticked; the HMRC gateway stand-in runs on this machine and keeps what it accepts.
    ''' </summary>
    <Fact>
    Public Sub AnNVRFromPRMenuSendsTheTickedEmployeesAndFilesTheReceipt()
        Assert.True(Start())
        Dim App = RTIPayroll.My.MyProject.Application
        Dim DC As AlveNia.DataConnection = App.DataCon
        Dim YearStart As Date = SolveTo.GlobalProcs.GetTaxYrStartDate(Today)
        Dim PR As New SolveTo.Payroll With {.payrollName = "NVR", .CurrTaxYrEndDate = Format(YearStart.AddYears(1).AddDays(-1), "yyyy-MM-dd"), .HMRCOfficeNo = "123", .HMRCOfficeRef = "AB456", .TaxRef = "123PA00045678",
                                            .SenderID = App.AdvSetting.StringEnc("SENDER1"), .SenderPassword = App.AdvSetting.StringEnc("pw"), .DoNotSubmit = False}
        DC.SavePayroll(PR)
        For Each NINO As String In {"AB123456C", "CD654321A"}
            DC.SaveEmployee(New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = NINO, .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}, PR.ID)
        Next

        Dim Kept As String = Path.Combine(Path.GetTempPath(), "nvr-" & Guid.NewGuid.ToString("N")), URL As String = ""
        Dim Server As Process = StandIn("HMRCGateway", "http://localhost:{0}/submission/", Kept, URL, "Test=", "Main=")
        Dim NVR As VELROLIXGen.NVREmp = Nothing
        Try
            Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
            M.Show()
            RTIPayroll.LiteFunctions.SetLstOnID(M.lstPayroll, PR.ID)
            Driving(Sub() M.NINumberVerificationRequestToolStripMenuItem.PerformClick(),
                    Sub(F As Form)
                        If TypeOf F Is VELROLIXGen.NVREmp AndAlso NVR Is Nothing Then
                            NVR = F
                            F.Controls.OfType(Of ListView).Single.Items.Cast(Of ListViewItem).Single(Function(I) I.SubItems(1).Text = "AB123456C").Checked = True
                            Dim Btn As Button = F.Controls.OfType(Of Panel).SelectMany(Function(P) P.Controls.OfType(Of Button)).First(Function(B) B.Text = "Submit")
                            F.BeginInvoke(New Action(AddressOf Btn.PerformClick))
                        Else
                            F.Close()
                        End If
                    End Sub)
            M.Close()
        Finally
            Server.Kill()
        End Try

        Assert.True(NVR.Submitted)
        Dim Receipt As String = File.ReadAllText(Assert.Single(NVR.RecFile).Replace("\", "/"))
        Assert.Contains("the HMRC-PAYE-RTI-NVR document", Receipt)
        Assert.Contains("with 1 employee(s)", Receipt)
        Dim Sent As String = File.ReadAllText(Assert.Single(Directory.GetFiles(Kept)))
        Assert.Contains("AB123456C", Sent)
        Assert.DoesNotContain("CD654321A", Sent)
        Directory.Delete(Kept, True)
    End Sub
End Class
