''' <summary>
''' Statutory maternity pay. The expected date of birth gives the expected week of childbirth
''' (EWC), the qualifying week (the 15th week before the EWC) and the earliest start (the 11th week
''' before it). Pay starts on the intended start date, or earlier on the day after the birth, or
''' on the day after a pregnancy related absence in the four weeks before the EWC. It runs for the
''' MPP weeks: the first weeks at 90% of AWE, then the lower of that and the standard rate.
''' </summary>
Public Class SMPCalc
    Inherits StatCalcForm

    ''' <summary>
    ''' The loaded record. StatID reads its SMPID and Schedule reads and writes its Schedule, so
    ''' when LoadRec replaces this object, both of them follow the new record.
    ''' </summary>
    Public ObjData As New SolveTo.SMPRec

    Friend WithEvents ExpectedDOB As TextBox = DateBox()
    ''' <summary>
    ''' The read-only boxes from here through MPPStartDate are outputs of CalcDates. It blanks all
    ''' of them before it works anything out, so an expected date that is cleared or invalid leaves
    ''' no stale results.
    ''' </summary>
    Friend BDW_SUN As TextBox = DateBox(True)
    Friend BDW_SAT As TextBox = DateBox(True)
    Friend QW_SUN As TextBox = DateBox(True)
    Friend QW_SAT As TextBox = DateBox(True)
    Friend MIN_SMP_START As TextBox = DateBox(True)
    Friend PRI_START As TextBox = DateBox(True)
    ''' <summary>
    ''' These three inputs, along with ExpectedDOB, are handled by Dates_TextChanged. A change to
    ''' any of them recomputes every derived date.
    ''' </summary>
    Friend WithEvents IntSMPStartDate As TextBox = DateBox()
    Friend WithEvents BabyBornDate As TextBox = DateBox()
    Friend WithEvents PregRelIllStartDate As TextBox = DateBox()
    Friend MPPStartDate As TextBox = DateBox(True)

    ''' <summary>
    ''' Rows appear in the order they are added. AddCommonRows comes last because it appends the
    ''' shared questions below these rows and labels CalcBtn from Typ.
    ''' </summary>
    Public Sub New()
        AddRow("Expected date of birth", ExpectedDOB)
        AddRow("Expected week of childbirth", BDW_SUN, BDW_SAT)
        AddRow("Qualifying week", QW_SUN, QW_SAT)
        AddRow("Earliest SMP start date", MIN_SMP_START)
        AddRow("Intended SMP start date", IntSMPStartDate)
        AddRow("Date baby was born", BabyBornDate)
        AddRow("Pregnancy related absence from (counts on or after)", PregRelIllStartDate, PRI_START)
        AddRow("SMP start date", MPPStartDate)
        AddCommonRows()
    End Sub

    Protected Overrides ReadOnly Property Typ As String
        Get
            Return "SMP"
        End Get
    End Property

    ''' <summary>
    ''' The base form treats a value above zero as a stored record. That decides saving on close,
    ''' whether a recalculation is blocked, and whether schedule rows can be added.
    ''' </summary>
    Protected Overrides ReadOnly Property StatID As Integer
        Get
            Return ObjData.SMPID
        End Get
    End Property

    Protected Overrides Property Schedule As SolveTo.SchedRec()
        Get
            Return ObjData.Schedule
        End Get
        Set(value As SolveTo.SchedRec())
            ObjData.Schedule = value
        End Set
    End Property

    ''' <summary>
    ''' This may be empty or not a date. Base callers test it with IsDate before they use it.
    ''' </summary>
    Protected Overrides ReadOnly Property QWSat As String
        Get
            Return QW_SAT.Text
        End Get
    End Property

    Private Sub Dates_TextChanged(sender As Object, e As EventArgs) Handles ExpectedDOB.TextChanged, IntSMPStartDate.TextChanged, BabyBornDate.TextChanged, PregRelIllStartDate.TextChanged
        ' LoadRec fills the inputs while IsLoading is True. Without this guard, each assignment
        ' would recompute and overwrite the stored derived dates as they are being loaded.
        If Not IsLoading Then CalcDates()
    End Sub

    ''' <summary>Works out the EWC, the qualifying week, the earliest start and the SMP start.</summary>
    Friend Sub CalcDates()
        For Each T As TextBox In {BDW_SUN, BDW_SAT, QW_SUN, QW_SAT, MIN_SMP_START, PRI_START, MPPStartDate}
            T.Text = ""
        Next
        If Not IsDate(ExpectedDOB.Text) Then Exit Sub
        ' WeekSunday steps back by the day number. If the expected date is a Wednesday (DayOfWeek
        ' 3), the EWC starts three days earlier.
        Dim EWC As Date = WeekSunday(CDate(ExpectedDOB.Text))
        BDW_SUN.Text = Format(EWC, "dd/MM/yyyy")
        BDW_SAT.Text = Format(EWC.AddDays(6), "dd/MM/yyyy")
        ' The qualifying week's Sunday is 105 days before the EWC Sunday and its Saturday 99 days
        ' before. The earliest start is 77 days before, and the absence cut-off is 28 days before.
        QW_SUN.Text = Format(EWC.AddDays(-15 * 7), "dd/MM/yyyy")
        QW_SAT.Text = Format(EWC.AddDays(-15 * 7 + 6), "dd/MM/yyyy")
        MIN_SMP_START.Text = Format(EWC.AddDays(-11 * 7), "dd/MM/yyyy")
        PRI_START.Text = Format(EWC.AddDays(-4 * 7), "dd/MM/yyyy")
        ' Date.MaxValue marks that there is no candidate yet. Each later candidate replaces Start
        ' only when it is earlier, so the earliest wins. For example, with an intended start the
        ' Sunday after the EWC and a birth on the Thursday before it, Start becomes that Friday.
        Dim Start As Date = Date.MaxValue
        If IsDate(IntSMPStartDate.Text) Then Start = CDate(IntSMPStartDate.Text)
        ' An absence that began before EWC minus 28 days is ignored. Only absences from PRI_START
        ' on can bring the start forward.
        If IsDate(PregRelIllStartDate.Text) AndAlso CDate(PregRelIllStartDate.Text) >= EWC.AddDays(-4 * 7) Then
            If CDate(PregRelIllStartDate.Text).AddDays(1) < Start Then Start = CDate(PregRelIllStartDate.Text).AddDays(1)
        End If
        If IsDate(BabyBornDate.Text) AndAlso CDate(BabyBornDate.Text).AddDays(1) < Start Then Start = CDate(BabyBornDate.Text).AddDays(1)
        ' With no candidate at all, MPPStartDate stays empty. ValidateData then asks for the
        ' intended start date.
        If Start <> Date.MaxValue Then MPPStartDate.Text = Format(Start, "dd/MM/yyyy")
        ' QW_SAT may have changed, so the relief question is relabelled for the new tax year.
        SetSERText()
    End Sub

    Protected Overrides Function ValidateData() As Boolean
        If ExpectedDOB.Text = "" Then
            MsgBox("Please enter a valid [Expected date of birth]", MsgBoxStyle.Exclamation, "   Calculate SMP")
        ElseIf MPPStartDate.Text = "" Then
            MsgBox("Please enter a valid [Intended SMP start date]", MsgBoxStyle.Exclamation, "   Calculate SMP")
        ElseIf BabyBornDate.Text = "" AndAlso CDate(MPPStartDate.Text) < CDate(MIN_SMP_START.Text) Then
            MsgBox("The [SMP start date] cannot be before the [Earliest SMP start date]", MsgBoxStyle.Exclamation, "   Calculate SMP")
        Else
            Return True
        End If
        Return False
    End Function

    ''' <summary>MPP weeks from the SMP start, the first weeks earnings related.</summary>
    Protected Overrides Sub CalcSchedule(ByVal FAWE As Decimal, ByVal O As StatRates)
        ' Every rate is looked up for the qualifying week's Saturday. The only exception is the
        ' standard rate, which the lambda lets WeeklySchedule ask for by date.
        Dim QW As Date = CDate(QW_SAT.Text)
        ObjData.EarningRate = StatCalcs.CalcEarnRates(FAWE, O.EarningRelatedPercentage(QW))
        ObjData.Schedule = StatCalcs.WeeklySchedule(CDate(MPPStartDate.Text), O.MPPWeeks(QW), O.MaxWeeksEarningRelated(QW), FAWE, O.EarningRelatedPercentage(QW), Function(D As Date) O.SMPStandardRate(D))
    End Sub

    Protected Overrides Function BlankForm() As Boolean
        ' Only these four inputs decide blankness. The base FormClosing skips the save for a new
        ' record when all of them are empty.
        Return ExpectedDOB.Text = "" And IntSMPStartDate.Text = "" And AWE.Text = "" And EntCondMet.blank
    End Function

    Protected Overrides Sub LoadRec(ID As Integer)
        ' This runs inside LoadData while IsLoading is True, so the stored derived dates are shown
        ' exactly as saved instead of being recomputed.
        ObjData = My.Application.DataCon.GetSMPRec(PayrollID, EmployeeID, ID)
        With ObjData
            ExpectedDOB.Text = .ExpectedDOB
            BDW_SUN.Text = .BDW_SUN
            BDW_SAT.Text = .BDW_SAT
            QW_SUN.Text = .QW_SUN
            QW_SAT.Text = .QW_SAT
            MIN_SMP_START.Text = .MIN_SMP_START
            PRI_START.Text = .PRI_START
            IntSMPStartDate.Text = .IntSMPStartDate
            BabyBornDate.Text = .BabyBornDate
            PregRelIllStartDate.Text = .PregRelIllStartDate
            MPPStartDate.Text = .MPPStartDate
            AWE.Text = .AWE
            CondMet = .CondMet
            optLTETH.Checked = .TotalAnnC1NICLTETH
            optMTTH.Checked = .TotalAnnC1NICGTTH
        End With
    End Sub

    Protected Overrides Sub SaveRec()
        ' Every box is copied back, including the derived dates. The whole record, with its SMPID
        ' and current Schedule, is then passed to SaveSMPRec.
        With ObjData
            .ExpectedDOB = ExpectedDOB.Text
            .BDW_SUN = BDW_SUN.Text
            .BDW_SAT = BDW_SAT.Text
            .QW_SUN = QW_SUN.Text
            .QW_SAT = QW_SAT.Text
            .MIN_SMP_START = MIN_SMP_START.Text
            .PRI_START = PRI_START.Text
            .IntSMPStartDate = IntSMPStartDate.Text
            .BabyBornDate = BabyBornDate.Text
            .PregRelIllStartDate = PregRelIllStartDate.Text
            .MPPStartDate = MPPStartDate.Text
            .AWE = AWE.Text
            .CondMet = CondMet
            .TotalAnnC1NICLTETH = optLTETH.Checked
            .TotalAnnC1NICGTTH = optMTTH.Checked
        End With
        My.Application.DataCon.SaveSMPRec(PayrollID, EmployeeID, ObjData)
    End Sub
End Class
