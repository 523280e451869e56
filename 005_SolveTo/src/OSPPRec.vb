''' <summary>
''' Holds the inputs and results of one OSPP calculation as public fields, and pairs each scalar
''' field with an Old_ copy that SetOrigs fills. Only Schedule is set in the constructor, so the
''' strings start as Nothing. Schedule is not part of the snapshot.
''' </summary>
Public Class OSPPRec
    Public OSPPID As Integer
    Public CalcOSPPForBirth As Boolean
    Public CalcOSPPForAdpoption As Boolean
    Public ExpectedDOB As String
    Public BabyBornDate As String
    Public DateMatchNotified As String
    Public DateChildPlaced As String
    Public BDW_SUN As String
    Public BDW_SAT As String
    Public QW_SUN As String
    Public QW_SAT As String
    Public AWE As String
    Public CondMet As String
    Public OSPPStartDate As String
    ''' <summary>
    ''' NumWeeks is kept as a string like the dates, so any arithmetic on it needs a conversion by
    ''' the caller.
    ''' </summary>
    Public NumWeeks As String
    Public TotalAnnC1NICLTETH As Boolean
    Public TotalAnnC1NICGTTH As Boolean
    Public EarningRate As Decimal
    ''' <summary>
    ''' The only array here. The constructor leaves it Nothing, so it must be allocated before use.
    ''' </summary>
    Public Schedule() As SchedRec

    Public Old_OSPPID As Integer
    Public Old_CalcOSPPForBirth As Boolean
    Public Old_CalcOSPPForAdpoption As Boolean
    Public Old_ExpectedDOB As String
    Public Old_BabyBornDate As String
    Public Old_DateMatchNotified As String
    Public Old_DateChildPlaced As String
    Public Old_BDW_SUN As String
    Public Old_BDW_SAT As String
    Public Old_QW_SUN As String
    Public Old_QW_SAT As String
    Public Old_AWE As String
    Public Old_CondMet As String
    Public Old_OSPPStartDate As String
    Public Old_NumWeeks As String
    Public Old_TotalAnnC1NICLTETH As Boolean
    Public Old_TotalAnnC1NICGTTH As Boolean
    Public Old_EarningRate As Decimal

    Public Sub New()
        Schedule = Nothing
    End Sub

    ''' <summary>
    ''' Snapshots all 18 scalar fields. After this call, a field differs from its Old_ copy only if
    ''' it was assigned a different value later.
    ''' </summary>
    Public Sub SetOrigs()
        Old_OSPPID = OSPPID
        Old_CalcOSPPForBirth = CalcOSPPForBirth
        Old_CalcOSPPForAdpoption = CalcOSPPForAdpoption
        Old_ExpectedDOB = ExpectedDOB
        Old_BabyBornDate = BabyBornDate
        Old_DateMatchNotified = DateMatchNotified
        Old_DateChildPlaced = DateChildPlaced
        Old_BDW_SUN = BDW_SUN
        Old_BDW_SAT = BDW_SAT
        Old_QW_SUN = QW_SUN
        Old_QW_SAT = QW_SAT
        Old_AWE = AWE
        Old_CondMet = CondMet
        Old_OSPPStartDate = OSPPStartDate
        Old_NumWeeks = NumWeeks
        Old_TotalAnnC1NICLTETH = TotalAnnC1NICLTETH
        Old_TotalAnnC1NICGTTH = TotalAnnC1NICGTTH
        Old_EarningRate = EarningRate
    End Sub
End Class
