' Answers statutory payroll rate queries for a given date by reading an XML rates file and picking
' the period node that covers that date. Each public property picks one of three sections
' (StatPaytData, SSPCalcData or NICalcData) through a date-matching lookup, then reads a child
' value through GetNodeText and the Converters helpers. The Prev* properties use PrevPeriod
' instead, which sorts the StatPaytData periods by date and steps back one from the period
' covering the date. Doc reloads and reparses the file on every access, so nothing is cached
' between calls.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.IO
Public Class StatRates
    ''' <summary>
    ''' Removes every xmlns or xmlns:prefix attribute with a double-quoted value, so the unprefixed
    ''' XPath paths used below can match elements that would otherwise sit in a default namespace.
    ''' </summary>
    Protected Function stripDocumentNamespace(ByVal xml As String) As String
        Return Regex.Replace(xml, "(xmlns:?[^=]*=[""][^""]*[""])", "", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
    End Function
    Protected ReadOnly Property RatesFiles
        Get
            Return Properties.xmlPath & "TaxRates.xml"
        End Get
    End Property
    ''' <summary>
    ''' Opens Properties.RatesFile read-only, strips namespace declarations and parses the text into
    ''' a fresh XmlDocument on every Get, so each rate lookup reads the file again.
    ''' </summary>
    Protected ReadOnly Property Doc As XmlDocument
        Get
            Dim ats As New FileStream(Properties.RatesFile, FileMode.Open, FileAccess.Read)
            Dim atr As New StreamReader(ats)
            Dim s As String = stripDocumentNamespace(atr.ReadToEnd)
            atr.Close()
            ats.Close()
            Dim NDoc As New XmlDocument
            NDoc.LoadXml(s)
            Doc = NDoc
        End Get
    End Property
    ''' <summary>
    ''' Holds one period node with its parsed date range; a missing or empty date becomes an open
    ''' bound (MinValue or MaxValue), so a period with no EndDate runs on indefinitely.
    ''' </summary>
    Class NodeData
        Public StartDate As Date
        Public EndDate As Date
        Public Node As XmlNode
        ''' <summary>
        ''' CDate parses the node text using the current culture, and a value it cannot parse raises
        ''' an exception here rather than being skipped.
        ''' </summary>
        Sub New(ByVal SD As String, ByVal ED As String, ByVal fNode As XmlNode)
            Node = fNode
            If SD = "" Then
                StartDate = Date.MinValue
            Else
                StartDate = CDate(SD)
            End If
            If ED = "" Then
                EndDate = Date.MaxValue
            Else
                EndDate = CDate(ED)
            End If

        End Sub
    End Class
    ''' <summary>
    ''' Orders periods by StartDate, then by EndDate when starts are equal; for two periods both
    ''' starting 20240406, the one ending sooner sorts first.
    ''' </summary>
    Class NodeDateComparer
        Implements IComparer(Of NodeData)

        Public Function Compare(x As NodeData, y As NodeData) As Integer Implements IComparer(Of NodeData).Compare
            Dim CmpResult As Integer = Date.Compare(x.StartDate, y.StartDate)
            If CmpResult = 0 Then
                CmpResult = Date.Compare(x.EndDate, y.EndDate)
            End If
            Return CmpResult

        End Function
    End Class
    ''' <summary>
    ''' Default property, so an instance can be indexed directly by date; returns Nothing when no
    ''' StatPaytData period covers Dt.
    ''' </summary>
    Default Protected ReadOnly Property Period(ByVal Dt As Date) As XmlNode
        Get
            Dim XPth As New StringBuilder

            Dim StrtDt As New StringBuilder
            Dim EndDt As New StringBuilder

            ' translate strips the dashes from the stored date, and XPath 1.0 compares the two
            ' sides as numbers: for Dt of 6 April 2024 the text 2024-04-06 becomes 20240406 and is
            ' tested against '20240406'. A missing StartDate matches any date.
            StrtDt.AppendFormat("((translate(StartDate,'-','')<='{0}') or (not(StartDate)))", Format(Dt, "yyyyMMdd"))
            EndDt.AppendFormat("((translate(EndDate,'-','')>='{0}') or (not(EndDate)))", Format(Dt, "yyyyMMdd"))
            XPth.AppendFormat("VELROLIXTaxRates/StatPaytData/Period[{0} and {1}]", StrtDt.ToString, EndDt.ToString)
            ' SelectSingleNode returns the first matching Period in document order, so if ranges
            ' overlap the earlier node in the file wins.
            Return Me.Doc.SelectSingleNode(XPth.ToString)
        End Get
    End Property
    ''' <summary>
    ''' Same date test as Period, applied to the SSPCalcData section.
    ''' </summary>
    Protected ReadOnly Property SSPPeriod(ByVal Dt As Date) As XmlNode
        Get
            Dim XPth As New StringBuilder

            Dim StrtDt As New StringBuilder
            Dim EndDt As New StringBuilder

            StrtDt.AppendFormat("((translate(StartDate,'-','')<='{0}') or (not(StartDate)))", Format(Dt, "yyyyMMdd"))
            EndDt.AppendFormat("((translate(EndDate,'-','')>='{0}') or (not(EndDate)))", Format(Dt, "yyyyMMdd"))
            XPth.AppendFormat("VELROLIXTaxRates/SSPCalcData/Period[{0} and {1}]", StrtDt.ToString, EndDt.ToString)
            Return Me.Doc.SelectSingleNode(XPth.ToString)
        End Get
    End Property
    ''' <summary>
    ''' Returns the StatPaytData period that sorts immediately before the one covering Dt, or
    ''' Nothing when there are no periods, no period covers Dt, or the covering period is first in
    ''' sorted order.
    ''' </summary>
    Protected ReadOnly Property PrevPeriod(ByVal Dt As Date) As XmlNode
        Get
            Dim NDts As XmlNodeList = Me.Doc.SelectNodes("VELROLIXTaxRates/StatPaytData/Period")
            If NDts.Count > 0 Then
                Dim [aND](0 To NDts.Count - 1) As NodeData
                Dim PInd As Integer
                For i As Integer = 0 To NDts.Count - 1
                    ' A missing StartDate or EndDate element yields an empty string from
                    ' GetNodeText, which NodeData turns into an open bound.
                    [aND](i) = New NodeData(GetNodeText(NDts.Item(i), "StartDate"), GetNodeText(NDts.Item(i), "EndDate"), NDts.Item(i))

                Next
                ' Sorting means the previous period is found by date order rather than by its
                ' position in the file.
                Array.Sort([aND], New NodeDateComparer)
                PInd = -1
                For i As Integer = 0 To UBound([aND])
                    ' Bounds are inclusive at both ends, and the first covering period in sorted
                    ' order is taken; with periods A and B sorted in that order and Dt inside B,
                    ' PInd becomes the index of A.
                    If Dt >= [aND](i).StartDate And Dt <= [aND](i).EndDate Then
                        PInd = i - 1
                        Exit For
                    End If
                Next
                If PInd >= 0 Then
                    Return [aND](PInd).Node
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same date test as Period, applied to the NICalcData section.
    ''' </summary>
    Protected ReadOnly Property NIPeriod(ByVal Dt As Date) As XmlNode
        Get
            Dim XPth As New StringBuilder

            Dim StrtDt As New StringBuilder
            Dim EndDt As New StringBuilder

            StrtDt.AppendFormat("((translate(StartDate,'-','')<='{0}') or (not(StartDate)))", Format(Dt, "yyyyMMdd"))
            EndDt.AppendFormat("((translate(EndDate,'-','')>='{0}') or (not(EndDate)))", Format(Dt, "yyyyMMdd"))
            XPth.AppendFormat("VELROLIXTaxRates/NICalcData/Period[{0} and {1}]", StrtDt.ToString, EndDt.ToString)
            Return Me.Doc.SelectSingleNode(XPth.ToString)
        End Get
    End Property
    Public ReadOnly Property LEL(ByVal Dt As Date) As Decimal
        Get
            Dim Nd As XmlNode = NIPeriod(Dt)
            Return GetNodeDec(Nd, "BandLEL")
        End Get
    End Property
    ''' <summary>
    ''' True when the matching SSP period has at least one DailyRate element; GetNoNode gives 0 when
    ''' no SSP period covers Dt.
    ''' </summary>
    Public ReadOnly Property DoesSSPRateExist(ByVal Dt As Date) As Boolean
        Get
            Dim No As Integer = GetNoNode(SSPPeriod(Dt), "SSP/DailyRate")
            Return No >= 1
        End Get
    End Property
    Public ReadOnly Property SSPDailyRate(ByVal Dt As Date, ByVal NoDays As Integer) As Decimal
        Get
            ' Builds a numeric attribute predicate; for NoDays 3 the path is
            ' SSP/DailyRate[@NoDays=3], choosing the rate row for that many qualifying days.
            Return GetNodeDec(SSPPeriod(Dt), "SSP/DailyRate[@NoDays=" & NoDays & "]")
        End Get
    End Property
    Public ReadOnly Property SSPRecoverable(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(SSPPeriod(Dt), "SSP/Recoverable")
        End Get
    End Property
    Public ReadOnly Property SSPMaxWeeks(ByVal Dt As Date) As Integer
        Get
            Return GetNodeInt(SSPPeriod(Dt), "SSP/MaxWeeks")
        End Get
    End Property
    Public ReadOnly Property SSPMaxLinkPIW(ByVal Dt As Date) As Integer
        Get
            Return GetNodeInt(SSPPeriod(Dt), "SSP/MaxLinkPIW")
        End Get
    End Property
    Public ReadOnly Property MPPWeeks(ByVal Dt As Date) As Integer
        Get
            Return GetNodeInt(Period(Dt), "SMP/MPPWeeks")
        End Get
    End Property
    Public ReadOnly Property APPWeeks(ByVal Dt As Date) As Integer
        Get
            Return GetNodeInt(Period(Dt), "SAP/APPWeeks")
        End Get
    End Property
    Public ReadOnly Property SMPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "SMP/SMPStandardRate")
        End Get
    End Property

    Public ReadOnly Property OSPPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "SPP/OSPPStandardRate")
        End Get
    End Property
    Public ReadOnly Property ASPPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "SPP/ASPPStandardRate")
        End Get
    End Property
    Public ReadOnly Property ShPPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "ShPP/ShPPStandardRate")
        End Get
    End Property
    Public ReadOnly Property SAPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "SAP/SAPStandardRate")
        End Get
    End Property
    ''' <summary>
    ''' When PrevPeriod returns Nothing, GetNodeText yields an empty string, and that empty text is
    ''' what Converters.CDecS receives. The other Prev* properties below follow the same pattern.
    ''' </summary>
    Public ReadOnly Property PrevSMPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Dim Nd As XmlNode = PrevPeriod(Dt)
            Return GetNodeDec(Nd, "SMP/SMPStandardRate")
        End Get
    End Property

    Public ReadOnly Property PrevOSPPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Dim Nd As XmlNode = PrevPeriod(Dt)
            Return GetNodeDec(Nd, "SPP/OSPPStandardRate")
        End Get
    End Property
    Public ReadOnly Property PrevASPPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Dim Nd As XmlNode = PrevPeriod(Dt)
            Return GetNodeDec(Nd, "SPP/ASPPStandardRate")
        End Get
    End Property
    Public ReadOnly Property PrevShPPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Dim Nd As XmlNode = PrevPeriod(Dt)
            Return GetNodeDec(Nd, "ShPP/ShPPStandardRate")
        End Get
    End Property
    Public ReadOnly Property PrevSAPStandardRate(ByVal Dt As Date) As Decimal
        Get
            Dim Nd As XmlNode = PrevPeriod(Dt)
            Return GetNodeDec(Nd, "SAP/SAPStandardRate")
        End Get
    End Property
    Public ReadOnly Property ContEmpWeeks(ByVal Dt As Date) As Integer
        Get
            Return GetNodeInt(Period(Dt), "MISC/ContEmpWeeks")
        End Get
    End Property
    Public ReadOnly Property SERThreshold(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "MISC/SERThreshold")
        End Get
    End Property
    Public ReadOnly Property SERRecovery(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "MISC/SERRecovery")
        End Get
    End Property
    Public ReadOnly Property Comp(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "MISC/Comp")
        End Get
    End Property

    Public ReadOnly Property StandardRecovery(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "MISC/StandardRecovery")
        End Get
    End Property
    Public ReadOnly Property EarningRelatedPercentage(ByVal Dt As Date) As Decimal
        Get
            Return GetNodeDec(Period(Dt), "MISC/EarningRelatedPercentage")
        End Get
    End Property
    Public ReadOnly Property MaxWeeksEarningRelated(ByVal Dt As Date) As Integer
        Get
            Return GetNodeInt(Period(Dt), "MISC/MaxWeeksEarningRelated")
        End Get
    End Property
    Public ReadOnly Property MaxKitDays(ByVal Dt As Date) As Integer
        Get
            Return GetNodeInt(Period(Dt), "MISC/MaxKitDays")
        End Get
    End Property
    ''' <summary>
    ''' Counts the nodes matching XPth under Nd, treating a missing period node as zero matches
    ''' rather than raising an error.
    ''' </summary>
    Protected Function GetNoNode(ByVal Nd As XmlNode, ByVal XPth As String) As Integer
        If Nd Is Nothing Then
            Return 0
        Else
            Return Nd.SelectNodes(XPth).Count
        End If
    End Function
    ''' <summary>
    ''' Returns the value of an attribute or the inner text of an element, and an empty string when
    ''' Nd is Nothing, the path matches nothing or the selection throws. Callers therefore cannot
    ''' tell a missing value from an empty one.
    ''' </summary>
    Protected Function GetNodeText(ByVal Nd As XmlNode, ByVal XPth As String) As String
        Dim Res As String = ""
        Try
            Dim t As XmlNode = Nd.SelectSingleNode(XPth)
            If Not t Is Nothing Then
                If t.NodeType = XmlNodeType.Attribute Then
                    Res = t.Value
                Else
                    Res = t.InnerText
                End If
            End If
        Catch ex As Exception
            ' do nothing as node doesn't exist
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Decimal and integer readers share GetNodeText, so every missing-node case reaches the
    ''' Converters helpers as an empty string.
    ''' </summary>
    Protected Function GetNodeDec(ByVal Nd As XmlNode, ByVal XPth As String) As Decimal
        Return Converters.CDecS(GetNodeText(Nd, XPth))
    End Function
    Protected Function GetNodeInt(ByVal Nd As XmlNode, ByVal XPth As String) As Integer
        Return Converters.CDecI(GetNodeText(Nd, XPth))
    End Function
End Class
