''' <summary>
''' What follows an RTI submission: its usage statistics posted to the statistics server (the NEST
''' stand-in records them), and a resend from Submission History that the gateway refuses.
''' </summary>
Public Class StatsAndResendTests
    <Fact>
    Public Sub AnAcceptedFPSPostsItsStatistics()
        Assert.True(Start())
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "stats-" & Guid.NewGuid.ToString("N"))
        Dim URL As String = ""
        Dim Stats As Process = StandIn("NESTServer", "http://127.0.0.1:{0}/", """" & Folder & """", URL, "Stat=stats", "UpdStat=updstats")
        Try
            Assert.True(SubmissionTests.Submit(Function(M) M.FPSBtn).Submitted)
        Finally
            Stats.Kill()
        End Try
        ' Assert.Single requires exactly one recorded post.
        Dim Post As XElement = XElement.Load(Assert.Single(Directory.GetFiles(Folder, "stats-*.xml")))
        Assert.Equal("FPS", Post.Element("Type").Value)
        Assert.Equal({"1", "1", "1"}, {"Employees", "Records", "M1"}.Select(Function(N) Post.Element("Counts").Element(N).Value))
    End Sub

    <Fact>
    Public Sub AResendTheGatewayRefusesShowsItsErrorAndKeepsTheReceipt()
        ' Submit runs Start itself and gives the accepted FPS's receipt.
        Dim Receipt As String = Assert.Single(SubmissionTests.Submit(Function(M) M.FPSBtn).RecFile).Replace("\", "/")
        Dim Accepted As String = File.ReadAllText(Receipt)
        ' The file is changed on disk after it was sent: its IRmark no longer matches the body.
        Dim Sent As String = Receipt.Replace("_receipt.xml", ".xml")
        File.WriteAllText(Sent, File.ReadAllText(Sent).Replace("Smith", "Smyth"))

        Dim URL As String = "", Shown As String = Nothing, Resent As Boolean = False
        Dim Server As Process = StandIn("HMRCGateway", "http://localhost:{0}/submission/", "", URL, "Test=", "Main=")
        Try
            Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
            M.Show()
            Driving(Sub() M.SubmissionHistoryToolStripMenuItem.PerformClick(),
                    Sub(F As Form)
                        ' The first time the history screen appears, the row whose Tag is the
                        ' altered file is selected and Resend is posted. Once an error has been
                        ' captured, the screen is closed.
                        If TypeOf F Is VELROLIXSubmitter.SubHist Then
                            If Shown IsNot Nothing Then
                                F.Close()
                            ElseIf Not Resent Then
                                Resent = True
                                F.Controls.OfType(Of ListView).Single.Items.Cast(Of ListViewItem).First(Function(I) CStr(I.Tag).Replace("\", "/") = Sent).Selected = True
                                PostClick(F, "Resend")
                            End If
                        Else
                            ' Any other modal form is taken as a message box, and its text is read
                            ' from its private msgbox_text field.
                            Shown = CStr(F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F))
                            F.Close()
                        End If
                    End Sub)
            M.Close()
        Finally
            Server.Kill()
        End Try
        Assert.Contains("does not match the body", Shown)
        ' The refused resend must leave the accepted receipt untouched.
        Assert.Equal(Accepted, File.ReadAllText(Receipt))
    End Sub
End Class
