''' <summary>
''' Holds the inputs and results of one SAP calculation, with each scalar field paired with an Old_
''' copy. SetOrigs fills the Old_ copies so that later differences show what changed. Schedule and
''' WorkingDays start as Nothing and are never snapshotted.
''' </summary>
Public Class SAPRec
    Public SAPID As Integer
    Public DateMatchNotified As String
    Public DateChildPlaced As String
    Public BDW_SUN As String
    Public BDW_SAT As String
    Public QW_SUN As String
    Public QW_SAT As String
    Public AWE As String
    Public CondMet As String
    Public PeriodCanRunFromDt As String
    Public SelectedStartDate As String
    Public TotalAnnC1NICLTETH As Boolean
    Public TotalAnnC1NICGTTH As Boolean
    Public EarningRate As Decimal
    Public Schedule() As SchedRec
    ''' <summary>
    ''' Both arrays must be allocated by the caller before use, because the constructor sets them to
    ''' Nothing.
    ''' </summary>
    Public WorkingDays() As WorkingDaysDets

    Public Old_SAPID As Integer
    Public Old_DateMatchNotified As String
    Public Old_DateChildPlaced As String
    Public Old_BDW_SUN As String
    Public Old_BDW_SAT As String
    Public Old_QW_SUN As String
    Public Old_QW_SAT As String
    Public Old_AWE As String
    Public Old_CondMet As String
    Public Old_PeriodCanRunFromDt As String
    Public Old_SelectedStartDate As String
    Public Old_TotalAnnC1NICLTETH As Boolean
    Public Old_TotalAnnC1NICGTTH As Boolean
    Public Old_EarningRate As Decimal

    Public Sub New()
        Schedule = Nothing
        WorkingDays = Nothing
    End Sub

    ''' <summary>
    ''' Copies all 14 scalar fields. The arrays are left out, so swapping Schedule leaves no trace
    ''' in the Old_ fields.
    ''' </summary>
    Public Sub SetOrigs()
        Old_SAPID = SAPID
        Old_DateMatchNotified = DateMatchNotified
        Old_DateChildPlaced = DateChildPlaced
        Old_BDW_SUN = BDW_SUN
        Old_BDW_SAT = BDW_SAT
        Old_QW_SUN = QW_SUN
        Old_QW_SAT = QW_SAT
        Old_AWE = AWE
        Old_CondMet = CondMet
        Old_PeriodCanRunFromDt = PeriodCanRunFromDt
        Old_SelectedStartDate = SelectedStartDate
        Old_TotalAnnC1NICLTETH = TotalAnnC1NICLTETH
        Old_TotalAnnC1NICGTTH = TotalAnnC1NICGTTH
        Old_EarningRate = EarningRate
    End Sub

End Class
