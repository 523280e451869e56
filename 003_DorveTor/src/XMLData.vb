' Copies the optional child elements of a rate band into a cBand, reads element text without
' raising errors, and joins a folder and a file name.
Imports System.Xml
Imports System.Xml.XPath
Friend Module XMLData
    Public Sub CreateBand(ByRef B As cBand, ByRef N As XmlElement, ByVal nms As XmlNamespaceManager)
        Dim lol As String
        B.Code = GetNodeText(N, "def:Code", nms)
        lol = GetNodeText(N, "def:Rate", nms)
        B.Rate = 0
        ' A missing or empty Rate or ThreshHold element leaves the value at zero.
        If lol <> "" Then B.Rate = CDec(lol)
        lol = GetNodeText(N, "def:ThreshHold", nms)
        B.ThreshHold = 0
        If lol <> "" Then B.ThreshHold = CDec(lol)
        lol = UCase(GetNodeText(N, "def:UpperThreshHold", nms))
        ' Any text other than YES, TRUE, T or Y, in any letter case, gives False.
        B.UpperThreshHold = (lol = "YES") Or (lol = "TRUE") Or (lol = "T") Or (lol = "Y")
    End Sub
    Public Function GetNodeText(ByRef Nd As XmlElement, ByRef Nm As String, ByVal nms As XmlNamespaceManager) As String
        ' returns the text of node only if it exists; else blank
        GetNodeText = ""
        ' A missing node and a Nothing element both yield the blank default.
        On Error GoTo quit
        Dim xNode As XmlNode = Nd.SelectSingleNode(Nm, nms)
        If Not xNode Is Nothing Then Return xNode.InnerText
        Exit Function
quit:
    End Function
    Public Function CombinePaths(ByRef P As String, ByRef F As String) As String
        ' Adds a backslash only when P lacks one, so Data and TaxRates.xml give Data\TaxRates.xml.
        Return P & IIf(Right(P, 1) <> "\", "\", "") & F

    End Function
    Public Function GetCurr(ByRef Nd As XmlElement) As Decimal
        On Error Resume Next
        Return CDec(Nd.InnerText)
    End Function
End Module
