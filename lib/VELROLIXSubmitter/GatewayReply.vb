''' <summary>The submission gateway's GovTalk answer to a submission, read for the first send and for a resend alike.</summary>
Public Class GatewayReply
    Public Shared ReadOnly GovTalk As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"

    ''' <summary>True when the gateway accepted the submission; CorrID and Msg (its message, or its errors) come from the answer.</summary>
    Public Shared Function Read(ByVal Reply As String, ByRef CorrID As String, ByRef Msg As String) As Boolean
        Dim R As XDocument = XDocument.Parse(Reply)
        Dim MD As XElement = R.Root.Element(GovTalk + "Header").Element(GovTalk + "MessageDetails")
        CorrID = MD.Element(GovTalk + "CorrelationID").Value
        If MD.Element(GovTalk + "Qualifier").Value = "response" Then
            Msg = R.Descendants.Where(Function(X) X.Name.LocalName = "Message").Select(Function(X) X.Value).FirstOrDefault
            Return True
        End If
        Msg = String.Join(vbCrLf, R.Descendants(GovTalk + "Text").Select(Function(X) X.Value))
        Return False
    End Function
End Class
