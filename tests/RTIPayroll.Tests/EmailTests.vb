''' <summary>
''' Sends one payslip e-mail through a local SMTP mail drop and checks the message it saves to disk.
''' The Email Settings form is filled in and closed first, storing the SMTP server, port and sender.
''' Then the payslip template is loaded, and the emailing object is opened, used and closed in that
''' order. The drop is stopped before its folder is read.
''' </summary>
Public Class EmailTests

    Private Shared Function Ctl(Of T As Control)(ByVal F As Control, ByVal Name As String) As T
        ' Searches child controls at any depth and takes the first match; a name that is not found
        ' throws here on the empty array.
        Return DirectCast(F.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>
    ''' The e-mail settings made as Setup > Email Settings makes them, pointing at the mail drop on
    ''' this machine; then a payslip sent as PayDetails sends it.
    ''' </summary>
    <Fact>
    Public Sub APayslipEmailedThroughTheMailServerArrivesWithItsPDF()
        Assert.True(Start())
        Dim Drop As String = Path.Combine(Path.GetTempPath(), "maildrop-" & Guid.NewGuid.ToString("N"))
        ' The drop is started with port 0, and the port it reports through M.Port is what goes
        ' into the settings.
        Dim M As New SmtpServer.MailDrop(0, Drop)
        M.Start()
        Dim S As New AllaTix.frmSetup With {.AppDataPath = RTIPayroll.Properties.AppDataPath}
        Using E As New AllaTix.EmailSetup
            E.Show()
            Ctl(Of RadioButton)(E, "optSMTP").Checked = True
            Ctl(Of TextBox)(E, "Server").Text = "127.0.0.1"
            Ctl(Of TextBox)(E, "Port").Text = CStr(M.Port)
            Ctl(Of TextBox)(E, "sndrAddress").Text = "payroll@example.com"
            E.Close()
        End Using

        Dim T As New FensaVio.TemplatePrinter With {.CurrentTaxYearStartDate = #4/6/2026#, .AppDataPathString = RTIPayroll.Properties.AppDataPath}
        ' The printer must be prepared and the PAYSLIP2023 template loaded before T.PSettings and
        ' T can be handed to EmailPayslip.
        Assert.True(T.PrepPrinter(False, 1, False))
        Assert.True(T.LoadTemplate("PAYSLIP2023", 0, 0))
        Dim PSD As New SolveTo.PayslipData With {.Email = "employee@example.com", .Name = "A N Employee", .PmtDate = "2026-12-14", .NINO = "AB123456C", .TaxCode = "1257L", .NetPay = 1550D}
        Dim EO As RTIPayroll.Emailing.EmailObj = Nothing
        Assert.True(RTIPayroll.Emailing.OpenObj(EO, True))
        RTIPayroll.Emailing.EmailPayslip(EO, T.PSettings, T, PSD)
        RTIPayroll.Emailing.CloseObj(EO)
        M.Stop()

        ' Single fails unless exactly one .eml file is in the drop folder.
        Dim Mail As String = File.ReadAllText(Directory.GetFiles(Drop, "*.eml").Single)
        Assert.Contains("To: employee@example.com", Mail)
        Assert.Contains("application/pdf", Mail)
    End Sub
End Class
