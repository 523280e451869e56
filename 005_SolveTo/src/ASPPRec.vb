''' <summary>
''' Holds the inputs and results of one ASPP calculation as public fields, and pairs each scalar
''' field with an Old_ copy. The constructor sets only the two arrays, so every string field starts
''' as Nothing until a caller fills it in. SetOrigs copies each scalar field into its Old_ twin.
''' After that call, any field that no longer matches its Old_ value has changed since the snapshot.
''' Schedule and WorkingDays have no Old_ copies and are never part of that snapshot.
''' </summary>
Public Class ASPPRec
    Public ASPPID As Integer
    Public CalcASPPForBirth As Boolean
    Public CalcASPPForAdpoption As Boolean
    Public BabyDueDate As String
    Public BabyBornDate As String
    Public DateMatchNotified As String
    Public DateChildPlaced As String
    Public BDW_SUN As String
    Public BDW_SAT As String
    Public QW_SUN As String
    Public QW_SAT As String
    Public AWE As String
    Public SC7_SMPorMAPeriodFromDt As String
    Public SC7_SMPorMAPeriodToDt As String
    Public SC7_MotherReturnedToWorkDt As String
    Public CondMet As String
    Public PeriodCanRunFromDt As String
    Public PeriodCanRunToDt As String
    Public SelectedPeriodStartDate As String
    Public SelectedPeriodEndDate As String
    Public TotalAnnC1NICLTETH As Boolean
    Public TotalAnnC1NICGTTH As Boolean
    Public EarningRate As Decimal
    ''' <summary>
    ''' Left as Nothing by the constructor, so a caller must allocate Schedule and WorkingDays
    ''' before indexing them or taking their bounds.
    ''' </summary>
    Public Schedule() As SchedRec
    Public WorkingDays() As WorkingDaysDets

    ''' <summary>
    ''' Mirrors the scalar fields above one for one. These fields change only when SetOrigs runs, so
    ''' until the first call they hold the type defaults: 0, False or Nothing.
    ''' </summary>
    Public Old_ASPPID As Integer
    Public Old_CalcASPPForBirth As Boolean
    Public Old_CalcASPPForAdpoption As Boolean
    Public Old_BabyDueDate As String
    Public Old_BabyBornDate As String
    Public Old_DateMatchNotified As String
    Public Old_DateChildPlaced As String
    Public Old_BDW_SUN As String
    Public Old_BDW_SAT As String
    Public Old_QW_SUN As String
    Public Old_QW_SAT As String
    Public Old_AWE As String
    Public Old_SC7_SMPorMAPeriodFromDt As String
    Public Old_SC7_SMPorMAPeriodToDt As String
    Public Old_SC7_MotherReturnedToWorkDt As String
    Public Old_CondMet As String
    Public Old_PeriodCanRunFromDt As String
    Public Old_PeriodCanRunToDt As String
    Public Old_SelectedPeriodStartDate As String
    Public Old_SelectedPeriodEndDate As String
    Public Old_TotalAnnC1NICLTETH As Boolean
    Public Old_TotalAnnC1NICGTTH As Boolean
    Public Old_EarningRate As Decimal

    Public Sub New()
        Schedule = Nothing
        WorkingDays = Nothing
    End Sub

    ''' <summary>
    ''' Call this at the point that later changes should be measured from. Strings in .NET are
    ''' immutable, so a later assignment to a field never alters its Old_ copy.
    ''' </summary>
    Public Sub SetOrigs()
        Old_ASPPID = ASPPID
        Old_CalcASPPForBirth = CalcASPPForBirth
        Old_CalcASPPForAdpoption = CalcASPPForAdpoption
        Old_BabyDueDate = BabyDueDate
        Old_BabyBornDate = BabyBornDate
        Old_DateMatchNotified = DateMatchNotified
        Old_DateChildPlaced = DateChildPlaced
        Old_BDW_SUN = BDW_SUN
        Old_BDW_SAT = BDW_SAT
        Old_QW_SUN = QW_SUN
        Old_QW_SAT = QW_SAT
        Old_AWE = AWE
        Old_SC7_SMPorMAPeriodFromDt = SC7_SMPorMAPeriodFromDt
        Old_SC7_SMPorMAPeriodToDt = SC7_SMPorMAPeriodToDt
        Old_SC7_MotherReturnedToWorkDt = SC7_MotherReturnedToWorkDt
        Old_CondMet = CondMet
        Old_PeriodCanRunFromDt = PeriodCanRunFromDt
        Old_PeriodCanRunToDt = PeriodCanRunToDt
        Old_SelectedPeriodStartDate = SelectedPeriodStartDate
        Old_SelectedPeriodEndDate = SelectedPeriodEndDate
        Old_TotalAnnC1NICLTETH = TotalAnnC1NICLTETH
        Old_TotalAnnC1NICGTTH = TotalAnnC1NICGTTH
        Old_EarningRate = EarningRate
    End Sub
End Class
