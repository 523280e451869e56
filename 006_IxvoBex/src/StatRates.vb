Imports System.Xml
Imports System.Text.RegularExpressions
''' <summary>
''' The statutory pay rates the Converter moves scheduled payments to, read from the rates file
''' Settings\xml\TaxRates.xml under the data folder (StatPaytData periods, as the program reads them).
''' </summary>
Friend Class StatRates
    Public Shared Function Doc(DataFiles As String) As XmlDocument
        Dim fle As String = DataFiles
        If fle <> "" And Not (fle.EndsWith("\")) Then fle &= "\"
        fle &= "Settings\xml\TaxRates.xml"
        ' The default namespace is removed so that the plain XPath paths match.
        Dim s As String = Regex.Replace(My.Computer.FileSystem.ReadAllText(fle), "(xmlns:?[^=]*=[""][^""]*[""])", "", RegexOptions.IgnoreCase)
        Doc = New XmlDocument
        Doc.LoadXml(s)
    End Function

    ''' <summary>
    ''' For the period in force today: D its start, NA its standard rate for Typ (SMP, OSPP, ASPP,
    ''' SAP or ShPP), and A the rate of the period before it. Without such periods the rates are 0.
    ''' </summary>
    Public Shared Sub GetRates(Doc As XmlDocument, Typ As String, ByRef NA As Decimal, ByRef A As Decimal, ByRef D As Date)
        Dim Pth As String = ""
        Select Case UCase(Typ)
            Case "SMP" : Pth = "SMP/SMPStandardRate"
            Case "OSPP" : Pth = "SPP/OSPPStandardRate"
            Case "ASPP" : Pth = "SPP/ASPPStandardRate"
            Case "SAP" : Pth = "SAP/SAPStandardRate"
            Case "SHPP" : Pth = "ShPP/ShPPStandardRate"
        End Select
        NA = 0 : A = 0 : D = Date.MinValue
        Dim Cur As XmlNode = Nothing, Prev As XmlNode = Nothing
        Dim CurStart As Date = Date.MinValue, PrevStart As Date = Date.MinValue
        For Each Nd As XmlNode In Doc.SelectNodes("VELROLIXTaxRates/StatPaytData/Period")
            Dim S As Date = NodeDate(Nd, "StartDate", Date.MinValue)
            If S <= Now.Date AndAlso NodeDate(Nd, "EndDate", Date.MaxValue) >= Now.Date AndAlso Cur Is Nothing Then
                Cur = Nd : CurStart = S
            End If
        Next
        If Cur Is Nothing Then Exit Sub
        For Each Nd As XmlNode In Doc.SelectNodes("VELROLIXTaxRates/StatPaytData/Period")
            Dim S As Date = NodeDate(Nd, "StartDate", Date.MinValue)
            If S < CurStart AndAlso (Prev Is Nothing OrElse S > PrevStart) Then Prev = Nd : PrevStart = S
        Next
        D = CurStart
        NA = NodeDec(Cur, Pth)
        If Prev IsNot Nothing Then A = NodeDec(Prev, Pth)
    End Sub

    Private Shared Function NodeDate(Nd As XmlNode, P As String, Def As Date) As Date
        Dim N As XmlNode = Nd.SelectSingleNode(P)
        If N Is Nothing OrElse N.InnerText = "" Then Return Def
        Return Date.ParseExact(N.InnerText, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
    End Function
    Private Shared Function NodeDec(Nd As XmlNode, P As String) As Decimal
        Dim N As XmlNode = Nd.SelectSingleNode(P)
        If N Is Nothing OrElse Not IsNumeric(N.InnerText) Then Return 0
        Return Decimal.Parse(N.InnerText, Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
