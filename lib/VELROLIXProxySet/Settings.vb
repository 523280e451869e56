''' <summary>
''' Proxy settings for the programs' web requests (licence server, HMRC, NEST), kept in the user
''' settings file under its root element as Proxy/Option, Proxy/Server and Proxy/Port.
''' </summary>
Public Class Settings
    Public Enum ProxyOptions
        NoProxy = 0
        Manual = 1
        Automatic = 2
    End Enum

    ''' <summary>A missing file or value reads as NoProxy.</summary>
    Public Shared Function ProxyOption(ByVal File As String) As ProxyOptions
        Select Case UCase(ReadValue(File, "Option"))
            Case "MANUAL"
                Return ProxyOptions.Manual
            Case "AUTOMATIC"
                Return ProxyOptions.Automatic
            Case Else
                Return ProxyOptions.NoProxy
        End Select
    End Function

    Public Shared Function ProxyServer(ByVal File As String) As String
        Return ReadValue(File, "Server")
    End Function

    Public Shared Function ProxyPort(ByVal File As String) As String
        Return ReadValue(File, "Port")
    End Function

    ''' <summary>Shows the proxy settings dialog; OK saves the choice to the file.</summary>
    Public Shared Sub Showsettings(ByVal File As String)
        Using F As New frmProxySettings
            F.Init(ProxyOption(File), ProxyServer(File), ProxyPort(File))
            If F.ShowDialog() = DialogResult.OK Then
                SaveSettings(File, F.SelectedOption, F.ServerText, F.PortText)
            End If
        End Using
    End Sub

    Public Shared Sub SaveSettings(ByVal File As String, ByVal Opt As ProxyOptions, ByVal Server As String, ByVal Port As String)
        Dim Doc As New XmlDocument
        If IO.File.Exists(File) Then
            Doc.Load(File)
        Else
            ' A new file takes the programs' usual settings root.
            Doc.AppendChild(Doc.CreateElement("HSDRTI"))
        End If
        Dim P As XmlNode = Doc.DocumentElement.SelectSingleNode("Proxy")
        If P Is Nothing Then P = Doc.DocumentElement.AppendChild(Doc.CreateElement("Proxy"))
        SetChild(Doc, P, "Option", Opt.ToString)
        SetChild(Doc, P, "Server", Server)
        SetChild(Doc, P, "Port", Port)
        Doc.Save(File)
    End Sub

    Private Shared Sub SetChild(ByVal Doc As XmlDocument, ByVal P As XmlNode, ByVal Nm As String, ByVal V As String)
        Dim N As XmlNode = P.SelectSingleNode(Nm)
        If N Is Nothing Then N = P.AppendChild(Doc.CreateElement(Nm))
        N.InnerText = V
    End Sub

    Private Shared Function ReadValue(ByVal File As String, ByVal Nm As String) As String
        If File = "" OrElse Not IO.File.Exists(File) Then Return ""
        Dim Doc As New XmlDocument
        Doc.Load(File)
        If Doc.DocumentElement Is Nothing Then Return ""
        Dim N As XmlNode = Doc.DocumentElement.SelectSingleNode("Proxy/" & Nm)
        If N Is Nothing Then Return ""
        Return Trim(N.InnerText)
    End Function
End Class

''' <summary>The proxy that the system itself sets (Automatic option).</summary>
Public Class DefaultProxys
    Private Shared Function SystemProxy() As Uri
        Dim Target As New Uri("http://www.example.com/")
        Dim P As Uri = Net.WebRequest.GetSystemWebProxy().GetProxy(Target)
        If P Is Nothing OrElse P = Target Then Return Nothing
        Return P
    End Function

    ''' <summary>"" when the system sets no proxy.</summary>
    Public Shared Function GetProxyServerName() As String
        Dim P As Uri = SystemProxy()
        If P Is Nothing Then Return ""
        Return P.Host
    End Function

    Public Shared Function GetProxyServerPort() As String
        Dim P As Uri = SystemProxy()
        If P Is Nothing Then Return ""
        Return CStr(P.Port)
    End Function
End Class
