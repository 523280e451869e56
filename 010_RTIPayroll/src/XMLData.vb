''' <summary>
''' Appends child elements to an existing XML node, each created through the parent's owner document
''' with no namespace. Empty string values produce no element; decimals get two decimal places,
''' booleans "yes" or "no" (AddYNode writes only true), and dates yyyy-MM-dd. AddDateNode silently
''' skips strings that CDate cannot parse. An attribute is added only when both its name and value
''' are non-empty. AddNameNode and AddAddressNode wrap several fields in one element, and the
''' address is omitted when all its parts are empty. CalcTaxWk counts weeks from 6 April: 6–12 April
''' is week 1, and 13 April is week 2.
''' </summary>
Public Module XMLData

    Public Sub AddTaxNode(ByRef PN As Xml.XmlNode, ByVal TC As String, ByVal BCN As String)

        If TC = "" Then Exit Sub

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, "TaxCode", "")
        WN.InnerText = TC
        If SToB(BCN) Then
            Dim BN As Xml.XmlAttribute
            BN = PN.OwnerDocument.CreateAttribute("BasisNonCumulative")
            BN.Value = "yes"
            WN.Attributes.Append(BN)
        End If
        PN.AppendChild(WN)

    End Sub

    Public Sub AddTaxNodeFg(ByRef PN As Xml.XmlNode, ByVal TC As String, ByVal BCN As Boolean)

        If TC = "" Then Exit Sub

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, "TaxCode", "")
        WN.InnerText = TC
        If BCN Then
            Dim BN As Xml.XmlAttribute
            BN = PN.OwnerDocument.CreateAttribute("BasisNonCumulative")
            BN.Value = "yes"
            WN.Attributes.Append(BN)
        End If
        PN.AppendChild(WN)

    End Sub

    Public Sub AddNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, ByVal Vl As String)

        If Vl = "" Then Exit Sub

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")
        WN.InnerText = Vl
        PN.AppendChild(WN)

    End Sub

    Public Sub AddNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, ByVal Vl As String, ByVal AN As String, ByVal AV As String)

        If Vl = "" Then Exit Sub

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")
        WN.InnerText = Vl
        PN.AppendChild(WN)

        If AV <> "" And AN <> "" Then
            Dim WA As Xml.XmlAttribute
            WA = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Attribute, AN, "")
            WA.Value = AV
            WN.Attributes.Append(WA)
        End If

    End Sub

    Public Sub AddNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, ByVal Vl As Decimal)

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")
        WN.InnerText = Format(Vl, "0.00")
        PN.AppendChild(WN)

    End Sub

    Public Sub AddNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, ByVal Vl As Decimal, ByVal AN As String, ByVal AV As String)

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")
        WN.InnerText = Format(Vl, "0.00")
        PN.AppendChild(WN)

        If AV <> "" And AN <> "" Then
            Dim WA As Xml.XmlAttribute
            WA = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Attribute, AN, "")
            WA.Value = AV
            WN.Attributes.Append(WA)
        End If

    End Sub

    Public Sub AddNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, ByVal Vl As Boolean)
        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")
        WN.InnerText = IIf(Vl, "yes", "no")
        PN.AppendChild(WN)
    End Sub

    Public Sub AddNode(ByVal PN As Xml.XmlNode, ByVal Nm As String, ByVal Dt As Date, ByVal Blank As Boolean)
        If Blank Then Exit Sub
        AddNode(PN, Nm, Format(Dt, "yyyy-MM-dd"))
    End Sub

    Public Sub AddNode(ByVal PN As Xml.XmlNode, ByVal Nm As String, ByVal Dt As Date, ByVal Blank As Boolean, ByVal AN As String, ByVal AV As String)
        If Blank Then Exit Sub
        AddNode(PN, Nm, Format(Dt, "yyyy-MM-dd"), AN, AV)
    End Sub

    Public Sub AddDateNode(ByVal PN As Xml.XmlNode, ByVal Nm As String, ByVal fDt As String)
        Try
            Dim Dt As Date = CDate(fDt)
            AddNode(PN, Nm, Dt, False)
        Catch ex As Exception
        End Try

    End Sub

    Public Sub AddDateNode(ByVal PN As Xml.XmlNode, ByVal Nm As String, ByVal fDt As String, _
                            ByVal AN As String, ByVal AV As String)

        Try
            Dim Dt As Date = CDate(fDt)
            AddNode(PN, Nm, Dt, False, AN, AV)
        Catch ex As Exception
        End Try

    End Sub

    Public Sub AddNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, ByVal Vl As UShort)

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")
        WN.InnerText = Vl
        PN.AppendChild(WN)

    End Sub

    Public Sub AddNameNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, _
                        ByVal Ttl As String, ByVal F1 As String, ByVal F2 As String, _
                        ByVal Init As String, ByVal Sur As String)

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")

        AddNode(WN, "Ttl", Ttl)
        AddNode(WN, "Fore", F1)
        AddNode(WN, "Fore", F2)
        AddNode(WN, "Initials", Init)
        AddNode(WN, "Sur", Sur)

        PN.AppendChild(WN)

    End Sub

    Public Sub AddAddressNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, _
                        ByVal A1 As String, ByVal A2 As String, ByVal A3 As String, ByVal A4 As String, _
                        ByVal PC As String, ByVal FC As String)

        If A1 = "" And A2 = "" And A3 = "" And A4 = "" And PC = "" And FC = "" Then Exit Sub

        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")

        AddNode(WN, "Line", A1)
        AddNode(WN, "Line", A2)
        AddNode(WN, "Line", A3)
        AddNode(WN, "Line", A4)
        AddNode(WN, "UKPostcode", PC)
        AddNode(WN, "ForeignCountry", FC)

        PN.AppendChild(WN)

    End Sub

    Public Function CalcTaxWk(ByVal sDt As String) As String

        If Not IsDate(sDt) Then Return ""

        Return CalcTaxWk(CDate(sDt))

    End Function

    Public Function CalcTaxWk(ByVal Dt As Date) As UShort
        Dim TYSt As New Date(Dt.Year, 4, 6)

        If TYSt > Dt Then TYSt = TYSt.AddYears(-1)

        Return CUShort(DateDiff(DateInterval.Day, TYSt, Dt)) \ 7 + 1

    End Function

    Public Sub AddYNode(ByRef PN As Xml.XmlNode, ByVal Nm As String, ByVal Vl As Boolean)

        If Not Vl Then Exit Sub
        Dim WN As Xml.XmlNode
        WN = PN.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, Nm, "")
        WN.InnerText = "yes"
        PN.AppendChild(WN)

    End Sub

End Module
