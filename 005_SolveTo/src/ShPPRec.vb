''' <summary>
''' Holds the inputs and results of one ShPP calculation as public fields, with each scalar field
''' paired with an Old_ copy. Beyond the fields shared with the ASPP record, it adds IsMother and
''' NoConsWeek, and both are part of the snapshot. The constructor sets only the two arrays to
''' Nothing, so the strings also start as Nothing. SetOrigs copies the scalars, after which any
''' field that differs from its Old_ copy has changed since that call.
''' </summary>
Public Class ShPPRec
    Public ShPPID As Integer
    Public CalcShPPForBirth As Boolean
    Public CalcShPPForAdpoption As Boolean
    Public IsMother As Boolean
    Public BabyDueDate As String
    Public BabyBornDate As String
    Public DateMatchNotified As String
    Public DateChildPlaced As String
    Public BDW_SUN As String
    Public BDW_SAT As String
    Public QW_SUN As String
    Public QW_SAT As String
    Public AWE As String
    Public CondMet As String
    Public PeriodCanRunFromDt As String
    Public PeriodCanRunToDt As String
    Public SelectedPeriodStartDate As String
    Public SelectedPeriodEndDate As String
    Public TotalAnnC1NICLTETH As Boolean
    Public TotalAnnC1NICGTTH As Boolean
    ''' <summary>
    ''' NoConsWeek is held as a string, so it must be converted before any numeric use.
    ''' </summary>
    Public NoConsWeek As String
    Public EarningRate As Decimal
    Public Schedule() As SchedRec
    ''' <summary>
    ''' Neither array is snapshotted by SetOrigs, and both start as Nothing.
    ''' </summary>
    Public WorkingDays() As WorkingDaysDets

    Public Old_ShPPID As Integer
    Public Old_CalcShPPForBirth As Boolean
    Public Old_CalcShPPForAdpoption As Boolean
    Public Old_IsMother As Boolean
    Public Old_BabyDueDate As String
    Public Old_BabyBornDate As String
    Public Old_DateMatchNotified As String
    Public Old_DateChildPlaced As String
    Public Old_BDW_SUN As String
    Public Old_BDW_SAT As String
    Public Old_QW_SUN As String
    Public Old_QW_SAT As String
    Public Old_AWE As String
    Public Old_CondMet As String
    Public Old_PeriodCanRunFromDt As String
    Public Old_PeriodCanRunToDt As String
    Public Old_SelectedPeriodStartDate As String
    Public Old_SelectedPeriodEndDate As String
    Public Old_TotalAnnC1NICLTETH As Boolean
    Public Old_TotalAnnC1NICGTTH As Boolean
    Public Old_NoConsWeek As String
    Public Old_EarningRate As Decimal

    ''' <summary>
    ''' Booleans default to False and Integers to 0 without explicit assignment. Only the arrays are
    ''' set here, to Nothing.
    ''' </summary>
    Public Sub New()
        Schedule = Nothing
        WorkingDays = Nothing
    End Sub

    ''' <summary>
    ''' Copies all 22 scalar fields, including IsMother and NoConsWeek. Call this at the point that
    ''' later changes should be measured from.
    ''' </summary>
    Public Sub SetOrigs()
        Old_ShPPID = ShPPID
        Old_CalcShPPForBirth = CalcShPPForBirth
        Old_CalcShPPForAdpoption = CalcShPPForAdpoption
        Old_IsMother = IsMother
        Old_BabyDueDate = BabyDueDate
        Old_BabyBornDate = BabyBornDate
        Old_DateMatchNotified = DateMatchNotified
        Old_DateChildPlaced = DateChildPlaced
        Old_BDW_SUN = BDW_SUN
        Old_BDW_SAT = BDW_SAT
        Old_QW_SUN = QW_SUN
        Old_QW_SAT = QW_SAT
        Old_AWE = AWE
        Old_CondMet = CondMet
        Old_PeriodCanRunFromDt = PeriodCanRunFromDt
        Old_PeriodCanRunToDt = PeriodCanRunToDt
        Old_SelectedPeriodStartDate = SelectedPeriodStartDate
        Old_SelectedPeriodEndDate = SelectedPeriodEndDate
        Old_TotalAnnC1NICLTETH = TotalAnnC1NICLTETH
        Old_TotalAnnC1NICGTTH = TotalAnnC1NICGTTH
        Old_NoConsWeek = NoConsWeek
        Old_EarningRate = EarningRate
    End Sub

End Class
