''' <summary>
''' Additional statutory paternity pay, for a birth or an adoption. The qualifying week is the 15th
''' week before the expected week of childbirth, or the week the adopter was told of the match.
''' ASPP can run from 20 weeks to 52 weeks after the birth or placement, within the part of the
''' mother's or adopter's SMP or MA period left after she returned to work; each whole week pays
''' the lower of 90% of AWE and the standard rate.
''' </summary>
Public Class ASPPCalc
    Inherits StatCalcForm

    ''' <summary>
    ''' The record behind the form: LoadRec replaces it with the stored one, SaveRec writes every
    ''' box back into it before saving, and the Schedule property and CalcSchedule read and write
    ''' its Schedule and EarningRate.
    ''' </summary>
    Public ObjData As New SolveTo.ASPPRec

    ''' <summary>
    ''' Declared WithEvents so that Dates_TextChanged can handle the two options and the four
    ''' entered dates below.
    ''' </summary>
    Friend WithEvents optBirth As New RadioButton With {.Text = "Birth", .AutoSize = True}
    Friend WithEvents optAdoption As New RadioButton With {.Text = "Adoption", .AutoSize = True}
    Friend WithEvents BabyDueDate As TextBox = DateBox()
    Friend WithEvents BabyBornDate As TextBox = DateBox()
    Friend WithEvents DateMatchNotified As TextBox = DateBox()
    Friend WithEvents DateChildPlaced As TextBox = DateBox()
    ''' <summary>
    ''' The expected week and the qualifying week are filled by CalcDates, which first blanks them
    ''' on every run.
    ''' </summary>
    Friend BDW_SUN As TextBox = DateBox(True)
    Friend BDW_SAT As TextBox = DateBox(True)
    Friend QW_SUN As TextBox = DateBox(True)
    Friend QW_SAT As TextBox = DateBox(True)
    ''' <summary>
    ''' Entered by hand; ValidateData requires the end of this period and the return date, but never
    ''' checks the start.
    ''' </summary>
    Friend SC7_SMPorMAPeriodFromDt As TextBox = DateBox()
    Friend SC7_SMPorMAPeriodToDt As TextBox = DateBox()
    Friend SC7_MotherReturnedToWorkDt As TextBox = DateBox()
    ''' <summary>
    ''' Filled by CalcDates from the date of birth or placement; ValidateData keeps the chosen ASPP
    ''' period inside this window.
    ''' </summary>
    Friend PeriodCanRunFromDt As TextBox = DateBox(True)
    Friend PeriodCanRunToDt As TextBox = DateBox(True)
    Friend SelectedPeriodStartDate As TextBox = DateBox()
    Friend SelectedPeriodEndDate As TextBox = DateBox()

    ''' <summary>
    ''' Rows appear in the order they are added, so the birth and adoption dates come before the
    ''' derived weeks they produce.
    ''' </summary>
    Public Sub New()
        AddRow("Calculate ASPP for", optBirth, optAdoption)
        AddRow("Expected date of birth", BabyDueDate)
        AddRow("Date baby was born", BabyBornDate)
        AddRow("Date adopter was notified of the match", DateMatchNotified)
        AddRow("Date child was placed", DateChildPlaced)
        AddRow("Expected week of childbirth", BDW_SUN, BDW_SAT)
        AddRow("Qualifying week", QW_SUN, QW_SAT)
        AddRow("Mother's / adopter's SMP or MA period", SC7_SMPorMAPeriodFromDt, SC7_SMPorMAPeriodToDt)
        AddRow("Date mother / adopter returned to work", SC7_MotherReturnedToWorkDt)
        AddRow("ASPP can run", PeriodCanRunFromDt, PeriodCanRunToDt)
        AddRow("ASPP period", SelectedPeriodStartDate, SelectedPeriodEndDate)
        AddCommonRows()
    End Sub

    Protected Overrides ReadOnly Property Typ As String
        Get
            Return "ASPP"
        End Get
    End Property

    Protected Overrides ReadOnly Property StatID As Integer
        Get
            Return ObjData.ASPPID
        End Get
    End Property

    Protected Overrides Property Schedule As SolveTo.SchedRec()
        Get
            ' The getter and setter both go to ObjData.Schedule, so the base form and CalcSchedule
            ' work on the same array.
            Return ObjData.Schedule
        End Get
        Set(value As SolveTo.SchedRec())
            ObjData.Schedule = value
        End Set
    End Property

    Protected Overrides ReadOnly Property QWSat As String
        Get
            ' Gives the base form the text of the qualifying week's Saturday, so it is blank until
            ' CalcDates has a valid due or match date.
            Return QW_SAT.Text
        End Get
    End Property

    Private Sub Dates_TextChanged(sender As Object, e As EventArgs) Handles BabyDueDate.TextChanged, BabyBornDate.TextChanged, DateMatchNotified.TextChanged, DateChildPlaced.TextChanged, optBirth.CheckedChanged, optAdoption.CheckedChanged
        ' The IsLoading check stops the assignments made during loading from setting off a
        ' recalculation.
        If Not IsLoading Then CalcDates()
    End Sub

    ''' <summary>The expected week, the qualifying week and the window ASPP can run in.</summary>
    Friend Sub CalcDates()
        ' Blanking first means an invalid or cleared date leaves these boxes empty rather than
        ' stale, and ValidateData then refuses the form.
        For Each T As TextBox In {BDW_SUN, BDW_SAT, QW_SUN, QW_SAT, PeriodCanRunFromDt, PeriodCanRunToDt}
            T.Text = ""
        Next
        ' Only the pair of dates for the chosen case can be edited; the other pair keeps its text,
        ' and SaveRec still saves it.
        BabyDueDate.Enabled = optBirth.Checked
        BabyBornDate.Enabled = optBirth.Checked
        DateMatchNotified.Enabled = optAdoption.Checked
        DateChildPlaced.Enabled = optAdoption.Checked
        ' Date.MinValue marks "no qualifying week" for the test further down.
        Dim QW As Date = Date.MinValue
        Dim Arrival As String = ""
        If optBirth.Checked AndAlso IsDate(BabyDueDate.Text) Then
            ' The expected week runs from EWC for seven days, so BDW_SAT is always EWC plus 6
            ' days.
            Dim EWC As Date = WeekSunday(CDate(BabyDueDate.Text))
            BDW_SUN.Text = Format(EWC, "dd/MM/yyyy")
            BDW_SAT.Text = Format(EWC.AddDays(6), "dd/MM/yyyy")
            ' Fifteen weeks back is 105 days, so QW_SUN is 105 days before BDW_SUN and QW_SAT is 6
            ' days after QW_SUN.
            QW = EWC.AddDays(-15 * 7)
            Arrival = BabyBornDate.Text
        ElseIf optAdoption.Checked AndAlso IsDate(DateMatchNotified.Text) Then
            ' For an adoption the qualifying week is the week of the match notice, and the
            ' expected-week boxes stay blank.
            QW = WeekSunday(CDate(DateMatchNotified.Text))
            Arrival = DateChildPlaced.Text
        End If
        If QW <> Date.MinValue Then
            QW_SUN.Text = Format(QW, "dd/MM/yyyy")
            QW_SAT.Text = Format(QW.AddDays(6), "dd/MM/yyyy")
        End If
        ' Arrival is blank when the birth or placement date is missing, IsDate fails, and no
        ' window is set. Example: with the arrival on day 0, the window runs from day 140 to day
        ' 363 inclusive.
        If IsDate(Arrival) Then
            PeriodCanRunFromDt.Text = Format(CDate(Arrival).AddDays(20 * 7), "dd/MM/yyyy")
            PeriodCanRunToDt.Text = Format(CDate(Arrival).AddDays(52 * 7 - 1), "dd/MM/yyyy")
        End If
        ' Runs on every recalculation, whether or not any dates were found.
        SetSERText()
    End Sub

    ''' <summary>
    ''' Each check runs in turn, and the first one that fails shows its message and returns False.
    ''' The blank checks come before the date comparisons, so CDate is not reached with the empty
    ''' boxes they test.
    ''' </summary>
    Protected Overrides Function ValidateData() As Boolean
        Dim Cap As String = "   Calculate ASPP"
        If Not optBirth.Checked And Not optAdoption.Checked Then
            MsgBox("Please select whether ASPP is for a [Birth] or an [Adoption]", MsgBoxStyle.Exclamation, Cap)
        ElseIf QW_SAT.Text = "" Or PeriodCanRunFromDt.Text = "" Then
            MsgBox(If(optBirth.Checked, "Please enter valid [Expected date of birth] and [Date baby was born]", "Please enter valid [Date adopter was notified of the match] and [Date child was placed]"), MsgBoxStyle.Exclamation, Cap)
        ElseIf SC7_SMPorMAPeriodToDt.Text = "" Or SC7_MotherReturnedToWorkDt.Text = "" Then
            MsgBox("Please enter the [Mother's / adopter's SMP or MA period] and the [Date mother / adopter returned to work]", MsgBoxStyle.Exclamation, Cap)
        ElseIf SelectedPeriodStartDate.Text = "" Or SelectedPeriodEndDate.Text = "" Then
            MsgBox("Please enter a valid [ASPP period]", MsgBoxStyle.Exclamation, Cap)
        ElseIf CDate(SelectedPeriodStartDate.Text) < CDate(PeriodCanRunFromDt.Text) Or CDate(SelectedPeriodEndDate.Text) > CDate(PeriodCanRunToDt.Text) Then
            MsgBox("The [ASPP period] must fall within the dates [ASPP can run]", MsgBoxStyle.Exclamation, Cap)
        ElseIf CDate(SelectedPeriodStartDate.Text) <= CDate(SC7_MotherReturnedToWorkDt.Text) Then
            MsgBox("The [ASPP period] must start after the mother / adopter returned to work", MsgBoxStyle.Exclamation, Cap)
        ElseIf CDate(SelectedPeriodEndDate.Text) > CDate(SC7_SMPorMAPeriodToDt.Text) Then
            MsgBox("The [ASPP period] cannot end after the mother's / adopter's SMP or MA period", MsgBoxStyle.Exclamation, Cap)
        ElseIf WholeWeeks() < 1 Then
            MsgBox("The [ASPP period] must be at least one whole week", MsgBoxStyle.Exclamation, Cap)
        Else
            Return True
        End If
        Return False
    End Function

    Private Function WholeWeeks() As Integer
        ' The day count includes both ends, and integer division drops any part week. Example:
        ' start to start+6 is 7 days, giving 1 week; start to start+12 is 13 days, still 1; start
        ' to start+5 is 6 days, giving 0.
        Return ((CDate(SelectedPeriodEndDate.Text) - CDate(SelectedPeriodStartDate.Text)).Days + 1) \ 7
    End Function

    ''' <summary>Every whole week of the period at the lower of 90% of AWE and the standard rate.</summary>
    Protected Overrides Sub CalcSchedule(ByVal FAWE As Decimal, ByVal O As StatRates)
        ' The earnings-related percentage is looked up for the qualifying week's Saturday, and the
        ' same value is used for both the rate and the schedule.
        Dim QW As Date = CDate(QW_SAT.Text)
        ObjData.EarningRate = StatCalcs.CalcEarnRates(FAWE, O.EarningRelatedPercentage(QW))
        ' The standard rate goes in as a function of a date, so it is looked up for whatever dates
        ' WeeklySchedule passes rather than fixed once here.
        ObjData.Schedule = StatCalcs.WeeklySchedule(CDate(SelectedPeriodStartDate.Text), WholeWeeks(), 0, FAWE, O.EarningRelatedPercentage(QW), Function(D As Date) O.ASPPStandardRate(D))
    End Sub

    Protected Overrides Function BlankForm() As Boolean
        ' Any other box, such as a due date, may hold text while the form still counts as blank.
        Return Not optBirth.Checked And Not optAdoption.Checked And AWE.Text = "" And SelectedPeriodStartDate.Text = "" And EntCondMet.blank
    End Function

    Protected Overrides Sub LoadRec(ID As Integer)
        ' The loaded record replaces ObjData wholesale, so any schedule computed before this is no
        ' longer held by the form.
        ObjData = My.Application.DataCon.GetASPPRec(PayrollID, EmployeeID, ID)
        With ObjData
            optBirth.Checked = .CalcASPPForBirth
            optAdoption.Checked = .CalcASPPForAdpoption
            BabyDueDate.Text = .BabyDueDate
            BabyBornDate.Text = .BabyBornDate
            DateMatchNotified.Text = .DateMatchNotified
            DateChildPlaced.Text = .DateChildPlaced
            ' The derived weeks and window are loaded as stored, not worked out again.
            BDW_SUN.Text = .BDW_SUN
            BDW_SAT.Text = .BDW_SAT
            QW_SUN.Text = .QW_SUN
            QW_SAT.Text = .QW_SAT
            SC7_SMPorMAPeriodFromDt.Text = .SC7_SMPorMAPeriodFromDt
            SC7_SMPorMAPeriodToDt.Text = .SC7_SMPorMAPeriodToDt
            SC7_MotherReturnedToWorkDt.Text = .SC7_MotherReturnedToWorkDt
            PeriodCanRunFromDt.Text = .PeriodCanRunFromDt
            PeriodCanRunToDt.Text = .PeriodCanRunToDt
            SelectedPeriodStartDate.Text = .SelectedPeriodStartDate
            SelectedPeriodEndDate.Text = .SelectedPeriodEndDate
            AWE.Text = .AWE
            CondMet = .CondMet
            optLTETH.Checked = .TotalAnnC1NICLTETH
            optMTTH.Checked = .TotalAnnC1NICGTTH
        End With
    End Sub

    ''' <summary>
    ''' The boxes are written into the same ObjData that LoadRec loaded, so its ASPPID, Schedule and
    ''' EarningRate go back with the saved text.
    ''' </summary>
    Protected Overrides Sub SaveRec()
        With ObjData
            .CalcASPPForBirth = optBirth.Checked
            .CalcASPPForAdpoption = optAdoption.Checked
            .BabyDueDate = BabyDueDate.Text
            .BabyBornDate = BabyBornDate.Text
            .DateMatchNotified = DateMatchNotified.Text
            .DateChildPlaced = DateChildPlaced.Text
            .BDW_SUN = BDW_SUN.Text
            .BDW_SAT = BDW_SAT.Text
            .QW_SUN = QW_SUN.Text
            .QW_SAT = QW_SAT.Text
            .SC7_SMPorMAPeriodFromDt = SC7_SMPorMAPeriodFromDt.Text
            .SC7_SMPorMAPeriodToDt = SC7_SMPorMAPeriodToDt.Text
            .SC7_MotherReturnedToWorkDt = SC7_MotherReturnedToWorkDt.Text
            .PeriodCanRunFromDt = PeriodCanRunFromDt.Text
            .PeriodCanRunToDt = PeriodCanRunToDt.Text
            .SelectedPeriodStartDate = SelectedPeriodStartDate.Text
            .SelectedPeriodEndDate = SelectedPeriodEndDate.Text
            .AWE = AWE.Text
            .CondMet = CondMet
            .TotalAnnC1NICLTETH = optLTETH.Checked
            .TotalAnnC1NICGTTH = optMTTH.Checked
        End With
        My.Application.DataCon.SaveASPPRec(PayrollID, EmployeeID, ObjData)
    End Sub
End Class
