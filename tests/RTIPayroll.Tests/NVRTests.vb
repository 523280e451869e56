Public Class NVRTests
    ''' <summary>
    ''' RTI Submissions ▸ NVR from PRMenu on a payroll set up for submissions with two employees, one
    ''' of them ticked; the HMRC gateway stand-in runs on this machine and keeps what it accepts.
    ''' </summary>
    <Fact>
    Public Sub AnNVRFromPRMenuSendsTheTickedEmployeesAndFilesTheReceipt()
        Assert.True(Start())
        Dim PRID As Long = SubmissionTests.SubmittingPayroll("NVR")
        For Each NINO As String In {"AB123456C", "CD654321A"}
            RTIPayroll.My.MyProject.Application.DataCon.SaveEmployee(New SolveTo.Employee With {.Fore1 = "Ann", .Sur = "Smith", .NINO = NINO, .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}, PRID)
        Next

        Dim Kept As String = Path.Combine(Path.GetTempPath(), "nvr-" & Guid.NewGuid.ToString("N"))
        Dim NVR As VELROLIXGen.SubForm = SubmissionTests.Send(PRID, Sub(M) M.NINumberVerificationRequestToolStripMenuItem.PerformClick(), Kept,
            Sub(F) F.Controls.OfType(Of ListView).Single.Items.Cast(Of ListViewItem).Single(Function(I) I.SubItems(1).Text = "AB123456C").Checked = True)

        Assert.IsType(Of VELROLIXGen.NVREmp)(NVR)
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
