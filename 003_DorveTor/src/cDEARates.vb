' Reads deduction rates from an XML rates file. LoadData parses the file and registers the def
' prefix for the TaxRates.xsd namespace. Each property then builds an XPath that picks the Period
' whose date bounds cover the given day and reads one value from it. LoadData must succeed before
' any property is read, because the properties use m_Doc and nms directly.
Option Explicit On

Imports System.Xml

''' <summary>
''' Same loading rules as CNICalcs: LoadData returns False on any failure, and the properties need a
''' successful load first.
''' </summary>
Partial Public Class cDEACalc

    Private m_Doc As XmlDocument

    Private nms As XmlNamespaceManager

    Public Function LoadData(ByRef P As String) As Boolean
        Dim Success As Boolean
        If Me.m_Doc Is Nothing Then
            Me.m_Doc = New XmlDocument
        End If
        Try

            Me.m_Doc.Load(P)
            Me.nms = New XmlNamespaceManager(Me.m_Doc.NameTable)
            Me.nms.AddNamespace("def", "TaxRates.xsd")
            Success = True
        Catch ex As Exception
            Success = False
        End Try
        Return Success
    End Function

    Default Public ReadOnly Property HasDEARates(ByVal Dt As Date) As Boolean
        Get
            Dim Res As Boolean
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement
            N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:DEACalcData/def:Period" & PerF, Me.nms), XmlElement)
            Res = Not (N Is Nothing)
            N = Nothing
            Return Res
        End Get
    End Property

    Public ReadOnly Property DEARate(ByVal Dt As Date, ByVal AdjNetPay As Decimal, ByVal RT As String, ByVal Freq As String) As Decimal
        Get
            Dim Res As Decimal

            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            ' Both bounds are inclusive, so an AdjNetPay of 250 matches a Range From 200 To 250
            ' and also one From 250 To 300; SelectSingleNode then takes the first match in
            ' document order.
            Dim RngF As String = "[./def:From<= " & AdjNetPay & " and ./def:To >= " & AdjNetPay & "]"
            ' RT and Freq are spliced in as element names under the Period, so they must match the
            ' child element names in the file exactly.
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:DEACalcData/def:Period" & PerF & "/def:" & RT & "/def:" & Freq & "/def:Range" & RngF & "/def:Rate", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

End Class
