' Windows form that records an employee's birth or adoption details for an OSPP claim. It derives
' the due (or placement) week and the qualifying week, checks entitlement, and builds a one- or
' two-week payment schedule. LoadData fills the header and, for an existing record, ObjData and
' the controls; while IsLoading is set, the change events raised by that filling are not copied
' back. After loading, each handled input change goes through SaveRecord into ObjData, the shared
' record that CalcOSPPBtn turns into weekly rows. The data layer persists ObjData on calculation
' and on close, and saves schedule-only edits through RefreshScheduleList.
Imports System.ComponentModel

Public Class SPPCalc
    ''' <summary>
    ''' Passed to every data-layer call; both LoadData overloads set them before any such call runs.
    ''' </summary>
    Public PayrollID As Integer
    Public EmployeeID As Integer
    ''' <summary>
    ''' Set for the length of LoadData so that TextChanged and CheckedChanged events raised while
    ''' controls are filled skip SaveRecord and CalcDates, which would otherwise copy half-filled
    ''' controls back into ObjData.
    ''' </summary>
    Private IsLoading As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard for ShowHideLabel, because setting OSPPEntCondMet there raises
    ''' StatusChanged, which calls ShowHideLabel again.
    ''' </summary>
    Private ISFlagSetting As Boolean = False
    Private EndDate As String

    ''' <summary>
    ''' The record being edited. It starts empty for a new claim, is replaced by GetOSPPRec for an
    ''' existing one, and holds the generated schedule.
    ''' </summary>
    Public ObjData As New SolveTo.OSPPRec

    ''' <summary>
    ''' Saves an existing record (OSPPID above zero) even if cleared, and saves a new one only when
    ''' at least one input was filled. SaveRecord runs first so the latest control values reach
    ''' ObjData.
    ''' </summary>
    Private Sub SPPCalc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ObjData.OSPPID > 0 Or Not BlankForm() Then
            SaveRecord()
            My.Application.DataCon.SaveOSPPRec(PayrollID, EmployeeID, ObjData)
        End If
    End Sub

    ''' <summary>
    ''' True only when all four text inputs are empty and the entitlement control is still blank;
    ''' any one filled value makes the form worth saving.
    ''' </summary>
    Private Function BlankForm() As Boolean
        If ExpDOB.Text = "" And BabyBornDate.Text = "" And AWE.Text = "" And OSPPEntCondMet.blank And OSPP_StartDate.Text = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' DataRangeCol is set on the schedule list before anything else. The form then opens on the
    ''' details panel, and the NIC threshold captions and date labels are set from the current
    ''' option state.
    ''' </summary>
    Private Sub SPPCalc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lvSchedule.DataRangeCol = 0

        ShowHidePanel("D")
        SetTDDate()
        setOptions()
    End Sub

    Private Sub DTB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ExpDOB.KeyPress, OSPP_StartDate.KeyPress, BabyBornDate.KeyPress
        WizardValidation.ValidateDate(sender, e)
    End Sub

    ''' <summary>
    ''' Normalises any parseable entry to dd/MM/yyyy and clears anything unparseable. A non-empty
    ''' date box therefore normally holds a valid date by the time Validate_Data calls CDate on it.
    ''' </summary>
    Private Sub DTB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ExpDOB.Validating, OSPP_StartDate.Validating, BabyBornDate.Validating
        Dim Tb As TextBox = CType(sender, TextBox)
        If Not Tb.Text = "" Then
            If IsDate(Tb.Text) Then
                Tb.Text = Format(CDate(Tb.Text), "dd/MM/yyyy")
            Else
                Tb.Text = ""
            End If
        End If
    End Sub

    Private Sub Amt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AWE.KeyPress
        ValidateAmountTB(sender, e)
    End Sub

    ''' <summary>
    ''' Non-numeric text is cleared rather than kept, so AWE is either empty or in the shape
    ''' produced by Converters.CFSDec5.
    ''' </summary>
    Private Sub Amt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles AWE.Validating
        Dim Tb As TextBox = CType(sender, TextBox)
        If Not Tb.Text = "" Then
            If IsNumber(Tb.Text) Then
                Tb.Text = Converters.CFSDec5(Tb.Text)
            Else
                Tb.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' BabyBornDate is also wired to Dts_TextChanged, so a change to it runs SaveRecord from both
    ''' handlers.
    ''' </summary>
    Private Sub ExpDOB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpDOB.TextChanged, BabyBornDate.TextChanged
        CalcDates()
        SaveRecord()
    End Sub

    Private Sub Dts_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OSPP_StartDate.TextChanged, AWE.TextChanged, BabyBornDate.TextChanged
        SaveRecord()
    End Sub

    ''' <summary>
    ''' Passes False so that a "No" answer is kept rather than reset to blank. ShowHideLabel then
    ''' refreshes the label and the calculate button before the answer is saved.
    ''' </summary>
    Private Sub OSPPEntCondMet_StatusChanged(ByVal IsYes As Boolean, ByVal IsNo As Boolean, ByVal isBlank As Boolean) Handles OSPPEntCondMet.StatusChanged
        ShowHideLabel(False)
        SaveRecord()
    End Sub

    Private Sub opt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLTETH.CheckedChanged, optMTTH.CheckedChanged, opt2Wk.CheckedChanged, opt1Wk.CheckedChanged
        SaveRecord()
    End Sub

    ''' <summary>
    ''' Switching between birth and adoption reuses the same two date boxes under new captions, so
    ''' the weeks are recalculated and the record is remapped by SaveRecord.
    ''' </summary>
    Private Sub opt2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCalcOSPPForBirth.CheckedChanged, optCalcOSPPForAdoption.CheckedChanged
        setOptions()
        CalcDates()
        SaveRecord()
    End Sub

    ''' <summary>
    ''' Runs only when not loading and when a qualifying-week Saturday exists, since that date
    ''' bounds the payment search.
    ''' </summary>
    Private Sub CalcAWEBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcAWEBtn.Click
        If CalcDates() AndAlso IsDate(QW_SAT.Text) Then
            Dim MaxDate As String = My.Application.DataCon.MaxPaymentDate(PayrollID, EmployeeID, QW_SAT.Text, GeneralCalcs.GetTaxYrEndDate(Now.Date))
            Dim StartDate As String = ""

            If MaxDate <> "" Then
                ' Looks for the payment reached eight weeks before the latest one and starts the
                ' window the day after it. For example, if MaxDate is a Friday and the payment
                ' found for the Friday 56 days earlier falls on that same day, the window starts
                ' on the Saturday that follows. With no earlier payment, StartDate stays empty.
                Dim SDate As Date = DateAdd(DateInterval.WeekOfYear, -8, CDate(MaxDate))
                Dim TmpDate As String = My.Application.DataCon.MaxPaymentDate(PayrollID, EmployeeID, SDate, GeneralCalcs.GetTaxYrEndDate(Now.Date))
                If TmpDate <> "" Then
                    StartDate = Format(CDate(TmpDate).AddDays(1), "yyyy-MM-dd")
                End If
            End If


            ' The AWE dialog is given the window and the AWE box itself through CSTextBox, so the
            ' figure it works out can land directly in this form's AWE field.
            Dim objAWE As New AWECalc
            objAWE.NoDP = 5
            objAWE.PayrollID = PayrollID
            objAWE.EmployeeID = EmployeeID
            objAWE.FromDate.Text = Converters.FormatD(StartDate)
            objAWE.ToDate.Text = Converters.FormatD(MaxDate)
            objAWE.CSTextBox = AWE
            objAWE.CalcGross()
            objAWE.ShowDialog()
            objAWE.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Validate_Data runs every precondition first. DeleteSchedule then discards the old rows only
    ''' when no week is paid or linked, which Validate_Data has already required.
    ''' </summary>
    Private Sub CalcOSPPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcOSPPBtn.Click
        If Validate_Data() Then
            DeleteSchedule()

            Dim SR As New StatRates
            Dim Rate As Decimal = Converters.CDecS(AWE.Text)

            ' SR.LEL is divided by 52 to give a weekly limit. For example, an annual figure of
            ' 5200 gives 100, so an AWE of 99.50 fails.
            Dim LEL As Decimal = SR.LEL(QW_SAT.Text) / 52
            ' On failure the entitlement is forced to "No" and StatChanged replays the status
            ' handler, which disables CalcOSPPBtn and shows the explanatory label before the
            ' routine exits without building a schedule.
            If Rate < LEL Then
                MsgBox("The average weekly earnings are less than lower earnings limit and therefore the OSPP entitlement conditions are not satisfied.", MsgBoxStyle.Exclamation, "   Calculate OSPP")
                OSPPEntCondMet.No = True
                StatChanged()

                Exit Sub
            End If

            SaveRecord()

            Dim StartDate As Date = CDate(OSPP_StartDate.Text)
            ' The headline earning rate uses the percentage in force at the end of the qualifying
            ' week, while each row below uses the percentage for its own start date.
            ObjData.EarningRate = StatCalcs.CalcEarnRates(Rate, SR.EarningRelatedPercentage(CDate(QW_SAT.Text)))
            Dim NumWeeks As Integer = ObjData.NumWeeks
            ' NumWeeks comes from the just-saved option buttons; Validate_Data guarantees it is 1
            ' or 2, giving one or two rows.
            ReDim ObjData.Schedule(NumWeeks - 1)
            For i As Integer = 0 To NumWeeks - 1
                ObjData.Schedule(i) = New SolveTo.SchedRec
                With ObjData.Schedule(i)
                    ' The standard-rate cap is looked up per week, so a rate change falling
                    ' between week 1 and week 2 applies only to the later week.
                    Dim Limit As Decimal = SR.OSPPStandardRate(StartDate.AddDays(7 * i))
                    .WeekNo = i + 1
                    ' Formatting then parsing drops any time part; each row covers seven days,
                    ' start plus 7*i through start plus 7*i+6.
                    .StartDate = CDate(Format(StartDate.AddDays(7 * i), "dd/MM/yyyy"))
                    .EndDate = CDate(Format(StartDate.AddDays(7 * i + 6), "dd/MM/yyyy"))
                    .Amount = StatCalcs.CalcEarnRates(Rate, SR.EarningRelatedPercentage(StartDate.AddDays(7 * i)))

                    ' The paid amount is the lower of the earnings-related figure and the standard
                    ' rate.
                    If Limit < .Amount Then .Amount = Limit
                End With
            Next

            ' Persists the record with its new schedule, then switches to the schedule panel,
            ' which repopulates the list.
            My.Application.DataCon.SaveOSPPRec(PayrollID, EmployeeID, ObjData)
            ShowHidePanel("S")
        End If
    End Sub

    Private Sub DetsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetsBtn.Click
        ShowHidePanel("D")
    End Sub

    Private Sub SchBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchBtn.Click
        ShowHidePanel("S")
    End Sub

    Private Sub ExportToExcelBTn_Click(sender As Object, e As EventArgs) Handles ExportToExcelBTn.Click
        exportToExcel(lvSchedule)
    End Sub
    ''' <summary>
    ''' Opens a new claim: no record is fetched, the entitlement starts blank, and StatChanged sets
    ''' the label and disables calculation.
    ''' </summary>
    Public Sub LoadData(ByVal prID As Integer, ByVal empID As Integer)
        IsLoading = True
        PayrollID = prID
        EmployeeID = empID

        Dim EmployeeName As String = "", TitleNI As String = ""
        My.Application.DataCon.PopulateHeader(prID, empID, EmployeeName, TitleNI, "")

        Me.EmployeeName.Text = EmployeeName
        Me.WorkNo.Text = TitleNI
        OSPPEntCondMet.blank = True
        StatChanged()
        IsLoading = False
    End Sub

    ''' <summary>
    ''' Opens an existing claim by ID. The header is filled first, then ObjData is replaced and
    ''' pushed into the controls while IsLoading suppresses write-back.
    ''' </summary>
    Public Sub LoadData(ByVal prID As Integer, ByVal empID As Integer, ByVal ID As Integer)
        IsLoading = True
        PayrollID = prID
        EmployeeID = empID

        Dim EmployeeName As String = "", TitleNI As String = ""
        My.Application.DataCon.PopulateHeader(prID, empID, EmployeeName, TitleNI, "")

        Me.EmployeeName.Text = EmployeeName
        Me.WorkNo.Text = TitleNI

        ' ObjData is replaced before ShowRecord, because ShowRecord reads every control value from
        ' it.
        ObjData = My.Application.DataCon.GetOSPPRec(prID, empID, ID)


        ShowRecord()
        StatChanged()

        IsLoading = False
    End Sub

    ''' <summary>
    ''' Copies the controls into ObjData; it does nothing while loading, so events raised by
    ''' ShowRecord cannot overwrite the fetched record.
    ''' </summary>
    Private Sub SaveRecord()
        If Not IsLoading Then
            ObjData.CalcOSPPForBirth = optCalcOSPPForBirth.Checked
            ObjData.CalcOSPPForAdpoption = optCalcOSPPForAdoption.Checked
            ' The two shared date boxes map to different fields by mode, and the pair not in use
            ' is blanked. If neither mode is checked, all four date fields keep their previous
            ' values.
            If optCalcOSPPForBirth.Checked Then
                ObjData.ExpectedDOB = ExpDOB.Text
                ObjData.BabyBornDate = BabyBornDate.Text
                ObjData.DateMatchNotified = ""
                ObjData.DateChildPlaced = ""
            ElseIf optCalcOSPPForAdoption.Checked Then
                ObjData.ExpectedDOB = ""
                ObjData.BabyBornDate = ""
                ObjData.DateMatchNotified = ExpDOB.Text
                ObjData.DateChildPlaced = BabyBornDate.Text
            End If
            ObjData.BDW_SUN = BDW_SUN.Text
            ObjData.BDW_SAT = BDW_SAT.Text
            ObjData.QW_SUN = QW_SUN.Text
            ObjData.QW_SAT = QW_SAT.Text
            ObjData.AWE = AWE.Text
            ' Stored as "yes", "no" or empty; if the control reports none of the three, CondMet is
            ' left unchanged.
            If OSPPEntCondMet.Yes Then
                ObjData.CondMet = "yes"
            ElseIf OSPPEntCondMet.No Then
                ObjData.CondMet = "no"
            ElseIf OSPPEntCondMet.blank Then
                ObjData.CondMet = ""
            End If
            ObjData.OSPPStartDate = OSPP_StartDate.Text
            ' NumWeeks 0 means no length chosen, which Validate_Data rejects before any schedule
            ' is built.
            If opt1Wk.Checked Then
                ObjData.NumWeeks = 1
            ElseIf opt2Wk.Checked Then
                ObjData.NumWeeks = 2
            Else
                ObjData.NumWeeks = 0
            End If
            ObjData.TotalAnnC1NICLTETH = optLTETH.Checked
            ObjData.TotalAnnC1NICGTTH = optMTTH.Checked
        End If
    End Sub

    ''' <summary>
    ''' Setting controls here raises their change events, which are harmless only because LoadData
    ''' has IsLoading set.
    ''' </summary>
    Private Sub ShowRecord()
        optCalcOSPPForBirth.Checked = ObjData.CalcOSPPForBirth
        optCalcOSPPForAdoption.Checked = ObjData.CalcOSPPForAdpoption

        If optCalcOSPPForBirth.Checked Then
            ExpDOB.Text = ObjData.ExpectedDOB
            BabyBornDate.Text = ObjData.BabyBornDate
        ElseIf optCalcOSPPForAdoption.Checked Then
            ExpDOB.Text = ObjData.DateMatchNotified
            BabyBornDate.Text = ObjData.DateChildPlaced
        End If

        BDW_SUN.Text = ObjData.BDW_SUN
        BDW_SAT.Text = ObjData.BDW_SAT
        QW_SUN.Text = ObjData.QW_SUN
        QW_SAT.Text = ObjData.QW_SAT
        AWE.Text = ObjData.AWE
        OSPPEntCondMet.Yes = SToB(ObjData.CondMet)
        OSPP_StartDate.Text = ObjData.OSPPStartDate

        ' Both week options are cleared first so a stored NumWeeks of 0 leaves neither selected.
        opt1Wk.Checked = False
        opt2Wk.Checked = False
        Select Case ObjData.NumWeeks
            Case 1
                opt1Wk.Checked = True
            Case 2
                opt2Wk.Checked = True
            Case Else
        End Select
        optLTETH.Checked = ObjData.TotalAnnC1NICLTETH
        optMTTH.Checked = ObjData.TotalAnnC1NICGTTH
    End Sub

    Private Sub ShowHidePanel(ByVal opt As String)
        'Panel = d then we are showing the Details Panel
        'Panel = s then we are showing the Schedule Panel

        Dim ShowDets As Boolean = (UCase(opt) = "D")
        ' Any letter other than D or S hides both panels. Each panel's button is disabled while
        ' that panel is showing.
        Dim ShowSch As Boolean = (UCase(opt) = "S")

        OSPPDets.Visible = ShowDets
        DetsBtn.Enabled = Not ShowDets
        OSPPSched.Visible = ShowSch
        SchBtn.Enabled = Not ShowSch

        ' The schedule list is rebuilt from ObjData each time it is shown, so it reflects any
        ' recalculation.
        If ShowSch Then PopSchedule()
    End Sub

    ''' <summary>
    ''' Chooses the date that decides which tax year and threshold the NIC question shows: today by
    ''' default, or the qualifying-week Sunday when it is a date on or after the fixed cutoff in the
    ''' condition.
    ''' </summary>
    Private Sub SetTDDate()
        Dim TDDate As Date = Now

        If IsDate(QW_SUN.Text) AndAlso CDate(QW_SUN.Text) >= #4/6/2013# Then
            TDDate = CDate(QW_SUN.Text)
        End If

        Dim TYrStart As Date = GeneralCalcs.GetTaxYrStartDate(TDDate)
        ' Steps back one year, so the caption names the tax year before the one containing TDDate.
        TYrStart = TYrStart.AddYears(-1)

        ' Builds a label like "Y-YY" from the four-digit start year and the last two digits of the
        ' following year; a start year of 2022 gives "2022-23".
        Dim TaxYr As String = Mid(Format(TYrStart, "yyyy-MM"), 1, 4) & "-" & Mid(Format(TYrStart.AddYears(1), "yyyy-MM"), 3, 2)

        ' The same threshold value feeds both option captions, so the two choices always split at
        ' one figure.
        Dim STH As Decimal = (New StatRates).SERThreshold(TDDate)

        Label1.Text = "Total annual Class 1 NICs from your Employer Annual Return for the tax year " & TaxYr
        optLTETH.Text = "Is equal to or less than £" & Format(STH, "#,##0.00")
        optMTTH.Text = "Is more than £" & Format(STH, "#,##0.00")
    End Sub


    ''' <summary>
    ''' Replays the status handler with the control's current state, so ShowHideLabel and SaveRecord
    ''' run just as after a user change.
    ''' </summary>
    Private Sub StatChanged()
        OSPPEntCondMet_StatusChanged(OSPPEntCondMet.Yes, OSPPEntCondMet.No, OSPPEntCondMet.blank)
    End Sub

    ''' <summary>
    ''' Returns False without touching the week fields while loading. ShowHideLabel(True) at the end
    ''' still runs in every case.
    ''' </summary>
    Private Function CalcDates() As Boolean
        CalcDates = False
        If Not IsLoading Then
            Dim QWStart As New Date
            Dim QWEnd As Date = QWStart.AddDays(6)
            ' The four week fields are cleared first, so an invalid or missing date leaves them
            ' empty rather than stale.
            BDW_SUN.Text = "" : BDW_SAT.Text = ""
            QW_SUN.Text = "" : QW_SAT.Text = ""
            If optCalcOSPPForAdoption.Checked Then
                If IsDate(ExpDOB.Text) Then
                    Dim MD As Date = CDate(ExpDOB.Text)
                    ' Subtracting DayOfWeek (Sunday = 0) gives the Sunday starting that week. A
                    ' Wednesday, value 3, goes back 3 days; the week then runs to the Saturday 6
                    ' days later.
                    QWStart = MD.AddDays(MD.DayOfWeek * -1) 'Exp DOB - DOW            
                    QWEnd = QWStart.AddDays(6)
                    QW_SUN.Text = Format(QWStart, "dd/MM/yyyy")
                    QW_SAT.Text = Format(QWEnd, "dd/MM/yyyy")
                End If
                ' In adoption mode the due-week fields hold the placement week and the qualifying
                ' week is the week of the match date.
                If IsDate(BabyBornDate.Text) Then
                    Dim BBD As Date = CDate(BabyBornDate.Text)
                    Dim BDWStart As Date = BBD.AddDays(BBD.DayOfWeek * -1)
                    Dim BDWEnd As Date = BDWStart.AddDays(6)
                    BDW_SUN.Text = Format(BDWStart, "dd/MM/yyyy")
                    BDW_SAT.Text = Format(BDWEnd, "dd/MM/yyyy")
                End If
            ElseIf optCalcOSPPForBirth.Checked Then
                ' In birth mode only the expected date of birth drives both weeks; the actual
                ' birth date is not used here.
                If IsDate(ExpDOB.Text) Then
                    Dim EDOB As Date = CDate(ExpDOB.Text)
                    Dim BDWStart As Date = EDOB.AddDays(EDOB.DayOfWeek * -1)
                    Dim BDWEnd As Date = BDWStart.AddDays(6)
                    ' The qualifying week starts 105 days, exactly 15 weeks, before the Sunday of
                    ' the due week, so it is also Sunday to Saturday.
                    QWStart = BDWStart.AddDays(-105)
                    QWEnd = QWStart.AddDays(6)
                    BDW_SUN.Text = Format(BDWStart, "dd/MM/yyyy")
                    BDW_SAT.Text = Format(BDWEnd, "dd/MM/yyyy")
                    QW_SUN.Text = Format(QWStart, "dd/MM/yyyy")
                    QW_SAT.Text = Format(QWEnd, "dd/MM/yyyy")
                End If
            End If
            ' The tax-year caption depends on QW_SUN, which may just have changed.
            SetTDDate()
            CalcDates = True
        End If
        ' Passes True so a "No" answer is reset to blank whenever the dates are recalculated,
        ' prompting the user to answer again.
        ShowHideLabel(True)
    End Function

    ''' <summary>
    ''' These captions are also quoted in Validate_Data's messages, so the messages follow the
    ''' chosen mode.
    ''' </summary>
    Private Sub setOptions()
        If optCalcOSPPForAdoption.Checked Then
            lblEDOB.Text = "Date match notified by employee"
            lblBBD.Text = "Date Child Placed"
            lblBDW.Text = "Week Child Placed"
        Else
            lblEDOB.Text = "Expected Date of Birth"
            lblBBD.Text = "Baby Born Date"
            lblBDW.Text = "Week Baby Due"
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order and the first failure shows its message and returns False, so later
    ''' checks can rely on earlier ones. For example, the 56-day checks run only once both dates and
    ''' the week count are known.
    ''' </summary>
    Private Function Validate_Data() As Boolean
        Validate_Data = False
        Dim E As SolveTo.Employee = My.Application.DataCon.GetEmployee(PayrollID, EmployeeID)
        Dim LeavingDate As String = ""
        If E IsNot Nothing Then LeavingDate = E.LeavingDate

        ' An existing schedule with paid or linked weeks blocks recalculation before any input is
        ' examined.
        If Not CanCalculate() Then
            MsgBox("Cannot recalculate as payments have already been made.  Please update the schedule manually.", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            Exit Function
        ElseIf ExpDOB.Text = "" Then
            MsgBox("Please enter a valid " & "[" & lblEDOB.Text & "]", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            ExpDOB.Focus()
            Exit Function
        ElseIf BabyBornDate.Text = "" Then
            MsgBox("Please enter a valid " & "[" & lblBBD.Text & "]", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            BabyBornDate.Focus()
            Exit Function
        ElseIf OSPP_StartDate.Text = "" Then
            MsgBox("Please enter a valid [OSPP Start Date]", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            OSPP_StartDate.Focus()
            Exit Function
        ElseIf LeavingDate <> "" AndAlso CDate(LeavingDate) < CDate(BabyBornDate.Text) Then
            If optCalcOSPPForBirth.Checked Then
                MsgBox("OSPP is not payable if the employee left before the baby was born.", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            Else
                MsgBox("OSPP is not payable if the employee left before the child was placed.", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            End If
            Exit Function

        ElseIf CDate(OSPP_StartDate.Text) < CDate(BabyBornDate.Text) Then

            MsgBox("Please enter an [OSPP Start Date] that is on or after the " & "[" & lblBBD.Text & "]", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            Exit Function
        ElseIf Not optLTETH.Checked And Not optMTTH.Checked Then
            MsgBox("Please select a " & "[" & Label1.Text & "]", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            Exit Function
        ElseIf Not opt1Wk.Checked And Not opt2Wk.Checked Then
            MsgBox("Please select a [How many Weeks leave does the employee intend to take?]", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            Exit Function
        ElseIf optCalcOSPPForBirth.Checked AndAlso Not IsWithIn56DaysOfBirth() Then
            MsgBox("The OSPP cannot continue more than 56 days after the later of the Date of Birth or Week baby due.", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            Exit Function
        ElseIf optCalcOSPPForAdoption.Checked AndAlso Not IsWithIn56DaysOfAdoption() Then
            MsgBox("The OSPP cannot continue more than 56 days after the date the child was placed.", MsgBoxStyle.Exclamation, "   Calculate OSPP")
            Exit Function
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' IsWithIn56DaysOfBirth returns a value to represent wether the Birth Date of the 
    ''' Baby or date of Expected Due Date are with in 56 days of remaining leave period determined by User
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>56 Day Limit due to the age of the OSPP legislation assuming employee didn't go back to work</remarks>
    Private Function IsWithIn56DaysOfBirth() As Boolean
        ' The 56 days run from whichever is later, the actual birth date or the Sunday of the due
        ' week.
        Dim ADate As Date = CDate(BabyBornDate.Text)
        Dim BDWS As Date = CDate(BDW_SUN.Text)
        Dim BabyDueDate As Date = IIf(ADate > BDWS, ADate, BDWS)
        Dim StartDate As Date = CDate(OSPP_StartDate.Text)
        ' The leave ends on its last day: start plus 6 for one week, otherwise plus 13.
        Dim LeaveEndDate As Date = StartDate.AddDays(IIf(opt1Wk.Checked, 6, 13))
        ' For example, with the count starting on a Sunday, leave starting 43 days later and
        ' lasting two weeks ends on day 56 and passes; starting 44 days later fails.
        If BabyDueDate.AddDays(56) >= LeaveEndDate Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' IsWithIn56DaysOfAdoption returns a value to represent wether the Date Child Placed or Adoption Match Notified is
    ''' with in 56 days of remaining leave period determined by User
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>56 Day Limmit due to the age of the OSPP legislation assuming the employee didn't go back to work</remarks>
    Private Function IsWithIn56DaysOfAdoption() As Boolean
        Dim AdoptionDate As Date = CDate(BabyBornDate.Text)
        Dim SDate As Date = CDate(OSPP_StartDate.Text)
        ' The limit is 55 days after placement, counting the placement day as the first of 56.
        ' Leave starting 42 days after placement for two weeks ends on day 55 and passes; starting
        ' 49 days after for one week also ends on day 55 and passes.
        Dim EndDate As Date = SDate.AddDays(IIf(opt1Wk.Checked, 6, 13))
        'Just in case day is the one being considered calc from AdoptionDay 
        If AdoptionDate.AddDays(55) >= EndDate Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The sort column is set before the list is cleared and refilled, and nothing is added when
    ''' there is no schedule.
    ''' </summary>
    Private Sub PopSchedule()
        lvSchedule.SortOnCol(0, SortOrder.Ascending)
        lvSchedule.Items.Clear()
        If ObjData.Schedule IsNot Nothing Then
            Dim UB As Integer = UBound(ObjData.Schedule)
            Dim LI(UB) As ListViewItem
            For i As Integer = 0 To UB
                LI(i) = New ListViewItem
                ' Tag holds the array index, so edit, delete and check handlers map a row back to
                ' ObjData.Schedule even after sorting. The check box mirrors each week's IsPaid.
                LI(i).Tag = i
                LI(i).Checked = ObjData.Schedule(i).IsPaid
                LI(i).Name = ObjData.Schedule(i).WeekNo
                LI(i).SubItems.Add(Format(ObjData.Schedule(i).StartDate, "dd/MM/yyyy") & " - " & Format(ObjData.Schedule(i).EndDate, "dd/MM/yyyy"))
                LI(i).SubItems.Add(Format(ObjData.Schedule(i).Amount, "#,##0.00"))
            Next
            lvSchedule.Items.AddRange(LI)
        End If
    End Sub

    ''' <summary>
    ''' A new record (OSPPID 0) can always be calculated. A saved one is blocked if any row is
    ''' ticked, any week is marked paid, or the record is linked to a payment.
    ''' </summary>
    Private Function CanCalculate() As Boolean
        Dim ReturnIsSafe As Boolean = True

        If ObjData.OSPPID > 0 Then
            'The Record is marked for Paid and a User Tries to change it.
            If lvSchedule.CheckedItems.Count > 0 Or HasPaidWeek(ObjData.Schedule) Or My.Application.DataCon.IsLinkedToPayment("OSPP", PayrollID, EmployeeID, ObjData.OSPPID) Then
                ReturnIsSafe = False
            End If
        End If

        Return ReturnIsSafe
    End Function

    Private Sub AddSBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSBtn.Click
        ' Rows can be added only to a saved record; index -1 tells the schedule dialog to create a
        ' new entry.
        If ObjData.OSPPID > 0 Then DispSchedule(-1)
    End Sub

    Private Sub DispSchedule(ByVal id As Integer)
        Dim F As New StatSchedRec
        ' The dialog edits the array and reports the result back through RefreshScheduleList.
        F.RefreshList = New StatDelegates.RefreshScheduleList(AddressOf RefreshScheduleList)
        F.LoadData("OSPP", ObjData.Schedule, id, "", "")
        F.ShowDialog()
    End Sub

    ''' <summary>
    ''' Adopts the edited array, saves only the schedule rows for this record, and redraws the list.
    ''' </summary>
    Protected Sub RefreshScheduleList(ByVal Recs() As SolveTo.SchedRec)
        ObjData.Schedule = Recs
        My.Application.DataCon.SaveSchedOnly("OSPP", PayrollID, EmployeeID, ObjData.OSPPID, ObjData.Schedule)
        PopSchedule()
    End Sub

    Private Sub EditSBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditSBtn.Click
        ' Acts only when exactly one row is selected.
        If lvSchedule.SelectedItems.Count = 1 Then
            Dim LI As ListViewItem = lvSchedule.SelectedItems(0)
            DispSchedule(CInt(LI.Tag))
        End If
    End Sub

    Private Sub DeleteSBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSBtn.Click
        If lvSchedule.SelectedItems.Count = 1 Then
            ' The row's Tag gives the array index of the week to remove.
            Dim PaySchedArr As Integer = Val(lvSchedule.SelectedItems(0).Tag)
            ' A week already linked to a payment cannot be deleted.
            If My.Application.DataCon.IsLinkedToSRPayment("OSPP", PayrollID, EmployeeID, ObjData.Schedule(PaySchedArr).ID) Then
                MsgBox("This record cannot be deleted because it has already been linked to a payment.", MsgBoxStyle.Exclamation, "   Delete OSPP Schedule")
            Else

                If MsgBox("Are you sure that you wish to delete?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "   Delete") = MsgBoxResult.Yes Then
                    Dim TmpSched() As SolveTo.SchedRec = Nothing
                    ' The new array is grown one slot at a time around the removed index. Deleting
                    ' the only row leaves TmpSched as Nothing, which empties the schedule.
                    ' Remaining rows keep their original WeekNo values.
                    Dim UB As Integer = UBound(ObjData.Schedule)
                    Dim I As Integer = 0

                    'Copy all sched items before record to be deleted
                    For i1 As Integer = 0 To PaySchedArr - 1
                        ReDim Preserve TmpSched(I)
                        TmpSched(I) = ObjData.Schedule(i1)
                        I = I + 1
                    Next

                    'Copy all sched items after record to be deleted
                    For j As Integer = PaySchedArr + 1 To UB
                        ReDim Preserve TmpSched(I)
                        TmpSched(I) = ObjData.Schedule(j)
                        I = I + 1
                    Next

                    ' Saves and redraws through the same path the schedule dialog uses.
                    RefreshScheduleList(TmpSched)

                End If
            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Works out from the employee's start date whether the employee can meet the employment-length
    ''' condition by the qualifying week. It forces and locks "No" when they cannot, and sets the
    ''' label and calculate button either way.
    ''' </summary>
    Private Sub ShowHideLabel(ByVal DateAffected As Boolean)

        ' Setting OSPPEntCondMet below raises StatusChanged, which would re-enter this routine;
        ' the flag stops that loop.
        If ISFlagSetting Then Exit Sub
        ISFlagSetting = True

        Dim PayElem As String = "OSPP"
        Dim ShowLabel As Boolean = False

        Dim ES As String = My.Application.DataCon.EmployeeStartDate(PayrollID, EmployeeID)


        ' Only when both the qualifying week and the start date are known is the test made; if
        ' either is missing, the answer is left as it is and the standard label text is used.
        If QW_SUN.Text = "" And ES = "" Then
            'nothing

        ElseIf QW_SUN.Text <> "" And ES <> "" Then
            ' The week count is taken from the rates in force today, not at the qualifying week.
            Dim WAS As Integer = (New StatRates).ContEmpWeeks(Now)
            Dim ESDate As Date = CDate(ES)
            Dim QWEDate As Date = CDate(QW_SAT.Text)

            ' Marks the start of the employee's WAS-th week of employment; if WAS is 26, that is
            ' the start date plus 175 days.
            Dim PerStartDate As Date = ESDate.AddDays((WAS - 1) * 7)
            Dim PerEndDate As Date = PerStartDate.AddDays(6)

            ' If the qualifying week ends before that week starts, the required length cannot be
            ' reached, so "No" is forced and the user cannot change it.
            If QWEDate < PerStartDate Then
                ShowLabel = True
                OSPPEntCondMet.No = True
                OSPPEntCondMet.Enabled = False
            Else
                ' When dates have just changed, an earlier "No" is cleared to blank so it must be
                ' answered again; status-only changes pass False and keep it.
                If DateAffected And OSPPEntCondMet.No Then
                    OSPPEntCondMet.blank = True
                End If
                OSPPEntCondMet.Enabled = True
            End If
        End If


        ' The label is shown only for a "No" answer, and calculation is possible only after "Yes".
        Label21.Text = IIf(ShowLabel, StatConsts.BeforeW26(PayElem), StatConsts.Standard(PayElem))
        Label21.Visible = OSPPEntCondMet.No
        CalcOSPPBtn.Enabled = OSPPEntCondMet.Yes

        ISFlagSetting = False
    End Sub

    ''' <summary>
    ''' Clears the schedule only when no week is paid or linked; otherwise the existing rows are
    ''' kept.
    ''' </summary>
    Private Sub DeleteSchedule()
        If CanCalculate() Then
            ObjData.Schedule = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Keeps each week's IsPaid in step with its tick box, using the array index stored in the
    ''' row's Tag. The value stays in ObjData until the record is next saved.
    ''' </summary>
    Private Sub lvSchedule_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvSchedule.ItemChecked
        Dim SchedArr As Integer = Val(e.Item.Tag)
        ObjData.Schedule(SchedArr).IsPaid = e.Item.Checked
    End Sub
End Class
