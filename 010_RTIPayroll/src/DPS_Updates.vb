' Loads a saved DPS coding notice file and lists each P6/P6B or P9 notice in the UpdTaxCode dialog
' for the payroll given by prID. GetXMLObj parses the file with its namespace declarations
' removed. PopLV builds one list row per notice from the column paths, asks the data connection
' whether each notice matches, then shows the dialog.
Imports System.IO
Imports System.Xml
Imports System.Text.RegularExpressions
Module DPS_Updates
    ''' <summary>
    ''' Accepts yyyy-MM-dd with years 2000 to 2999. Days 01 to 29 pass for any month, 30 for every
    ''' month but February, and 31 only for the seven long months, so 2024-04-31 fails.
    ''' </summary>
    Const DateString = "^(2[0-9]{3})-((0[1-9]|1[0-2])-(0[1-9]|[12][0-9])|(0[13-9]|1[0-2])-(30)|(0[13578]|1[02])-(31))$"
    ''' <summary>
    ''' Any type other than P6 or P9 does nothing.
    ''' </summary>
    Public Sub TaxCodesUpd(Typ As String, file As String, prID As Long)
        Select Case Typ
            Case "P6"
                P6TaxCodeUpdates(file, prID)
            Case "P9"
                P9TaxCodeUpdates(file, prID)

        End Select
    End Sub

    Public Sub P6TaxCodeUpdates(Filename As String, prID As Long)
        Dim XMLDoc = GetXMLObj(Filename)
        If Not (XMLDoc Is Nothing) Then
            Dim XP As String = "DPSretrieveResponse/"
            ' Dropping the root step lets the same path serve files rooted at DPSretrieveResponse
            ' and files rooted at DPSdata.
            If XMLDoc.SelectSingleNode("DPSretrieveResponse") Is Nothing Then XP = ""
            ' Each string after the notice path is one list column. A "|" joins several values
            ' into that column: Surname|Forename shows as "Surname, Forename", and TaxRegime with
            ' TaxCode run together, so S and 1257L give S1257L.
            PopLV(prID, XMLDoc, XP & "DPSdata/CodingNoticesP6P6B", "EmployerRef", "Name/Surname|Name/Forename", "NINO", "WorksNumber", "EffectiveDate", "CodingUpdate/TaxCode/@TaxRegime|CodingUpdate/TaxCode", "CodingUpdate/TaxCode/@Week1Month1Indicator")
        End If
    End Sub

    Public Sub P9TaxCodeUpdates(Filename As String, prID As Long)
        Dim XMLDoc = GetXMLObj(Filename)
        If Not (XMLDoc Is Nothing) Then
            Dim XP As String = "DPSretrieveResponse/"
            If XMLDoc.SelectSingleNode("DPSretrieveResponse") Is Nothing Then XP = ""
            PopLV(prID, XMLDoc, XP & "DPSdata/CodingNoticeP9", "EmployerRef", "Name/Surname|Name/Forename", "NINO", "WorksNumber", "EffectiveDate", "CodingUpdate/TaxCode/@TaxRegime|CodingUpdate/TaxCode", "CodingUpdate/TaxCode/@Week1Month1Indicator")
        End If
    End Sub
    ''' <summary>
    ''' Only xmlns declarations are removed, so element names must be unprefixed, since a prefix
    ''' left without its declaration makes LoadXml fail. An empty file gives Nothing.
    ''' </summary>
    Private Function GetXMLObj(Filename As String) As XmlDocument
        Dim Result As XmlDocument
        Dim FS As New FileStream(Filename, FileMode.Open, FileAccess.Read)
        Dim SR As New StreamReader(FS)
        Dim XMS = stripDocumentNamespace(SR.ReadToEnd)
        SR.Close()
        FS.Close()
        If XMS = "" Then
            Result = Nothing
        Else
            'Create a new XML File...
            Result = New XmlDocument
            Result.LoadXml(XMS)
        End If

        'Return the result
        Return Result
    End Function
    Private Function stripDocumentNamespace(ByVal xml As String) As String
        Return Regex.Replace(xml, "(xmlns:?[^=]*=[""][^""]*[""])", "", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
    End Function
    ''' <summary>
    ''' Each row takes the first column as item text and one subitem per further column, then a
    ''' final subitem with the match message; the row Tag is "True" or "False". Cells that held a
    ''' date keep the raw yyyy-MM-dd text in their Tag. The dialog opens only when at least one
    ''' notice is found.
    ''' </summary>
    Private Sub PopLV(prID As Long, XMLDoc As XmlDocument, XPath As String, ParamArray P() As String)
        If P.Length > 0 Then
            Dim XNL = XMLDoc.SelectNodes(XPath)
            If XNL.Count > 0 Then
                Dim dlg As New UpdTaxCode
                dlg.prID = prID
                dlg.lvUTaxCode.Items.Clear()
                For i = 0 To XNL.Count - 1
                    Dim OT As String = ""
                    Dim N = GetText(XNL(i), P(0), OT)
                    Dim LVI = dlg.lvUTaxCode.Items.Add(N)
                    If OT <> "" Then
                        LVI.SubItems(0).Tag = OT
                    End If
                    For si = 1 To P.Length - 1
                        LVI.SubItems.Add(GetText(XNL(i), P(si), OT))
                        If OT <> "" Then
                            LVI.SubItems(si).Tag = OT
                        End If
                    Next

                    Dim MatchMsg As String = ""

                    If IsMatched(prID, XNL(i), MatchMsg) Then
                        LVI.Tag = "True"
                    Else
                        LVI.Tag = "False"
                    End If
                    LVI.SubItems.Add(MatchMsg)
                Next

                dlg.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Values found by one path are joined with a space, and the results of the paths with ", ",
    ''' except the tax code pair, which uses no separator. A date such as 2024-04-06 shows as
    ''' 06/04/2024, with its raw text returned through Orig; if there are several dates, the last
    ''' one wins.
    ''' </summary>
    Private Function GetText(Node As XmlNode, XPath As String, Optional ByRef Orig As String = "") As String
        Dim X = Split(XPath, "|")
        Dim ISTC As Boolean = XPath = "CodingUpdate/TaxCode/@TaxRegime|CodingUpdate/TaxCode"
        Dim Res As String = ""
        Orig = ""
        For i = 0 To UBound(X)
            Dim XMCol As XmlNodeList = Node.SelectNodes(X(i))
            Dim XM As String = ""
            For xi As Integer = 0 To XMCol.Count - 1
                Dim R As String
                If XMCol(xi).NodeType = XmlNodeType.Attribute Then
                    R = XMCol(xi).Value
                Else
                    R = XMCol(xi).InnerText
                End If
                If IsDateString(R) Then
                    Orig = R
                    R = Format(CDate(R), "dd/MM/yyyy")
                End If
                If ISTC Then
                    XM = AddStr(XM, R, "")
                Else
                    XM = AddStr(XM, R, " ")
                End If
            Next

            If ISTC Then
                Res = AddStr(Res, XM, "")
            Else
                Res = AddStr(Res, XM, ", ")
            End If
        Next

        Return Res
    End Function

    Private Function IsDateString(S As String) As Boolean
        Return Regex.IsMatch(S, DateString)
    End Function

    ''' <summary>
    ''' The separator is added only when both trimmed parts are non-empty, so "" and "x" give "x".
    ''' </summary>
    Private Function AddStr(Str1 As String, Str2 As String, Sep As String) As String
        Dim S1 = Trim(Str1), S2 = Trim(Str2)
        Dim SP As String = Misc.IIf(Sep = "", " ", Sep)
        Return S1 & Misc.IIf((S1 <> "") And (S2 <> ""), Sep, "") & S2
    End Function

    ''' <summary>
    ''' The message shown in the row's last column comes back through MatchMsg from
    ''' IsTaxcodeMatched.
    ''' </summary>
    Private Function IsMatched(prID As Long, Node As XmlNode, ByRef MatchMsg As String) As Boolean
        MatchMsg = ""
        'Do we have a match
        With My.Application.DataCon
            Return .IsTaxcodeMatched(prID, GetText(Node, "NINO"), GetText(Node, "WorksNumber"), MatchMsg)
        End With
    End Function

End Module
