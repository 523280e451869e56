Imports System.Net

''' <summary>
''' Stand-in for the vendor's licence server, which can't be had here. It listens on this machine
''' and refuses every request it is sent (activation, check test, expiry date, revoke): it reads
''' the request's Root/App document and answers Root/App/Error naming what was refused. It never
''' issues a licence, a date or a code.
''' Usage: mono LicenceServer.exe [prefix]   (default http://localhost:8732/, which Settings.xml
''' HSDRTI/Servers/LicTest points at)
''' </summary>
Public Module LicenceServer
    Public Function Answer(ByVal Request As String) As String
        Dim Opt As String = "", Serial As String = ""
        Try
            Dim Req As New XmlDocument
            Req.LoadXml(Request)
            Dim N As XmlNode = Req.SelectSingleNode("Root/App/Option")
            If N IsNot Nothing Then Opt = UCase(Trim(N.InnerText))
            N = Req.SelectSingleNode("Root/App/Serial")
            If N IsNot Nothing Then Serial = Trim(N.InnerText)
        Catch ex As XmlException
        End Try
        Dim What As String
        Select Case Opt
            Case "ACTIVATE"
                What = "to license this computer"
            Case "CHECKTEST"
                What = "to validate this license"
            Case "EXPDATE", "REQLIC"
                What = "to renew the expiry date of this license"
            Case "REVOKE"
                What = "to revoke this license"
            Case Else
                What = "this request"
        End Select
        Dim Ans As New XmlDocument
        Dim App As XmlNode = Ans.AppendChild(Ans.CreateElement("Root")).AppendChild(Ans.CreateElement("App"))
        App.AppendChild(Ans.CreateElement("Error")).InnerText = "The licensing server has refused " & What &
            If(Serial <> "", " (serial number " & Serial & ")", "") & "."
        Return Ans.OuterXml
    End Function

    ''' <summary>Answers requests until the listener is stopped.</summary>
    Public Sub Serve(ByVal Listener As HttpListener)
        While Listener.IsListening
            Dim Ctx As HttpListenerContext
            Try
                Ctx = Listener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Dim Body As String
            Using R As New StreamReader(Ctx.Request.InputStream)
                Body = R.ReadToEnd()
            End Using
            Dim B() As Byte = Text.Encoding.UTF8.GetBytes(Answer(Body))
            Ctx.Response.ContentType = "application/xml"
            Ctx.Response.ContentLength64 = B.Length
            Ctx.Response.OutputStream.Write(B, 0, B.Length)
            Ctx.Response.Close()
        End While
    End Sub

    Public Function Start(ByVal Prefix As String) As HttpListener
        Dim L As New HttpListener
        L.Prefixes.Add(Prefix)
        L.Start()
        Dim T As New Threading.Thread(Sub() Serve(L)) With {.IsBackground = True}
        T.Start()
        Return L
    End Function

    Sub Main(ByVal Args() As String)
        Dim Prefix As String = If(Args.Length > 0, Args(0), "http://localhost:8732/")
        Start(Prefix)
        Console.WriteLine("Licence server stand-in refusing every request at " & Prefix & " (Ctrl+C stops it)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
