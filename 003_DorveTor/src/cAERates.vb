Option Explicit On

Imports System.Xml

''' <summary>
''' Same loading rules as CNICalcs: LoadData returns False on any failure, and the properties need a
''' successful load first.
''' </summary>
Partial Public Class cAECalc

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

    Default Public ReadOnly Property HasAERates(ByVal Dt As Date) As Boolean
        Get
            Dim Res As Boolean
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim N As XmlElement
            N = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:AutoEnrolCalcData/def:Period" & PerF, Me.nms), XmlElement)
            Res = Not (N Is Nothing)
            N = Nothing
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' The pay frequency is chosen by the Freq attribute on Rate rather than by proration, so each
    ''' frequency needs its own Rate entry in the period. ProRata in CNICalcs has no effect on these
    ''' values.
    ''' </summary>
    Public ReadOnly Property AELowerLevel(ByVal Dt As Date, ByVal Freq As String) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim FreqF As String = "[@Freq='" & Freq & "']"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:AutoEnrolCalcData/def:Period" & PerF & "/def:QualifyingEarnings/def:LowerLevel/def:Rate" & FreqF, Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res

        End Get
    End Property


    ''' <summary>
    ''' Same Period and Freq selection as AELowerLevel, read under UpperLevel. The two paths should
    ''' be kept in step.
    ''' </summary>
    Public ReadOnly Property AEUpperLevel(ByVal Dt As Date, ByVal Freq As String) As Decimal
        Get
            Dim Res As Decimal
            Dim DtS As String = Format(Dt, "yyyyMMdd")
            Dim PerF As String = "[(translate(./def:StartDate,'-','')<='" & DtS & "' or not(./def:StartDate)) and (translate(./def:EndDate,'-','')>='" & DtS & "' or not(./def:EndDate))]"
            Dim FreqF As String = "[@Freq='" & Freq & "']"
            Dim N As XmlElement = CType(Me.m_Doc.SelectSingleNode("def:VELROLIXTaxRates/def:AutoEnrolCalcData/def:Period" & PerF & "/def:QualifyingEarnings/def:UpperLevel/def:Rate" & FreqF, Me.nms), XmlElement)
            Res = GetCurr(N)
            N = Nothing
            Return Res

        End Get
    End Property


End Class
