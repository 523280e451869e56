Imports System.Net

''' <summary>
''' Usage statistics: after each submission the program reports its counts to the vendor's
''' statistics server (Settings.xml HSDRTI/Servers/Stat, or HSDRTI/Servers/UpdStat for a status
''' update).
''' </summary>
Public Class SubmitStats
    Private Shared Function El(ByVal Doc As XmlDocument, ByVal Parent As XmlElement, ByVal Name As String, ByVal Value As Object) As XmlElement
        Dim E As XmlElement = Doc.CreateElement(Name)
        E.InnerText = CStr(Value)
        Parent.AppendChild(E)
        Return E
    End Function

    Public Shared Function BuildXML(ByVal PRODNM As String, ByVal PRODVER As String, ByVal Typ As String, ByVal AppRef As String,
                                   ByVal LicNo As String, ByVal SerNo As String, ByVal TON As Integer, ByVal TOR As Integer,
                                   ByVal RC As Integer, ByVal W1C As Integer, ByVal W2C As Integer, ByVal W4C As Integer,
                                   ByVal M1C As Integer, ByVal M6C As Integer, ByVal M3C As Integer, ByVal MAC As Integer,
                                   ByVal IOC As Integer, ByVal IRC As Integer, ByVal TESTINLIVE As Boolean, ByVal SERVSTAT As String,
                                   ByVal Success As Boolean, ByVal Status As String, ByVal CorrID As String, ByVal PinNo As String,
                                   ByVal ErrMsg As String) As String
        Dim Doc As New XmlDocument
        Dim R As XmlElement = Doc.CreateElement("SubmissionStats")
        Doc.AppendChild(R)
        El(Doc, R, "Product", PRODNM)
        El(Doc, R, "Version", PRODVER)
        El(Doc, R, "Type", Typ)
        El(Doc, R, "AppRef", AppRef)
        El(Doc, R, "LicNo", LicNo)
        El(Doc, R, "SerNo", SerNo)
        El(Doc, R, "PinNo", PinNo)
        Dim C As XmlElement = El(Doc, R, "Counts", "")
        For Each N In {("Employees", TON), ("Records", TOR), ("RC", RC), ("W1", W1C), ("W2", W2C), ("W4", W4C),
                       ("M1", M1C), ("M3", M3C), ("M6", M6C), ("MA", MAC), ("IO", IOC), ("IR", IRC)}
            El(Doc, C, N.Item1, N.Item2)
        Next
        El(Doc, R, "TestInLive", If(TESTINLIVE, "1", "0"))
        El(Doc, R, "ServStat", SERVSTAT)
        El(Doc, R, "Success", If(Success, "1", "0"))
        El(Doc, R, "Status", Status)
        El(Doc, R, "CorrID", CorrID)
        El(Doc, R, "ErrMsg", ErrMsg)
        Return Doc.OuterXml
    End Function

    Public Shared Function BuildUpdXML(ByVal AppRef As String, ByVal LicNo As String, ByVal SerNo As String, ByVal Status As String,
                                       ByVal CorrID As String, ByVal PinNo As String, ByVal ErrMsg As String) As String
        Dim Doc As New XmlDocument
        Dim R As XmlElement = Doc.CreateElement("StatusUpdate")
        Doc.AppendChild(R)
        El(Doc, R, "AppRef", AppRef)
        El(Doc, R, "LicNo", LicNo)
        El(Doc, R, "SerNo", SerNo)
        El(Doc, R, "PinNo", PinNo)
        El(Doc, R, "Status", Status)
        El(Doc, R, "CorrID", CorrID)
        El(Doc, R, "ErrMsg", ErrMsg)
        Return Doc.OuterXml
    End Function

    ''' <summary>
    ''' Posts the XML to the statistics server named in xmlPath's Settings.xml; True when the
    ''' server accepts it. UseOld and the user settings file (proxy) are not needed by this post.
    ''' </summary>
    Public Shared Function SubmitXML(ByVal xmlPath As String, ByVal XML As String, ByVal UseOld As Boolean, ByVal IsUpdate As Boolean,
                                     ByVal UserSettingsFile As String) As Boolean
        Try
            Dim Doc As New XmlDocument
            Doc.Load(Path.Combine(xmlPath, "Settings.xml"))
            Dim Nd As XmlNode = Doc.SelectSingleNode(If(IsUpdate, "HSDRTI/Servers/UpdStat", "HSDRTI/Servers/Stat"))
            If Nd Is Nothing OrElse Nd.InnerText.Trim = "" Then Return False
            Using WC As New WebClient
                WC.Headers(HttpRequestHeader.ContentType) = "text/xml"
                WC.UploadString(Nd.InnerText.Trim, "POST", XML)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
