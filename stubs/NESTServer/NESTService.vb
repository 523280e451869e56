Imports System.Net
Imports System.Security

''' <summary>
''' Stand-in for the NEST pension service and the vendor's usage-statistics endpoint, which can't
''' be had here. It listens on this machine and answers each NEST request from what it holds:
''' /nest/approvepayment approves the schedules it names, /nest/updconts totals the amounts it
''' sends, /nest/reqsetupdets, /nest/reqschedules and /nest/enrolworkers echo the employer. A
''' request that isn't XML is refused with 400. /stats and /updstats record each post in the
''' folder given (default ./stats).
''' Usage: mono NESTServer.exe [prefix] [stats folder]   (default http://127.0.0.1:8733/)
''' </summary>
Public Module NESTService
    Const NsSch As String = "urn:nest:schedule"
    Const NsEmp As String = "urn:nest:employer"

    ''' <summary>
    ''' The text of the first element of that local name, in any namespace.
    ''' </summary>
    Private Function Find(ByVal Doc As XmlDocument, ByVal Name As String) As String
        Dim N As XmlNode = Doc.SelectSingleNode("//*[local-name()='" & Name & "']")
        Return If(N Is Nothing, "", N.InnerText)
    End Function

    Private Function Build(ByVal Root As String, ByVal Ns As String, ByVal Parts As String) As String
        Dim P As String = Root.Split(":"c)(0)
        Return "<" & Root & " xmlns:" & P & "=""" & Ns & """ xmlns:sch=""" & NsSch & """ xmlns:emp=""" & NsEmp & """ xmlns:res=""urn:nest:res"">" & Parts & "</" & Root & ">"
    End Function

    Public Function Answer(ByVal Service As String, ByVal Request As String) As String
        Dim Req As New XmlDocument
        Req.LoadXml(Request)
        Dim Emp As String = "<emp:NESTEmployerReferenceNumber>" & SecurityElement.Escape(Find(Req, "NESTEmployerReferenceNumber")) & "</emp:NESTEmployerReferenceNumber>"
        Dim Sch As String = "<sch:ScheduleRefNumber>" & SecurityElement.Escape(Find(Req, "ScheduleRefNumber")) & "</sch:ScheduleRefNumber>"
        Select Case Service
            Case "approvepayment"
                Return Build("app:ApproverForPayments", "urn:nest:approve", "<app:Header><app:Employer>" & Emp & "</app:Employer><app:Schedule>" & Sch & "</app:Schedule></app:Header><app:Status>APPROVED</app:Status>")
            Case "updconts"
                Dim Total As Decimal = 0
                For Each N As XmlNode In Req.SelectNodes("//*[contains(local-name(),'Contribution') or contains(local-name(),'Amount')][not(*)]")
                    Dim V As Decimal
                    If Decimal.TryParse(N.InnerText, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, V) Then Total += V
                Next
                Return Build("ucp:UpdateContributionsResponse", "urn:nest:updconts", "<ucp:Header><ucp:Employer>" & Emp & "</ucp:Employer><ucp:Schedule>" & Sch &
                             "</ucp:Schedule></ucp:Header><ucp:AmountAndCounts><ucp:TotalAmountPayable>" & Total.ToString("0.00", Globalization.CultureInfo.InvariantCulture) & "</ucp:TotalAmountPayable></ucp:AmountAndCounts>")
            Case "reqschedules"
                Return Build("rsp:RetrieveSchedulesResponse", "urn:nest:schedules", "<rsp:Header><res:Employer>" & Emp & "</res:Employer></rsp:Header>")
            Case Else
                Return Build("rsp:Response", "urn:nest:" & Service, "<rsp:Employer>" & Emp & "</rsp:Employer><rsp:Status>ACCEPTED</rsp:Status>")
        End Select
    End Function

    Sub Main(ByVal Args() As String)
        Dim Prefix As String = If(Args.Length > 0, Args(0), "http://127.0.0.1:8733/")
        Dim Stats As String = If(Args.Length > 1, Args(1), "stats")
        Dim L As New HttpListener
        L.Prefixes.Add(Prefix)
        L.Start()
        Console.WriteLine("NEST and statistics stand-in on " & Prefix)
        Do
            Dim Ctx As HttpListenerContext = L.GetContext()
            Dim Body As String
            Using SR As New StreamReader(Ctx.Request.InputStream)
                Body = SR.ReadToEnd
            End Using
            Dim Seg() As String = Ctx.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
            Dim Res As String
            Try
                If Seg(0) = "nest" Then
                    Res = Answer(If(Seg.Length > 1, Seg(1).ToLower, ""), Body)
                Else
                    Dim D As New XmlDocument
                    D.LoadXml(Body)
                    Directory.CreateDirectory(Stats)
                    File.WriteAllText(Path.Combine(Stats, Seg(0) & "-" & Now.ToString("yyyyMMddHHmmssfff") & ".xml"), Body)
                    Res = "<Recorded/>"
                End If
                Ctx.Response.ContentType = "text/xml"
            Catch ex As Exception
                Ctx.Response.StatusCode = 400
                Res = ex.Message
            End Try
            Dim B As Byte() = Text.Encoding.UTF8.GetBytes(Res)
            Ctx.Response.OutputStream.Write(B, 0, B.Length)
            Ctx.Response.Close()
        Loop
    End Sub
End Module
