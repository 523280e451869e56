''' <summary>
''' Holds the inputs and results of one SMP calculation, with each scalar field paired with an Old_
''' copy that SetOrigs fills. Unlike its sibling Rec classes, the constructor also gives RecID,
''' SSPDue, IsOk and EndDate starting values on both sides. As a result, those four compare equal
''' before the first SetOrigs, while the remaining strings start as Nothing.
''' </summary>
Public Class SMPRec
    Public RecID As String
    Public SSPDue As String
    ''' <summary>
    ''' A Boolean mixed in with the string fields. The constructor defaults it to True, not False.
    ''' </summary>
    Public IsOk As Boolean
    Public EndDate As String
    Public SMPID As Integer

    Public TotalAnnC1NICLTETH As Boolean
    Public TotalAnnC1NICGTTH As Boolean
    Public ExpectedDOB As String
    Public BDW_SUN As String
    Public BDW_SAT As String
    Public QW_SUN As String
    Public QW_SAT As String
    Public PRI_START As String
    Public MIN_SMP_START As String
    Public AWE As String
    Public CondMet As String
    Public IntSMPStartDate As String
    Public BabyBornDate As String
    Public PregRelIllStartDate As String
    Public MPPStartDate As String
    Public EarningRate As Decimal
    Public Schedule() As SchedRec
    ''' <summary>
    ''' Left as Nothing by the constructor and not covered by SetOrigs, so both arrays need
    ''' allocating before use.
    ''' </summary>
    Public WorkingDays() As WorkingDaysDets

    Public Old_RecID As String
    Public Old_SSPDue As String
    Public Old_IsOk As Boolean
    Public Old_EndDate As String
    Public Old_SMPID As Integer
    Public Old_TotalAnnC1NICLTETH As Boolean
    Public Old_TotalAnnC1NICGTTH As Boolean
    Public Old_ExpectedDOB As String
    Public Old_BDW_SUN As String
    Public Old_BDW_SAT As String
    Public Old_QW_SUN As String
    Public Old_QW_SAT As String
    Public Old_PRI_START As String
    Public Old_MIN_SMP_START As String
    Public Old_AWE As String
    Public Old_CondMet As String
    Public Old_IntSMPStartDate As String
    Public Old_BabyBornDate As String
    Public Old_PregRelIllStartDate As String
    Public Old_MPPStartDate As String
    Public Old_EarningRate As Decimal

    ''' <summary>
    ''' RecID, SSPDue and EndDate start empty and IsOk starts True, with their Old_ copies matching.
    ''' This makes a new record read as unchanged for those four fields.
    ''' </summary>
    Public Sub New()
        RecID = ""
        SSPDue = ""
        IsOk = True
        EndDate = ""
        Schedule = Nothing
        WorkingDays = Nothing

        Old_RecID = ""
        Old_SSPDue = ""
        Old_IsOk = True
        Old_EndDate = ""
    End Sub

    ''' <summary>
    ''' Snapshots all 21 scalar fields, overwriting the starting Old_ values the constructor set.
    ''' </summary>
    Public Sub SetOrigs()
        Old_RecID = RecID
        Old_SSPDue = SSPDue
        Old_IsOk = IsOk
        Old_EndDate = EndDate
        Old_SMPID = SMPID
        Old_TotalAnnC1NICLTETH = TotalAnnC1NICLTETH
        Old_TotalAnnC1NICGTTH = TotalAnnC1NICGTTH
        Old_ExpectedDOB = ExpectedDOB
        Old_BDW_SUN = BDW_SUN
        Old_BDW_SAT = BDW_SAT
        Old_QW_SUN = QW_SUN
        Old_QW_SAT = QW_SAT
        Old_PRI_START = PRI_START
        Old_MIN_SMP_START = MIN_SMP_START
        Old_AWE = AWE
        Old_CondMet = CondMet
        Old_IntSMPStartDate = IntSMPStartDate
        Old_BabyBornDate = BabyBornDate
        Old_PregRelIllStartDate = PregRelIllStartDate
        Old_MPPStartDate = MPPStartDate
        Old_EarningRate = EarningRate
    End Sub

End Class
