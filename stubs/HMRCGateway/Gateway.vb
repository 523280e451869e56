Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Xml

''' <summary>
''' Stand-in for HMRC's RTI submission gateway (the Government Gateway's transaction engine), which
''' can't be had here. It takes a GovTalk submission, checks that it is well-formed XML whose body
''' holds the document its class names (FPS, EPS, NVR, EYU), that it names a sender and that its
''' IRmark matches its body, and answers with a response holding a correlation ID and an IRmark
''' receipt computed from what it got, or with a GovTalk error for a submission that fails.
''' Usage: mono HMRCGateway.exe [prefix] [folder]   (default http://localhost:8731/; each accepted
''' submission is kept in folder when one is given)
''' </summary>
Public Module Gateway
    ''' <summary>
    ''' Serves GovTalk RTI submissions over HttpListener, answering each with either a fatal GovTalk
    ''' error or an immediate success response; unlike HMRC's Transaction Engine, which first
    ''' returns an acknowledgement that the client must then poll for, this stub never sends an
    ''' acknowledgement and takes no poll requests.
    ''' </summary>
    ReadOnly GT As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"
    ReadOnly Kinds As New Dictionary(Of String, String) From {
        {"HMRC-PAYE-RTI-FPS", "FullPaymentSubmission"}, {"HMRC-PAYE-RTI-EPS", "EmployerPaymentSummary"},
        {"HMRC-PAYE-RTI-NVR", "NINOverificationRequest"}, {"HMRC-PAYE-RTI-EYU", "EarlierYearUpdate"}}

    ''' <summary>The IRmark of a message: its Body without the IRmark element, C14N, SHA-1, base 64.</summary>
    Public Function IRmark(ByVal Body As XElement) As String
        Dim Copy As New XElement(Body)
        Copy.Descendants.Where(Function(X) X.Name.LocalName = "IRmark").Remove()
        Dim D As New XmlDocument With {.PreserveWhitespace = True}
        D.LoadXml(Copy.ToString(SaveOptions.DisableFormatting))
        Dim T As New XmlDsigC14NTransform
        T.LoadInput(D)
        Using S As Stream = CType(T.GetOutput(GetType(Stream)), Stream), H As SHA1 = SHA1.Create
            Return Convert.ToBase64String(H.ComputeHash(S))
        End Using
    End Function

    Private Function Reply(ByVal Qualifier As String, ByVal Cls As String, ByVal CorrID As String, ByVal Body As XElement, Optional ByVal Errs As XElement = Nothing) As String
        Dim MD As New XElement(GT + "MessageDetails", New XElement(GT + "Class", Cls), New XElement(GT + "Qualifier", Qualifier),
                               New XElement(GT + "Function", "submit"), New XElement(GT + "CorrelationID", CorrID),
                               New XElement(GT + "GatewayTimestamp", Now.ToString("yyyy-MM-ddTHH:mm:ss.fff")))
        Dim Details As New XElement(GT + "GovTalkDetails", New XElement(GT + "Keys"))
        If Errs IsNot Nothing Then Details.Add(Errs)
        Return New XDocument(New XElement(GT + "GovTalkMessage", New XElement(GT + "EnvelopeVersion", "2.0"),
            New XElement(GT + "Header", MD, New XElement(GT + "SenderDetails")), Details, New XElement(GT + "Body", Body))).ToString
    End Function

    Private Function Fail(ByVal Cls As String, ByVal Number As Integer, ByVal Text As String) As String
        Return Reply("error", Cls, "", Nothing, New XElement(GT + "GovTalkErrors", New XElement(GT + "Error",
            New XElement(GT + "RaisedBy", "Department"), New XElement(GT + "Number", Number), New XElement(GT + "Type", "fatal"),
            New XElement(GT + "Text", Text))))
    End Function

    ''' <summary>The gateway's answer to one submission.</summary>
    Public Function Answer(ByVal Request As String) As String
        Dim Doc As XDocument
        Try
            Doc = XDocument.Parse(Request)
        Catch ex As XmlException
            Return Fail("", 1001, "The submitted XML document is not well-formed: " & ex.Message)
        End Try
        Dim Root As XElement = Doc.Root
        Dim Cls As String = If(Root.Descendants(GT + "Class").FirstOrDefault?.Value, "")
        If Root.Name <> GT + "GovTalkMessage" OrElse Not Kinds.ContainsKey(Cls) Then Return Fail(Cls, 1001, "The document is not a GovTalk message of a class this gateway takes.")
        Dim Body As XElement = Root.Element(GT + "Body")
        Dim Env As XElement = If(Body?.Elements.FirstOrDefault(Function(X) X.Name.LocalName = "IRenvelope"), Nothing)
        If Env Is Nothing OrElse Not Env.Elements.Any(Function(X) X.Name.LocalName = Kinds(Cls)) Then
            Return Fail(Cls, 3001, "The body does not hold the " & Kinds(Cls) & " that the class " & Cls & " names.")
        End If
        ' Only the presence of a SenderID is checked here; HMRC's gateway also authenticates the
        ' sender's credentials, which this stub ignores, so any non-empty ID passes.
        If If(Root.Descendants(GT + "SenderID").FirstOrDefault?.Value, "") = "" Then Return Fail(Cls, 1046, "Authentication failure: no sender.")
        Dim Given As String = If(Env.Descendants.FirstOrDefault(Function(X) X.Name.LocalName = "IRmark")?.Value, "")
        Dim Mark As String = IRmark(Body)
        If Given <> Mark Then Return Fail(Cls, 2021, "The IRmark " & Given & " does not match the body (" & Mark & ").")
        Dim CorrID As String
        Using H As SHA1 = SHA1.Create
            CorrID = BitConverter.ToString(H.ComputeHash(Text.Encoding.UTF8.GetBytes(Request & Now.Ticks))).Replace("-", "").Substring(0, 32)
        End Using
        Dim PayeRef As String = If(Root.Descendants(GT + "Key").FirstOrDefault(Function(K) K.Attribute("Type")?.Value = "TaxOfficeReference")?.Value, "")
        Dim Count As Integer = Env.Descendants.Where(Function(X) X.Name.LocalName = "Employee").Count
        Dim SR As XNamespace = "http://www.inlandrevenue.gov.uk/SuccessResponse"
        Dim Accepted As String = Now.ToString("yyyy-MM-ddTHH:mm:ss")
        Return Reply("response", Cls, CorrID, New XElement(SR + "SuccessResponse",
            New XElement(SR + "IRmarkReceipt", New XElement(SR + "Message", New XAttribute("code", "0000"),
                "HMRC has received the " & Cls & " document ref: " & PayeRef & " at " & Accepted & " with " & Count & " employee(s). The associated IRmark was: " & Mark)),
            New XElement(SR + "Message", New XAttribute("code", "0000"), "Thank you for your submission."),
            New XElement(SR + "AcceptedTime", Accepted)))
    End Function

    Sub Main(ByVal Args() As String)
        Dim L As New HttpListener
        L.Prefixes.Add(If(Args.Length > 0, Args(0), "http://localhost:8731/"))
        Dim Keep As String = If(Args.Length > 1, Args(1), "")
        L.Start()
        Console.WriteLine("HMRC RTI gateway stand-in on " & L.Prefixes.First)
        Do
            Dim Ctx As HttpListenerContext = L.GetContext()
            Dim Req As String
            Using R As New StreamReader(Ctx.Request.InputStream)
                Req = R.ReadToEnd
            End Using
            Dim Res As String = Answer(Req)
            If Keep <> "" AndAlso Res.Contains(">response<") Then
                Directory.CreateDirectory(Keep)
                File.WriteAllText(Path.Combine(Keep, Now.ToString("yyyyMMddHHmmssfff") & ".xml"), Req)
            End If
            Ctx.Response.ContentType = "text/xml"
            Dim B As Byte() = Text.Encoding.UTF8.GetBytes(Res)
            Ctx.Response.OutputStream.Write(B, 0, B.Length)
            Ctx.Response.Close()
        Loop
    End Sub
End Module
