' Reads a tax-rates XML file and returns the bands in force on a date for the default, Scottish or
' Welsh rate set. LoadData must succeed first, because it fills the document and the namespace
' manager that maps the def prefix every query uses. Rates gathers every band of the matching sets
' into one cBands, while Rate picks a single band by its code.
Imports System.Xml
Imports System.Xml.XPath
Friend Enum Region
    None = 0
    Welsh = 1
    Scot = 2
End Enum
Friend Class cTaxRates
    Private m_Doc As XmlDocument
    Private nms As XmlNamespaceManager
    Public Function LoadData(ByRef P As String) As Boolean
        ' load the rates xml
        If m_Doc Is Nothing Then m_Doc = New XmlDocument
        Try
            m_Doc.Load(P)
            ' The manager is built only after Load succeeds; a failed load returns False and
            ' leaves nms as it was.
            nms = New XmlNamespaceManager(m_Doc.NameTable)
            nms.AddNamespace("def", "TaxRates.xsd")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Default Public ReadOnly Property Rates(ByVal Dt As Date, ByVal Reg As Region) As cBands
        Get
            Dim nd As XmlNodeList
            Dim z As New cBands
            Dim y = Format(Dt, "yyyyMMdd")
            ' Hyphens are stripped so that XPath 1.0 compares the dates as numbers: for 6 April
            ' 2015, y is 20150406, and a set with StartDate 2015-04-06 and no EndDate matches. A
            ' missing StartDate or EndDate leaves that end of the window open.
            Dim Fil = "[(translate(./def:StartDate,'-','')<='" & y & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & y & "' or not(./def:EndDate))]"

            ' Region.None and any other value fall through to the default Rates section.
            Select Case Reg
                Case Region.Welsh
                    nd = m_Doc.SelectNodes("def:VELROLIXTaxRates/def:TaxCalcData/def:CRates/def:CRate" & Fil & "/def:Band", nms)
                Case Region.Scot
                    nd = m_Doc.SelectNodes("def:VELROLIXTaxRates/def:TaxCalcData/def:SRates/def:SRate" & Fil & "/def:Band", nms)
                Case Else
                    nd = m_Doc.SelectNodes("def:VELROLIXTaxRates/def:TaxCalcData/def:Rates/def:Rate" & Fil & "/def:Band", nms)
            End Select
            z.AddBands(nd, nms)
            Return z

        End Get
    End Property
    ''' <summary>
    ''' True when a rate set for the region is in force on Dt.
    ''' </summary>
    Public Function HasRates(ByVal Dt As Date, ByVal Reg As Region) As Boolean
        Return Rates(Dt, Reg).Count > 0
    End Function
    Public ReadOnly Property Rate(ByVal Dt As Date, ByVal C As String, ByVal Reg As Region) As cBand
        Get
            Dim z As New cBand
            Dim nd As XmlElement
            Dim y = Format(Dt, "yyyyMMdd")
            Dim Fil = "[(translate(./def:StartDate,'-','')<='" & y & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & y & "' or not(./def:EndDate))]"
            ' Matches only the band whose Code equals C exactly, with C wrapped in double quotes.
            Dim Fil2 = "[./def:Code=" & Chr(34) & C & Chr(34) & "]"
            Select Case Reg
                Case Region.Welsh
                    nd = m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:TaxCalcData/def:CRates/def:CRate" & Fil & "/def:Band" & Fil2, nms)
                Case Region.Scot
                    nd = m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:TaxCalcData/def:SRates/def:SRate" & Fil & "/def:Band" & Fil2, nms)
                Case Else
                    nd = m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:TaxCalcData/def:Rates/def:Rate" & Fil & "/def:Band" & Fil2, nms)
            End Select
            ' If no band matches, nd is Nothing, and CreateBand leaves an empty code with a zero
            ' rate and threshold.
            CreateBand(z, nd, nms)
            Return z
        End Get
    End Property
End Class
