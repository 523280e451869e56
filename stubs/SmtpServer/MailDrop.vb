' Stand-in for an SMTP mail server (the program's Email Settings point at it). It listens on this
' machine and writes each message it receives, as sent, to a .eml file in a folder, so that a
' payslip or P60 sent by e-mail can be read there. Run: SmtpServer.exe PORT FOLDER

''' <summary>
''' A mail drop: a plain SMTP server (RFC 5321 commands HELO/EHLO, MAIL, RCPT, DATA, RSET, NOOP,
''' QUIT) that delivers every message to Folder as a numbered .eml file.
''' </summary>
Public Class MailDrop
    Private ReadOnly Listener As TcpListener
    Private ReadOnly Folder As String
    Private Count As Integer = 0

    Public Sub New(ByVal Port As Integer, ByVal Folder As String)
        Me.Folder = Folder
        Directory.CreateDirectory(Folder)
        Listener = New TcpListener(IPAddress.Loopback, Port)
    End Sub

    ''' <summary>The port listened on (useful when 0 was asked for).</summary>
    Public ReadOnly Property Port As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>Starts listening; each connection is served on its own thread.</summary>
    Public Sub Start()
        Listener.Start()
        Dim T As New Threading.Thread(Sub()
                                          Try
                                              Do
                                                  Dim C As TcpClient = Listener.AcceptTcpClient()
                                                  Dim W As New Threading.Thread(Sub() Serve(C)) With {.IsBackground = True}
                                                  W.Start()
                                              Loop
                                          Catch ex As SocketException
                                              ' Stopped.
                                          End Try
                                      End Sub) With {.IsBackground = True}
        T.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Private Sub Serve(ByVal C As TcpClient)
        Using Conn As TcpClient = C, S As NetworkStream = C.GetStream(), R As New StreamReader(S, Text.Encoding.ASCII), W As New StreamWriter(S, Text.Encoding.ASCII) With {.NewLine = vbCrLf, .AutoFlush = True}
            W.WriteLine("220 localhost SMTP mail drop ready")
            Dim Rcpts As Integer = 0
            Dim HasFrom As Boolean = False
            Do
                Dim Line As String = R.ReadLine()
                If Line Is Nothing Then Exit Do
                Dim Cmd As String = UCase(If(Line.Length >= 4, Line.Substring(0, 4), Line))
                Select Case Cmd
                    Case "EHLO"
                        W.WriteLine("250-localhost")
                        W.WriteLine("250 8BITMIME")
                    Case "HELO", "NOOP"
                        W.WriteLine("250 OK")
                    Case "MAIL"
                        HasFrom = True
                        Rcpts = 0
                        W.WriteLine("250 OK")
                    Case "RCPT"
                        If HasFrom Then
                            Rcpts += 1
                            W.WriteLine("250 OK")
                        Else
                            W.WriteLine("503 MAIL first")
                        End If
                    Case "DATA"
                        If Rcpts = 0 Then
                            W.WriteLine("503 RCPT first")
                        Else
                            W.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                            Deliver(R)
                            HasFrom = False
                            Rcpts = 0
                            W.WriteLine("250 OK queued")
                        End If
                    Case "RSET"
                        HasFrom = False
                        Rcpts = 0
                        W.WriteLine("250 OK")
                    Case "QUIT"
                        W.WriteLine("221 Bye")
                        Exit Do
                    Case Else
                        W.WriteLine("502 Command not implemented")
                End Select
            Loop
        End Using
    End Sub

    ''' <summary>Reads the message up to the lone dot, undoing dot-stuffing, and files it.</summary>
    Private Sub Deliver(ByVal R As StreamReader)
        Dim SB As New Text.StringBuilder
        Do
            Dim Line As String = R.ReadLine()
            If Line Is Nothing OrElse Line = "." Then Exit Do
            If Line.StartsWith("..") Then Line = Line.Substring(1)
            SB.Append(Line).Append(vbCrLf)
        Loop
        Dim N As Integer = Threading.Interlocked.Increment(Count)
        File.WriteAllText(Path.Combine(Folder, Format(Now, "yyyyMMdd-HHmmss") & "-" & N & ".eml"), SB.ToString, Text.Encoding.ASCII)
    End Sub

    Public Shared Sub Main(ByVal Args() As String)
        Dim Port As Integer = If(Args.Length > 0, CInt(Args(0)), 2525)
        Dim Folder As String = If(Args.Length > 1, Args(1), "mail")
        Dim M As New MailDrop(Port, Folder)
        M.Start()
        Console.WriteLine("SMTP mail drop on 127.0.0.1:{0}, writing to {1}", M.Port, Path.GetFullPath(Folder))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Class
