Imports System.Net

''' <summary>
''' Usage statistics: after each submission the program reports its counts to the vendor's
''' statistics server (Settings.xml HSDRTI/Servers/Stat, or HSDRTI/Servers/UpdStat for a status
''' update).
''' </summary>
Public Class SubmitStats
    ''' <summary>
    ''' Builds a SubmissionStats message as one line of unindented XML: identifiers first, then the
    ''' twelve counts under Counts, then the server and result fields. Counts are placed by element
    ''' name, not by parameter order (M3 is written before M6). Success becomes "1" or "0"; for
    ''' example, True with TON 12 gives &lt;Success&gt;1&lt;/Success&gt; and
    ''' &lt;Employees&gt;12&lt;/Employees&gt;.
    ''' </summary>
    Public Shared Function BuildXML(ByVal PRODNM As String, ByVal PRODVER As String, ByVal Typ As String, ByVal AppRef As String,
                                   ByVal LicNo As String, ByVal SerNo As String, ByVal TON As Integer, ByVal TOR As Integer,
                                   ByVal RC As Integer, ByVal W1C As Integer, ByVal W2C As Integer, ByVal W4C As Integer,
                                   ByVal M1C As Integer, ByVal M6C As Integer, ByVal M3C As Integer, ByVal MAC As Integer,
                                   ByVal IOC As Integer, ByVal IRC As Integer, ByVal TESTINLIVE As String, ByVal SERVSTAT As String,
                                   ByVal Success As Boolean, ByVal Status As String, ByVal CorrID As String, ByVal PinNo As String,
                                   ByVal ErrMsg As String) As String
        ' XElement escapes characters such as & and < in the values, and a Nothing value gives an
        ' empty element, so no value needs preparing first.
        Return New XElement("SubmissionStats",
            New XElement("Product", PRODNM), New XElement("Version", PRODVER), New XElement("Type", Typ),
            New XElement("AppRef", AppRef), New XElement("LicNo", LicNo), New XElement("SerNo", SerNo), New XElement("PinNo", PinNo),
            New XElement("Counts", New XElement("Employees", TON), New XElement("Records", TOR), New XElement("RC", RC),
                         New XElement("W1", W1C), New XElement("W2", W2C), New XElement("W4", W4C), New XElement("M1", M1C),
                         New XElement("M3", M3C), New XElement("M6", M6C), New XElement("MA", MAC), New XElement("IO", IOC), New XElement("IR", IRC)),
            New XElement("TestInLive", TESTINLIVE), New XElement("ServStat", SERVSTAT),
            New XElement("Success", If(Success, "1", "0")), New XElement("Status", Status), New XElement("CorrID", CorrID),
            New XElement("ErrMsg", ErrMsg)).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' Builds the shorter StatusUpdate message: only the identifiers, Status, CorrID and ErrMsg,
    ''' with no product, counts or server fields.
    ''' </summary>
    Public Shared Function BuildUpdXML(ByVal AppRef As String, ByVal LicNo As String, ByVal SerNo As String, ByVal Status As String,
                                       ByVal CorrID As String, ByVal PinNo As String, ByVal ErrMsg As String) As String
        Return New XElement("StatusUpdate",
            New XElement("AppRef", AppRef), New XElement("LicNo", LicNo), New XElement("SerNo", SerNo), New XElement("PinNo", PinNo),
            New XElement("Status", Status), New XElement("CorrID", CorrID), New XElement("ErrMsg", ErrMsg)).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' Posts the XML to the statistics server named in xmlPath's Settings.xml; True when the
    ''' server accepts it. UseOld and the user settings file (proxy) are not needed by this post.
    ''' </summary>
    Public Shared Function SubmitXML(ByVal xmlPath As String, ByVal XML As String, ByVal UseOld As Boolean, ByVal IsUpdate As Boolean,
                                     ByVal UserSettingsFile As String) As Boolean
        ' Every failure, such as a missing Settings.xml, a network error or an HTTP error status,
        ' is caught and returned as False, so callers never see an exception.
        Try
            Dim Doc As New XmlDocument
            Doc.Load(Path.Combine(xmlPath, "Settings.xml"))
            Dim Nd As XmlNode = Doc.SelectSingleNode(If(IsUpdate, "HSDRTI/Servers/UpdStat", "HSDRTI/Servers/Stat"))
            ' IsUpdate chooses which server entry is read; a missing or blank entry means nothing
            ' is sent and False comes back.
            If Nd Is Nothing OrElse Nd.InnerText.Trim = "" Then Return False
            Using WC As New WebClient
                WC.Headers(HttpRequestHeader.ContentType) = "text/xml"
                ' UploadString throws on an HTTP error status, so reaching the Return means the
                ' server answered with success; its reply body is discarded.
                WC.UploadString(Nd.InnerText.Trim, "POST", XML)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
