' Looks up National Insurance, student loan and postgraduate loan values from an XML rates file
' for a given date. LoadData parses the file into m_Doc and registers the def prefix. Every
' property then builds the same date filter to choose the covering Period under NICalcData or
' SLCalcData, and reads one child element through GetCurr. The six NI threshold properties
' (BandLEL, BandST, BandPT, BandUAP, BandUEL, BandFUST) pass that value through ProcessRata, which
' scales a 52-week figure to the pay period when ProRata is set. The per-letter eme and emr values
' and the loan values are returned unscaled, and LoadData must succeed before any property is
' read.
Option Explicit On

Imports System.Xml

Partial Public Class CNICalcs

    ''' <summary>
    ''' Parsed rates document. It is created on the first LoadData, and later loads reuse the same
    ''' instance, with XmlDocument.Load replacing its content.
    ''' </summary>
    Private m_Doc As XmlDocument

    ''' <summary>
    ''' When True, the six NI band properties scale their values through ProcessRata using
    ''' WeeksInPeriod. It is read on every property call, so changing it between calls changes later
    ''' results.
    ''' </summary>
    Public ProRata As Boolean
    ''' <summary>
    ''' Number of weeks in the pay period, used only when ProRata is True. A value of zero makes
    ''' every scaled band come out as zero.
    ''' </summary>
    Public WeeksInPeriod As Short

    ''' <summary>
    ''' Binds the def prefix used in every XPath here; it stays Nothing until a LoadData gets past
    ''' the Load call.
    ''' </summary>
    Private nms As XmlNamespaceManager

    ''' <summary>
    ''' Returns False instead of throwing when the file cannot be read or parsed. nms is rebuilt
    ''' after each successful Load because it is tied to that document's NameTable.
    ''' </summary>
    Public Function LoadData(ByRef P As String) As Boolean
        Dim Success As Boolean
        If (Me.m_Doc Is Nothing) Then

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

    ''' <summary>
    ''' Default property, so an instance can be indexed directly with a date. Returns True when any
    ''' SLCalcData Period covers Dt, which lets callers tell a missing period apart before reading
    ''' loan values.
    ''' </summary>
    Default Public ReadOnly Property HasSLRates(ByVal Dt As Date) As Boolean
        Get
            Dim Res As Boolean
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            ' Dashes are stripped from StartDate and EndDate so that yyyy-MM-dd text lines up with
            ' DtS. XPath's <= and >= convert both sides to numbers, so the test is a numeric one
            ' on eight digits. A missing StartDate or EndDate counts as open-ended, and both
            ' bounds are inclusive, so a Period that ends on Dt still matches.
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement
            N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:SLCalcData/def:Period" & PerF, Me.nms), XmlElement)
            Res = Not (N Is Nothing)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same check as HasSLRates, but against the NICalcData periods that the Band, eme and emr
    ''' properties read.
    ''' </summary>
    Public ReadOnly Property HasNIRates(ByVal Dt As Date) As Boolean
        Get
            Dim Res As Boolean
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement
            N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF, Me.nms), XmlElement)
            Res = Not (N Is Nothing)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Returns the band value for the plan suffix chosen below, read from the covering SLCalcData
    ''' Period with no pro-rating.
    ''' </summary>
    Public ReadOnly Property SLBand(ByVal Dt As Date, ByVal PlanTyp As String) As Decimal
        Get
            Dim Res As Decimal
            Dim SLType As String = ""
            ' The suffix depends on both Dt and PlanTyp. On or after the later cutoff in the code,
            ' plans 4 and 2 keep their own suffix and anything else uses 1. Between the two
            ' cutoffs only plan 2 is kept, so plan 4 falls to 1. Before the earlier cutoff the
            ' suffix stays empty.
            If Dt.Date >= New Date(2021, 4, 6) Then
                Select Case PlanTyp
                    Case "4"
                        SLType = "4"
                    Case "2"
                        SLType = "2"
                    Case Else
                        SLType = "1"
                End Select
            ElseIf (Dt.Date >= New Date(2016, 4, 6)) Then
                If PlanTyp = "2" Then
                    SLType = "2"
                Else
                    SLType = "1"
                End If
            End If
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement
            ' The element name is built from the suffix, so PlanTyp "2" reads SL2Band, while an
            ' empty suffix before the earlier cutoff reads SLBand.
            N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:SLCalcData/def:Period" & PerF & "/def:SL" & SLType & "Band", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Uses the same plan-to-suffix rules as SLBand, so a change to them has to be made in both
    ''' places. The lookup reads SL1Rate, SL2Rate or SL4Rate, or SLRate before the earlier cutoff.
    ''' </summary>
    Public ReadOnly Property SLRate(ByVal Dt As Date, ByVal PlanTyp As String) As Decimal
        Get
            Dim Res As Decimal
            Dim SLType As String = ""
            If Dt.Date >= New Date(2021, 4, 6) Then
                Select Case PlanTyp
                    Case "4"
                        SLType = "4"
                    Case "2"
                        SLType = "2"
                    Case Else
                        SLType = "1"
                End Select
            ElseIf (Dt.Date >= New Date(2016, 4, 6)) Then
                If PlanTyp = "2" Then
                    SLType = "2"
                Else
                    SLType = "1"
                End If
            End If
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement
            N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:SLCalcData/def:Period" & PerF & "/def:SL" & SLType & "Rate", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Reads PGLBand from the covering SLCalcData Period; it takes no plan type and applies no
    ''' pro-rating.
    ''' </summary>
    Public ReadOnly Property PGLBand(ByVal Dt As Date) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:SLCalcData/def:Period" & PerF & "/def:PGLBand", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Companion to PGLBand, read from the same Period and also returned unscaled.
    ''' </summary>
    Public ReadOnly Property PGLRate(ByVal Dt As Date) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:SLCalcData/def:Period" & PerF & "/def:PGLRate", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' The value from GetCurr goes through ProcessRata. With ProRata set, the band is scaled to
    ''' WeeksInPeriod and rounded up to a whole unit; otherwise the stored figure is returned as it
    ''' is.
    ''' </summary>
    Public ReadOnly Property BandLEL(ByVal Dt As Date) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:BandLEL", Me.nms), XmlElement)
            Res = Me.ProcessRata(GetCurr(N))
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same lookup and scaling as BandLEL, reading BandST.
    ''' </summary>
    Public ReadOnly Property BandST(ByVal Dt As Date) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:BandST", Me.nms), XmlElement)
            Res = Me.ProcessRata(GetCurr(N))
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' When IsDirCum is True, BandDirectorPT is preferred, and BandPT from the same Period is used
    ''' only if that element is absent. When IsDirCum is False, BandDirectorPT is never read. Either
    ''' result is then pro-rated like the other NI bands.
    ''' </summary>
    Public ReadOnly Property BandPT(ByVal Dt As Date, ByVal IsDirCum As Boolean) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement
            If IsDirCum Then
                N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:BandDirectorPT", Me.nms), XmlElement)
                If N Is Nothing Then N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:BandPT", Me.nms), XmlElement)
            Else
                N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:BandPT", Me.nms), XmlElement)
            End If
            Res = Me.ProcessRata(GetCurr(N))
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as BandLEL for BandUAP. A Period lacking this element still passes the date
    ''' filter, so the missing node is handed to GetCurr.
    ''' </summary>
    Public ReadOnly Property BandUAP(ByVal Dt As Date) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:BandUAP", Me.nms), XmlElement)
            Res = Me.ProcessRata(GetCurr(N))
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as BandLEL for BandUEL, including pro-rating.
    ''' </summary>
    Public ReadOnly Property BandUEL(ByVal Dt As Date) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:BandUEL", Me.nms), XmlElement)
            Res = Me.ProcessRata(GetCurr(N))
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as BandLEL for BandFUST, also pro-rated.
    ''' </summary>
    Public ReadOnly Property BandFUST(ByVal Dt As Date) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:BandFUST", Me.nms), XmlElement)
            Res = Me.ProcessRata(GetCurr(N))
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Reads one band value for an NI category letter from the eme element, in the covering Period,
    ''' whose Let attribute equals the letter. Unlike BandLEL and the other thresholds, the value is
    ''' not pro-rated.
    ''' </summary>
    Public ReadOnly Property emeBandA(ByVal Dt As Date, ByVal fLtr As String, ByVal IsDir As Boolean) As Decimal
        Get
            Dim Res As Decimal

            Dim lfLtr As String = fLtr
            ' For a director whose Dt falls inside the fixed window in this condition (both ends
            ' inclusive), the letter gets a D prefix, so letter A looks up an eme entry with Let
            ' DA. Outside the window, or when IsDir is False, the plain letter entry is used.
            If (IsDir And Dt >= New Date(2024, 1, 6) And Dt <= New Date(2024, 4, 5)) Then lfLtr = "D" & fLtr
            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            ' Let is matched exactly, so the letter must have the same case as in the file. It is
            ' wrapped in double quotes inside the XPath.
            Dim BanF As String = "[@Let=""" & lfLtr & """]"

            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:eme" & BanF & "/def:BandA", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same letter and director-prefix handling as emeBandA, reading BandB.
    ''' </summary>
    Public ReadOnly Property emeBandB(ByVal Dt As Date, ByVal fLtr As String, ByVal IsDir As Boolean) As Decimal
        Get
            Dim Res As Decimal
            Dim lfLtr As String = fLtr
            If (IsDir And Dt >= New Date(2024, 1, 6) And Dt <= New Date(2024, 4, 5)) Then lfLtr = "D" & fLtr
            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & lfLtr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:eme" & BanF & "/def:BandB", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same letter and director-prefix handling as emeBandA, reading BandC.
    ''' </summary>
    Public ReadOnly Property emeBandC(ByVal Dt As Date, ByVal fLtr As String, ByVal IsDir As Boolean) As Decimal
        Get
            Dim Res As Decimal

            Dim lfLtr As String = fLtr
            If (IsDir And Dt >= New Date(2024, 1, 6) And Dt <= New Date(2024, 4, 5)) Then lfLtr = "D" & fLtr
            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & lfLtr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:eme" & BanF & "/def:BandC", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same letter and director-prefix handling as emeBandA, reading BandD.
    ''' </summary>
    Public ReadOnly Property emeBandD(ByVal Dt As Date, ByVal fLtr As String, ByVal IsDir As Boolean) As Decimal
        Get
            Dim Res As Decimal

            Dim lfLtr As String = fLtr
            If (IsDir And Dt >= New Date(2024, 1, 6) And Dt <= New Date(2024, 4, 5)) Then lfLtr = "D" & fLtr
            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & lfLtr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:eme" & BanF & "/def:BandD", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same letter and director-prefix handling as emeBandA, reading BandE.
    ''' </summary>
    Public ReadOnly Property emeBandE(ByVal Dt As Date, ByVal fLtr As String, ByVal IsDir As Boolean) As Decimal
        Get
            Dim Res As Decimal

            Dim lfLtr As String = fLtr
            If (IsDir And Dt >= New Date(2024, 1, 6) And Dt <= New Date(2024, 4, 5)) Then lfLtr = "D" & fLtr
            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & lfLtr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:eme" & BanF & "/def:BandE", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same letter and director-prefix handling as emeBandA, reading BandF.
    ''' </summary>
    Public ReadOnly Property emeBandF(ByVal Dt As Date, ByVal fLtr As String, ByVal IsDir As Boolean) As Decimal
        Get
            Dim Res As Decimal

            Dim lfLtr As String = fLtr
            If (IsDir And Dt >= New Date(2024, 1, 6) And Dt <= New Date(2024, 4, 5)) Then lfLtr = "D" & fLtr

            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & lfLtr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:eme" & BanF & "/def:BandF", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Reads from the emr element whose Let matches Ltr. Unlike the eme properties it has no
    ''' director parameter, so the letter is never prefixed with D, and the value is not pro-rated.
    ''' </summary>
    Public ReadOnly Property emrBandA(ByVal Dt As Date, ByVal Ltr As String) As Decimal
        Get
            Dim Res As Decimal

            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & Ltr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:emr" & BanF & "/def:BandA", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same emr lookup by exact letter as emrBandA, reading BandB.
    ''' </summary>
    Public ReadOnly Property emrBandB(ByVal Dt As Date, ByVal Ltr As String) As Decimal
        Get
            Dim Res As Decimal

            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & Ltr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:emr" & BanF & "/def:BandB", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same emr lookup by exact letter as emrBandA, reading BandC.
    ''' </summary>
    Public ReadOnly Property emrBandC(ByVal Dt As Date, ByVal Ltr As String) As Decimal
        Get
            Dim Res As Decimal

            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & Ltr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:emr" & BanF & "/def:BandC", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same emr lookup by exact letter as emrBandA, reading BandD.
    ''' </summary>
    Public ReadOnly Property emrBandD(ByVal Dt As Date, ByVal Ltr As String) As Decimal
        Get
            Dim Res As Decimal

            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & Ltr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:emr" & BanF & "/def:BandD", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same emr lookup by exact letter as emrBandA, reading BandE.
    ''' </summary>
    Public ReadOnly Property emrBandE(ByVal Dt As Date, ByVal Ltr As String) As Decimal
        Get
            Dim Res As Decimal

            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & Ltr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:emr" & BanF & "/def:BandE", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Same emr lookup by exact letter as emrBandA, reading BandF.
    ''' </summary>
    Public ReadOnly Property emrBandF(ByVal Dt As Date, ByVal Ltr As String) As Decimal
        Get
            Dim Res As Decimal

            'create the filter string
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim BanF As String = "[@Let=""" & Ltr & """]"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & PerF & "/def:emr" & BanF & "/def:BandF", Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' Treats V as a 52-week amount: divides it by 52, multiplies by WeeksInPeriod and rounds up
    ''' with RndCurr. For example, V 1000 with WeeksInPeriod 4 gives 1000 / 52 = 19.2307..., times 4
    ''' = 76.923..., which rounds up to 77. With ProRata False, the 1000 comes back unchanged.
    ''' </summary>
    Private Function ProcessRata(ByRef V As Decimal) As Decimal

        If (Me.ProRata) Then
            Return Me.RndCurr(((V / 52) * Me.WeeksInPeriod))
        Else
            Return V
        End If
    End Function

    ''' <summary>
    ''' Rounds up to the next whole unit whenever any fraction remains. Int gives the floor, so
    ''' 76.92 becomes 77 and 77.00 stays 77. For a negative value such as -2.5, Int gives -3 and the
    ''' result is -2, so this acts as a ceiling for both signs.
    ''' </summary>
    Private Function RndCurr(ByRef V As Decimal) As Decimal
        Dim I As Decimal = Int(V)
        If (V - I) > 0 Then V = I + 1
        Return V
    End Function

End Class
