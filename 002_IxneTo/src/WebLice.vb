Imports System.Xml
Imports VELROLIXProxySet
''' <summary>
''' Talks to the licence server: each request is an XML Root/App document with an Option (ACTIVATE,
''' CHECKTEST, EXPDATE, REVOKE) posted to the licence web address of Settings.xml; an answer with
''' Root/App/Error is a refusal. Also keeps what the user typed in the licence dialogs.
''' </summary>
Public Module WebLice
    Public tmp_PIN As String = ""
    Public tmp_PWD As String = ""
    Public tmp_UN As String = ""

    ''' <summary>The Windows logon (domain\user) that a shared licence database records.</summary>
    Public ReadOnly Property WindowsLogon As String
        Get
            Return Environment.UserDomainName & "\" & Environment.UserName
        End Get
    End Property

    ''' <summary>
    ''' Asks the server for the licence of this serial. Returns the licence ("" when refused or
    ''' unreachable); id is a licence the server already holds for the serial, tDt its expiry date.
    ''' </summary>
    Public Function Online_LicenceV2(ByVal UN As String, ByVal PWD As String, ByVal PIN As String, ByVal Lbl As Label, ByVal SerNo As String, ByVal AppRef As String, ByVal WebAdd As String, ByVal Version As String, ByRef id As String, ByVal IsAddIn As Boolean, ByVal FullVersion As String, ByRef tDt As String, ByRef Notes As String, ByVal UserSettingsFile As String) As String
        id = ""
        tDt = ""
        Dim Ans As XmlDocument = LicenceRequest(WebAdd, UserSettingsFile, Lbl, "   Obtain License", "ACTIVATE",
            "User", UN, "Password", PWD, "Pin", PIN, "Serial", SerNo, "Ref", AppRef & IIf(IsAddIn, ".AddIn", ""),
            "Vers", Version, "FullVers", FullVersion, "Notes", Notes)
        If Ans Is Nothing Then Return ""
        id = ReadNode(Ans, "Root/App/ID")
        tDt = ReadNode(Ans, "Root/App/NewExpDate")
        Return ReadNode(Ans, "Root/App/Licence")
    End Function

    ''' <summary>
    ''' Posts one request. Returns the answer, or Nothing when the server refuses (Refused; its Error
    ''' is shown in Lbl, and with ShowErr to the user) or can't be reached; ErrMsg holds the reason.
    ''' </summary>
    Public Function LicenceRequest(ByVal WebAdd As String, ByVal UserSettingsFile As String, ByVal Lbl As Label, ByVal Caption As String, ByVal Opt As String, ByVal ParamArray NamesAndValues() As String) As XmlDocument
        Dim ErrMsg As String = "", Refused As Boolean
        Return LicenceRequestEx(WebAdd, UserSettingsFile, Lbl, Caption, ErrMsg, Refused, True, Opt, NamesAndValues)
    End Function

    Public Function LicenceRequestEx(ByVal WebAdd As String, ByVal UserSettingsFile As String, ByVal Lbl As Label, ByVal Caption As String, ByRef ErrMsg As String, ByRef Refused As Boolean, ByVal ShowErr As Boolean, ByVal Opt As String, ByVal NamesAndValues() As String) As XmlDocument
        ErrMsg = ""
        Refused = False
        If WebAdd = "" Then
            ErrMsg = "No licensing server is set."
            If ShowErr Then MsgBox(ErrMsg, MsgBoxStyle.Exclamation, Caption)
            Return Nothing
        End If
        Dim Doc As New XmlDocument
        Dim App As XmlElement = Doc.AppendChild(Doc.CreateElement("Root")).AppendChild(Doc.CreateElement("App"))
        For i As Integer = 0 To UBound(NamesAndValues) - 1 Step 2
            App.AppendChild(Doc.CreateElement(NamesAndValues(i))).InnerText = NamesAndValues(i + 1)
        Next
        App.AppendChild(Doc.CreateElement("Option")).InnerText = Opt
        SetStatus(Lbl, "Contacting the licensing server ...")
        Try
            Dim Req As Net.HttpWebRequest = Net.WebRequest.Create(WebAdd)
            Req.Method = "POST"
            Req.ContentType = "application/xml"
            Select Case Settings.ProxyOption(UserSettingsFile)
                Case Settings.ProxyOptions.NoProxy
                    Req.Proxy = Nothing
                Case Settings.ProxyOptions.Manual
                    Req.Proxy = New Net.WebProxy(Settings.ProxyServer(UserSettingsFile), CInt(Val(Settings.ProxyPort(UserSettingsFile))))
                Case Settings.ProxyOptions.Automatic
                    If DefaultProxys.GetProxyServerName <> "" Then Req.Proxy = New Net.WebProxy(DefaultProxys.GetProxyServerName, CInt(Val(DefaultProxys.GetProxyServerPort)))
            End Select
            Using W As New IO.StreamWriter(Req.GetRequestStream())
                W.Write(Doc.OuterXml)
            End Using
            Dim Ans As New XmlDocument
            Using Resp As Net.WebResponse = Req.GetResponse(), R As New IO.StreamReader(Resp.GetResponseStream)
                Ans.LoadXml(R.ReadToEnd)
            End Using
            ErrMsg = ReadNode(Ans, "Root/App/Error")
            If ErrMsg = "" Then
                SetStatus(Lbl, "")
                Return Ans
            End If
            Refused = True
            SetStatus(Lbl, ErrMsg)
            If ShowErr Then MsgBox(ErrMsg, MsgBoxStyle.Exclamation, Caption)
        Catch ex As Exception
            ErrMsg = ex.Message
            SetStatus(Lbl, "Unable to connect to the licensing server.")
            If ShowErr Then DispErrEx(ex, Trim(Caption))
        End Try
        Return Nothing
    End Function

    Private Sub SetStatus(ByVal Lbl As Label, ByVal S As String)
        If Lbl Is Nothing Then Exit Sub
        Lbl.Text = S
        Lbl.Refresh()
    End Sub
End Module
