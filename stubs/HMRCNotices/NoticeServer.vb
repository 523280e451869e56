Imports System.Net

''' <summary>
''' Stand-in for HMRC's notice service (DPS), which can't be had here: it listens on this machine
''' and serves the notices kept as files in a folder, one file a notice (its root element is the
''' notice, e.g. CodingNoticesP6P6B), under a sub-folder named by the notice type (P6, P9, SL1, ...).
''' Files are numbered in name order from 1; a request gets the notices above its HighWaterMark,
''' ten at a time, with MoreData set while more remain.
''' Usage: mono HMRCNotices.exe [prefix] [folder]   (default http://127.0.0.1:8094/dps/ and ./notices)
''' </summary>
Public Module NoticeServer
    Const Batch As Integer = 10

    Public Function Answer(ByVal Request As String, ByVal Folder As String) As String
        Dim Req As New XmlDocument
        Req.LoadXml(Request)
        Dim Typ As String = Req.SelectSingleNode("DPSretrieveRequest/DataType").InnerText
        Dim HWM As Integer = CInt(Val(Req.SelectSingleNode("DPSretrieveRequest/HighWaterMark").InnerText))
        Dim Dir As String = Path.Combine(Folder, Typ)
        Dim Files() As String = If(Directory.Exists(Dir), Directory.GetFiles(Dir, "*.xml").OrderBy(Function(F) F).ToArray, New String() {})
        Dim Items = Files.Skip(HWM).Take(Batch).ToArray
        Dim Doc As New XmlDocument
        Const NsW As String = "http://www.govtalk.gov.uk/taxation/DPSwrapper/2"
        Const NsD As String = "http://www.govtalk.gov.uk/taxation/DPS/2"
        Dim Root As XmlElement = Doc.AppendChild(Doc.CreateElement("DPSretrieveResponse", NsW))
        Dim Data As XmlElement = Root.AppendChild(Doc.CreateElement("DPSdata", NsD))
        Dim Hdr As XmlElement = Data.AppendChild(Doc.CreateElement("DPSheader", NsD))
        For Each N In {("Got", CStr(HWM + 1)), ("NItems", CStr(Files.Length)), ("HighWaterMark", CStr(HWM + Items.Length)),
                       ("NItemsReturned", CStr(Items.Length)), ("MoreData", If(HWM + Items.Length < Files.Length, "true", "false"))}
            Hdr.AppendChild(Doc.CreateElement(N.Item1, NsD)).InnerText = N.Item2
        Next
        For Each F As String In Items
            Dim Notice As New XmlDocument
            Notice.Load(F)
            Data.AppendChild(InNamespace(Doc, Notice.DocumentElement, NsD))
        Next
        Return Doc.OuterXml
    End Function

    ''' <summary>
    ''' A copy of the notice element with its elements in the data namespace.
    ''' </summary>
    Private Function InNamespace(ByVal Doc As XmlDocument, ByVal Src As XmlElement, ByVal Ns As String) As XmlElement
        Dim E As XmlElement = Doc.CreateElement(Src.LocalName, Ns)
        For Each A As XmlAttribute In Src.Attributes
            If A.Prefix <> "xmlns" And A.Name <> "xmlns" Then E.SetAttribute(A.LocalName, A.Value)
        Next
        For Each C As XmlNode In Src.ChildNodes
            If TypeOf C Is XmlElement Then
                E.AppendChild(InNamespace(Doc, C, Ns))
            ElseIf TypeOf C Is XmlText Then
                E.AppendChild(Doc.CreateTextNode(C.Value))
            End If
        Next
        Return E
    End Function

    Sub Main(ByVal Args() As String)
        Dim Prefix As String = If(Args.Length > 0, Args(0), "http://127.0.0.1:8094/dps/")
        Dim Folder As String = If(Args.Length > 1, Args(1), "notices")
        Dim L As New HttpListener
        L.Prefixes.Add(Prefix)
        L.Start()
        Console.WriteLine("HMRC notice stand-in on " & Prefix & " serving " & Path.GetFullPath(Folder))
        Do
            Dim Ctx As HttpListenerContext = L.GetContext()
            Dim Body As String
            Using SR As New StreamReader(Ctx.Request.InputStream)
                Body = SR.ReadToEnd
            End Using
            Dim Res As Byte()
            Try
                Res = Text.Encoding.UTF8.GetBytes(Answer(Body, Folder))
                Ctx.Response.ContentType = "text/xml"
            Catch ex As Exception
                Ctx.Response.StatusCode = 400
                Res = Text.Encoding.UTF8.GetBytes(ex.Message)
            End Try
            Ctx.Response.OutputStream.Write(Res, 0, Res.Length)
            Ctx.Response.Close()
        Loop
    End Sub
End Module
