' Edits one employee's SAP record: entered dates and earnings, the derived qualifying week, the
' entitlement answer, a weekly payment schedule and a list of working days. LoadData fills ObjData
' through My.Application.DataCon and shows it in the controls. After that, text and option changes
' copy the form back into ObjData through SaveRecord, which the IsLoading flag switches off while
' loading. CalcSAPBtn checks the inputs and builds ObjData.Schedule. Three panels (details,
' schedule, working days) share the same window, and only one is visible at a time. The whole
' record is written on close and after each calculation, while schedule and working-day edits are
' written on their own once the record has an SAPID.
Imports TalviVio
Imports RTIPayroll.Converters
Imports RTIPayroll.StatSchedRec
Public Class SAPCalc
    ''' <summary>
    ''' Set by LoadData and passed to every DataCon call, together with EmployeeID.
    ''' </summary>
    Public PayrollID As Integer
    Public EmployeeID As Integer
    ''' <summary>
    ''' True while LoadData fills the controls, so the TextChanged handlers neither overwrite
    ''' ObjData with a half-filled form nor recompute dates.
    ''' </summary>
    Private IsLoading As Boolean = False
    ''' <summary>
    ''' The record being edited; the controls mirror it through ShowRecord (record to form) and
    ''' SaveRecord (form to record).
    ''' </summary>
    Public ObjData As New SolveTo.SAPRec
    ''' <summary>
    ''' Sunday and Saturday of the week containing DateChildPlaced, kept as dd/MM/yyyy strings and
    ''' not shown in any control.
    ''' </summary>
    Public BDW_SUN As String
    Public BDW_SAT As String
    ''' <summary>
    ''' Re-entry guard for ShowHideLabel, which changes SAPEntCondMet, and the StatusChanged handler
    ''' of SAPEntCondMet calls ShowHideLabel again.
    ''' </summary>
    Private ISFlagSetting As Boolean = False

    Private Sub SAPCalc_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An existing record (SAPID > 0) is always saved on close; a new one is saved only if
        ' something was entered. SaveRecord runs first so the latest control values reach the
        ' store.
        If ObjData.SAPID > 0 OrElse Not BlankForm() Then
            Call SaveRecord()
            Call My.Application.DataCon.SaveSAPRec(PayrollID, EmployeeID, ObjData)
        End If
    End Sub

    ''' <summary>
    ''' Treats the form as empty only when all four date and amount boxes are empty and the
    ''' entitlement control is blank; each test is evaluated because And does not short-circuit.
    ''' </summary>
    Private Function BlankForm() As Boolean
        If DateMatchNotified.Text = "" And DateChildPlaced.Text = "" And AWE.Text = "" And _
            SAPEntCondMet.blank And SelectedPeriodStartDate.Text = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub SAPCalc_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        lvSchedule.DataRangeCol = 0
        ' Opens on the details panel and fills the threshold labels, using today's date until a
        ' qualifying week exists.
        Call ShowHidePanel("D")
        Call SetTDDate()
    End Sub

    Private Sub DTB_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DateMatchNotified.KeyPress, DateChildPlaced.KeyPress, SelectedPeriodStartDate.KeyPress
        Call WizardValidation.ValidateDate(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub

    Private Sub DTB_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles DateMatchNotified.Validating, DateChildPlaced.Validating, SelectedPeriodStartDate.Validating, DateWorked.Validating
        ' IsDate and CDate follow the current culture. A valid entry is rewritten as dd/MM/yyyy,
        ' and an invalid one is cleared rather than blocking focus.
        Dim T As TextBox = DirectCast(sender, TextBox)
        If T.Text <> "" Then
            If IsDate(T.Text) Then
                T.Text = Format(CDate(T.Text), "dd/MM/yyyy")
            Else
                T.Text = ""
            End If
        End If
    End Sub

    Private Sub SaveDTB_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DateWorked.KeyPress
        Dim T As TextBox = DirectCast(sender, TextBox)
        ' Enter (character 13) in the worked-date box saves the working day at once; every other
        ' key goes through the shared date filter.
        If Asc(e.KeyChar) = 13 Then
            If T.Text <> "" Then
                If IsDate(T.Text) Then
                    T.Text = Format(CDate(T.Text), "dd/MM/yyyy")
                    Call Save()
                Else
                    T.Text = ""
                End If
            End If
        Else
            Call WizardValidation.ValidateDate(T, e)
        End If
    End Sub
    Private Sub Amt_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles AWE.KeyPress
        Call WizardValidation.ValidateAmountTB(CType(sender, System.Windows.Forms.TextBox), e)
    End Sub

    Private Sub Amt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles AWE.Validating
        Dim T As TextBox = DirectCast(sender, TextBox)
        If T.Text <> "" Then
            If WizardValidation.IsNumber(T.Text) Then
                ' A valid number is normalised through Converters.CFSDec5, and anything else is
                ' cleared.
                T.Text = Converters.CFSDec5(T.Text)
            Else
                T.Text = ""
            End If
        End If
    End Sub

    Private Sub DtCalcDates1_TextChanged(sender As Object, e As System.EventArgs) Handles DateMatchNotified.TextChanged
        ' Recompute the qualifying week before taking the snapshot, so that ObjData receives the
        ' new QW_SUN and QW_SAT values.
        Call CalcDates()
        Call SaveRecord()
    End Sub
    Private Sub DtCalcDates2_TextChanged(sender As Object, e As System.EventArgs) Handles DateChildPlaced.TextChanged
        ' CalcDates2 also refreshes PeriodCanRunFromDt, which Validate_Data later compares with
        ' the chosen start date.
        Call CalcDates()
        Call CalcDates2()
        Call SaveRecord()
    End Sub

    Private Sub Dt_TextChanged(sender As Object, e As System.EventArgs) Handles AWE.TextChanged, DateChildPlaced.TextChanged
        Call SaveRecord()
    End Sub

    Private Sub SAPEntCondMet_StatusChanged(IsYes As Boolean, IsNo As Boolean, isBlank As Boolean) Handles SAPEntCondMet.StatusChanged
        ' False keeps the current entitlement answer, because the dates have not changed here.
        Call ShowHideLabel(False)
        Call SaveRecord()
    End Sub

    Private Sub opt_CheckedChanged(sender As Object, e As System.EventArgs) Handles optLTETH.CheckedChanged, optMTTH.CheckedChanged
        Call SaveRecord()
    End Sub

    Private Sub lvWorkigDays_ItemActivate(sender As Object, e As System.EventArgs) Handles lvWorkigDays.ItemActivate
        If lvWorkigDays.SelectedItems.Count > 0 Then
            ' Each of the three list handlers copies the chosen day into DateWorked and the item's
            ' Name into its Tag, so Save and Delete then act on that existing entry instead of
            ' adding a new one.
            Dim LI As ListViewItem = lvWorkigDays.SelectedItems(0)
            DateWorked.Text = LI.Text
            DateWorked.Tag = LI.Name
        End If
    End Sub

    Private Sub lvWorkigDays_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvWorkigDays.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim li As ListViewItem = lvWorkigDays.HitTest(e.Location).Item
            If li IsNot Nothing Then
                li.Selected = True
                DateWorked.Text = li.Text
                DateWorked.Tag = li.Name
            End If
        End If
    End Sub

    Private Sub lvWorkigDays_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvWorkigDays.SelectedIndexChanged
        If lvWorkigDays.SelectedItems.Count > 0 Then
            Dim LI As ListViewItem = lvWorkigDays.SelectedItems(0)
            DateWorked.Text = LI.Text
            DateWorked.Tag = LI.Name
        End If
    End Sub

    Private Sub CalcAWEBtn_Click(sender As System.Object, e As System.EventArgs) Handles CalcAWEBtn.Click
        ' CalcDates returns False only while loading, so this mainly needs QW_SAT to hold a date
        ' before the averaging window is worked out.
        If CalcDates() AndAlso IsDate(QW_SAT.Text) Then
            Dim WorkingWeekEndDate As Date = CDate(QW_SAT.Text)
            Dim MaxPaymentDateAfterWork As String = My.Application.DataCon.MaxPaymentDate(PayrollID, EmployeeID, WorkingWeekEndDate, GeneralCalcs.GetTaxYrEndDate(Now.Date))
            Dim EarningsFrom As String = ""
            If MaxPaymentDateAfterWork <> "" Then
                ' The window reaches back 8 weeks (56 days) from the payment date found for the
                ' qualifying week's end. The earnings start the day after the payment date found
                ' for that earlier point; if no date is found, the start is left empty.
                Dim Avgfrom As Date = DateAdd(DateInterval.WeekOfYear, -8, CDate(MaxPaymentDateAfterWork))
                Dim MaxPaymentDateBeforeWork As String = My.Application.DataCon.MaxPaymentDate(PayrollID, EmployeeID, Avgfrom, GeneralCalcs.GetTaxYrEndDate(Now.Date))
                If MaxPaymentDateBeforeWork <> "" Then
                    EarningsFrom = Format(CDate(MaxPaymentDateBeforeWork).AddDays(1), "yyyy-MM-dd")
                End If
            End If
            ' The AWECalc dialog writes its result straight into the AWE box through CSTextBox, to
            ' 5 decimal places.
            Dim AW As New AWECalc With {.NoDP = 5, .PayrollID = PayrollID, .EmployeeID = EmployeeID}
            AW.FromDate.Text = Converters.FormatD(EarningsFrom)
            AW.ToDate.Text = Converters.FormatD(MaxPaymentDateAfterWork)
            AW.CSTextBox = AWE
            AW.CalcGross()
            AW.ShowDialog()
            AW.Dispose()
        End If
    End Sub

    Private Sub CalcSAPBtn_Click(sender As System.Object, e As System.EventArgs) Handles CalcSAPBtn.Click
        If Validate_Data() Then
            ' Validate_Data has already required CanCalculate, so the old schedule is dropped
            ' before a new one is built.
            Call DeleteSchedule()
            Dim O As New StatRates
            Dim FAWE As Decimal = CDecS(AWE.Text)
            ' Weekly limit = annual LEL / 52; for example, an annual figure of 5200 gives 100.
            ' Earnings of 99.99 then fail the test and the entitlement is set to No.
            Dim LELWk As Decimal = O.LEL(CDate(QW_SAT.Text)) / 52
            If FAWE < LELWk Then
                MsgBox("The average weekly earnings are less than lower earnings limit and therefore the SAP entitlement conditions are not satisfied.", MsgBoxStyle.Exclamation, "   Calculate SAP")
                SAPEntCondMet.No = True
                ' StatChanged runs the entitlement handler by hand, so the labels and button
                ' follow the forced No and the record is saved.
                Call StatChanged()
            Else
                Call SaveRecord()
                ObjData.EarningRate = StatCalcs.CalcEarnRates(FAWE, O.EarningRelatedPercentage(CDate(QW_SAT.Text)))
                Dim SAPStart_Date As Date = CDate(SelectedPeriodStartDate.Text)
                Dim SAPRateApplies As Date = SAPStart_Date
                ' The number of weeks comes from the rates in force at the qualifying week's end,
                ' not at the start date, and the ReDim creates exactly that many slots.
                Dim NoWeeksToPay As Integer = O.APPWeeks(CDate(QW_SAT.Text))
                ReDim ObjData.Schedule(NoWeeksToPay - 1)
                For Pos As Integer = 0 To NoWeeksToPay - 1
                    ' Rates are looked up for each week's own start, so a rate change part-way
                    ' through the period applies from the week it falls in.
                    Dim StdRate As Decimal = O.SAPStandardRate(SAPRateApplies.AddDays(7 * Pos))
                    ObjData.Schedule(Pos) = New SolveTo.SchedRec
                    With ObjData.Schedule(Pos)
                        .WeekNo = Pos + 1

                        ' Week Pos covers start + 7·Pos to start + 7·Pos + 6. For example, Pos 2
                        ' is days 14 to 20 and gets WeekNo 3.
                        .StartDate = CDate(Format(SAPRateApplies.AddDays(7 * Pos), "dd/MM/yyyy"))

                        .EndDate = CDate(Format(SAPRateApplies.AddDays(7 * Pos + 6), "dd/MM/yyyy"))
                        ' From the fixed cutoff date on, the first six weeks keep the
                        ' earnings-related amount. All other weeks are capped at the standard
                        ' rate; for example, 150 computed against a standard rate of 140 gives
                        ' 140.
                        If SAPStart_Date >= #4/5/2015# AndAlso .WeekNo <= 6 Then
                            .Amount = StatCalcs.CalcEarnRates(FAWE, O.EarningRelatedPercentage(SAPRateApplies.AddDays(7 * Pos)))
                        Else
                            .Amount = StatCalcs.CalcEarnRates(FAWE, O.EarningRelatedPercentage(SAPRateApplies.AddDays(7 * Pos)))
                            If StdRate < .Amount Then
                                .Amount = StdRate
                            End If
                        End If
                    End With
                Next
                ' The whole record, schedule included, is saved at once, and the schedule panel is
                ' then shown.
                My.Application.DataCon.SaveSAPRec(PayrollID, EmployeeID, ObjData)
                Call ShowHidePanel("S")
            End If
        End If
    End Sub

    Private Sub DetsBtn_Click(sender As System.Object, e As System.EventArgs) Handles DetsBtn.Click
        Call ShowHidePanel("D")
    End Sub

    Private Sub SchBtn_Click(sender As System.Object, e As System.EventArgs) Handles SchBtn.Click
        Call ShowHidePanel("S")
    End Sub
    Private Sub WorkingDayBtn_Click(sender As System.Object, e As System.EventArgs) Handles WorkingDayBtn.Click
        Call ShowHidePanel("W")
    End Sub

    Private Sub ExportToExcelBTn_Click(sender As System.Object, e As System.EventArgs) Handles ExportToExcelBTn.Click
        Exporting.exportToExcel(lvSchedule)
    End Sub

    Private Sub AddWDBTn_Click(sender As System.Object, e As System.EventArgs) Handles AddWDBTn.Click
        Call ClearWD()
    End Sub

    Private Sub DeleteWDBtn_Click(sender As System.Object, e As System.EventArgs) Handles DeleteWDBtn.Click
        ' DefaultButton2 makes No the default answer. An empty Tag means the entry was never
        ' saved, so only the input box is cleared.
        If MsgBox("Are you sure that you wish to delete this working day", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "   Delete Working Day") = MsgBoxResult.Yes Then
            If DateWorked.Tag = "" Then
                Call ClearWD()
            Else
                Dim LI As ListViewItem = lvWorkigDays.SelectedItems(0)
                Dim finder As New Finder(DateWorked.Tag)
                ' Finder receives the chosen key and is handed every working day. RefreshLV then
                ' recalculates the KIT flags and writes the working days.
                Array.ForEach(Of SolveTo.WorkingDaysDets)(ObjData.WorkingDays, AddressOf finder.DeleteWorkingDay)
                LI.Remove()
                Call RefreshLV()
            End If
        End If
    End Sub

    Private Sub SaveWDBtn_Click(sender As System.Object, e As System.EventArgs) Handles SaveWDBtn.Click
        Call Save()
    End Sub

    Public Sub LoadData(prID As Integer, empID As Integer)
        ' Fresh-record overload: only the header is filled, the entitlement starts blank, and
        ' StatChanged sets the label and button states.
        IsLoading = True
        PayrollID = prID
        EmployeeID = empID
        Dim EmpName As String = ""
        Dim EmpWrksNo As String = ""
        My.Application.DataCon.PopulateHeader(prID, empID, EmpName, EmpWrksNo, "")
        EmployeeName.Text = EmpName
        WorkNo.Text = EmpWrksNo
        SAPEntCondMet.blank = True
        Call StatChanged()
        IsLoading = False
    End Sub

    Public Sub LoadData(prID As Integer, empID As Integer, ID As Integer)
        IsLoading = True
        PayrollID = prID
        EmployeeID = empID
        Dim EmpName As String = ""
        Dim EmpWrksNo As String = ""
        My.Application.DataCon.PopulateHeader(prID, empID, EmpName, EmpWrksNo, "")
        EmployeeName.Text = EmpName
        WorkNo.Text = EmpWrksNo
        ' Existing-record overload. ShowRecord runs while IsLoading is still True, so the
        ' TextChanged handlers it triggers neither save nor recompute dates.
        ObjData = My.Application.DataCon.GetSAPRec(prID, empID, ID)

        Call ShowRecord()
        Call ClearWD()
        Call StatChanged()
        IsLoading = False
    End Sub
    Private Sub SaveRecord()
        ' Skipped during loading, as above.
        If Not IsLoading Then
            ObjData.DateMatchNotified = DateMatchNotified.Text
            ObjData.DateChildPlaced = DateChildPlaced.Text
            ObjData.BDW_SUN = BDW_SUN
            ObjData.BDW_SAT = BDW_SAT
            ObjData.QW_SUN = QW_SUN.Text
            ObjData.QW_SAT = QW_SAT.Text
            ObjData.AWE = AWE.Text
            ' If none of the three states is set, CondMet keeps its previous value.
            If SAPEntCondMet.Yes Then
                ObjData.CondMet = "yes"
            ElseIf SAPEntCondMet.No Then
                ObjData.CondMet = "no"
            ElseIf SAPEntCondMet.blank Then
                ObjData.CondMet = ""
            End If
            ObjData.PeriodCanRunFromDt = PeriodCanRunFromDt.Text
            ObjData.SelectedStartDate = SelectedPeriodStartDate.Text
            ObjData.TotalAnnC1NICLTETH = optLTETH.Checked
            ObjData.TotalAnnC1NICGTTH = optMTTH.Checked
        End If
    End Sub

    Private Sub ShowRecord()
        DateMatchNotified.Text = ObjData.DateMatchNotified
        DateChildPlaced.Text = ObjData.DateChildPlaced
        BDW_SUN = ObjData.BDW_SUN
        BDW_SAT = ObjData.BDW_SAT
        QW_SUN.Text = ObjData.QW_SUN
        QW_SAT.Text = ObjData.QW_SAT
        AWE.Text = ObjData.AWE
        ' Matching ignores case, and any stored value other than yes or no shows as blank.
        Select Case UCase(ObjData.CondMet)
            Case "YES"
                SAPEntCondMet.Yes = True
            Case "NO"
                SAPEntCondMet.No = True
            Case Else
                SAPEntCondMet.blank = True
        End Select
        PeriodCanRunFromDt.Text = ObjData.PeriodCanRunFromDt
        SelectedPeriodStartDate.Text = ObjData.SelectedStartDate
        optLTETH.Checked = ObjData.TotalAnnC1NICLTETH
        optMTTH.Checked = ObjData.TotalAnnC1NICGTTH
    End Sub

    Private Sub ShowHidePanel(opt As String)
        ' Exactly one panel is visible and its button is disabled. An unknown option hides all
        ' three. The schedule and working-day lists are rebuilt from ObjData each time their panel
        ' is opened.
        Dim DetsSel As Boolean = UCase(opt) = "D"
        Dim SchSel As Boolean = UCase(opt) = "S"
        Dim WDSel As Boolean = UCase(opt) = "W"

        SAPDets.Visible = DetsSel
        DetsBtn.Enabled = Not DetsSel

        SAPSched.Visible = SchSel
        SchBtn.Enabled = Not SchSel
        If SchSel Then
            Call PopSchedule()
        End If

        SAPWrkDays.Visible = WDSel
        WorkingDayBtn.Enabled = Not WDSel
        If WDSel Then
            Call PopWorkingDays()
        End If
    End Sub

    Private Sub SetTDDate()
        Dim TDT As Date = Now()
        ' Thresholds follow the qualifying week's Sunday when it falls on or after a fixed cutoff,
        ' and today's date otherwise.
        If IsDate(QW_SUN.Text) Then
            If CDate(QW_SUN.Text) >= #4/6/2013# Then
                TDT = CDate(QW_SUN.Text)
            End If
        End If
        Dim TaxYS As Date = GeneralCalcs.GetTaxYrStartDate(TDT)
        ' The label names the tax year before the one containing that date, written as a
        ' four-digit year, a dash and the last two digits of the next year.
        TaxYS = TaxYS.AddYears(-1)
        Dim CTaxYear As String = Mid(Format(TaxYS, "yyyy-MM"), 1, 4) + "-" + Mid(Format(TaxYS.AddYears(1), "yyyy-MM"), 3, 2)
        Dim EarningsThreshold As Decimal = (New StatRates).SERThreshold(TDT)
        Label1.Text = "Total annual Class 1 NICs from your Employer Annual Return for the tax year " + CTaxYear
        optLTETH.Text = "Is equal to or less than £" + Format(EarningsThreshold, "#,##0.00")
        optMTTH.Text = "Is more than £" + Format(EarningsThreshold, "#,##0.00")
    End Sub

    Private Sub StatChanged()
        ' Calls the StatusChanged handler directly with the current state, so the label, button
        ' and saved record update without a real status change.
        Call SAPEntCondMet_StatusChanged(SAPEntCondMet.Yes, SAPEntCondMet.No, SAPEntCondMet.blank)
    End Sub

    Private Function CalcDates() As Boolean
        Dim Ret As Boolean = False
        ' While loading, the derived fields are left untouched and the method returns False;
        ' ShowHideLabel still runs.
        If Not IsLoading Then
            Dim DawS As Date
            Dim DawF As Date
            Dim DawSA As Date
            Dim DawFA As Date
            DawF = DawS.AddDays(6)
            BDW_SUN = ""
            BDW_SAT = ""
            ' The derived weeks are cleared first, so an invalid or empty date leaves them blank
            ' instead of stale.
            QW_SUN.Text = ""
            QW_SAT.Text = ""
            If IsDate(DateMatchNotified.Text) Then
                Dim DawD As Date = CDate(DateMatchNotified.Text)
                ' Weeks run Sunday to Saturday because DayOfWeek counts Sunday as 0. A Wednesday
                ' (3) steps back 3 days to Sunday, and Saturday is 6 days after that.
                DawS = DawD.AddDays(CInt(DawD.DayOfWeek) * -1)
                DawF = DawS.AddDays(6)
                QW_SUN.Text = Format(DawS, "dd/MM/yyyy")
                QW_SAT.Text = Format(DawF, "dd/MM/yyyy")
            End If
            If IsDate(DateChildPlaced.Text) Then
                Dim DawD As Date = CDate(DateChildPlaced.Text)
                DawSA = DawD.AddDays(CInt(DawD.DayOfWeek) * -1)
                DawFA = DawSA.AddDays(6)
                BDW_SUN = Format(DawSA, "dd/MM/yyyy")
                BDW_SAT = Format(DawFA, "dd/MM/yyyy")
            End If
            ' The threshold labels depend on QW_SUN, so they are refreshed after it changes.
            Call SetTDDate()
            Ret = True
        End If
        ' True lets a date change reset the entitlement answer to blank, unless the
        ' qualifying-week test forces No.
        Call ShowHideLabel(True)
        Return Ret
    End Function

    Private Function CalcDates2() As Boolean
        Dim Ret As Boolean = False
        PeriodCanRunFromDt.Text = ""
        If IsDate(DateChildPlaced.Text) Then
            ' The earliest allowed start is 14 days before DateChildPlaced; the box is empty when
            ' that date is invalid.
            Dim ChildDalced As Date = CDate(DateChildPlaced.Text).AddDays(-14)
            PeriodCanRunFromDt.Text = Format(ChildDalced, "dd/MM/yyyy")
        End If
        Return Ret
    End Function

    Private Function Validate_Data() As Boolean
        Dim Ret As Boolean = False
        ' Checks run in order and stop at the first failure, which shows one message and, for the
        ' date boxes, moves focus to the field concerned.
        If Not CanCalculate() Then
            MsgBox("Cannot recalculate as payments have already been made.  Please update the schedule manually.", MsgBoxStyle.Exclamation, "   Calculate SAP")

        ElseIf DateMatchNotified.Text = "" Then
            MsgBox("Please enter a valid [" + lblDMNBE.Text + "]", MsgBoxStyle.Exclamation, "   Calculate SAP")
            DateMatchNotified.Focus()
        ElseIf DateChildPlaced.Text = "" Then
            MsgBox("Please enter a valid [" + lblDCP.Text + "]", MsgBoxStyle.Exclamation, "   Calculate SAP")
            DateChildPlaced.Focus()
        ElseIf SelectedPeriodStartDate.Text = "" Then
            MsgBox("Please enter a valid [SAP Start Date]", MsgBoxStyle.Exclamation, "   Calculate SAP")
            SelectedPeriodStartDate.Focus()
        ElseIf CDate(SelectedPeriodStartDate.Text) < CDate(PeriodCanRunFromDt.Text) Then
            MsgBox("The [SAP Start Date] cannot be before the [Date SAP can start from date]", MsgBoxStyle.Exclamation, "   Calculate SAP")
            SelectedPeriodStartDate.Focus()
        ElseIf Not optLTETH.Checked And Not optMTTH.Checked Then
            MsgBox("Please select a [" + Label1.Text + "]", MsgBoxStyle.Exclamation, "   Calculate SAP")
        ElseIf Not ValidateQWFromDate() Then
            MsgBox("The [Qualifying Week From Date] Cannot be after the [Employment End Date]", MsgBoxStyle.Exclamation, "   Calculate SAP")
        Else
            Ret = True
        End If
        Return Ret
    End Function

    Private Function ValidateQWFromDate() As Boolean
        ' Passes when the employee is not found or has no leaving date; otherwise the leaving date
        ' must be on or after the qualifying week's Sunday.
        Dim Ret As Boolean = True
        Dim PEmp As SolveTo.Employee = My.Application.DataCon.GetEmployee(CLng(PayrollID), CLng(EmployeeID))
        Dim EmpLeft As String = ""
        If PEmp IsNot Nothing Then
            EmpLeft = PEmp.LeavingDate
        End If
        If EmpLeft <> "" Then
            Ret = CDate(EmpLeft) >= CDate(QW_SUN.Text)
        End If

        Return Ret
    End Function

    Private Sub PopSchedule()
        ' Each row's Tag is its index in ObjData.Schedule, which Edit, Delete and ItemChecked use.
        ' Name holds the week number, and the check box shows IsPaid.
        lvSchedule.SortOnCol(0, SortOrder.Ascending)
        lvSchedule.Items.Clear()
        If ObjData.Schedule IsNot Nothing Then
            Dim iUB As Integer = UBound(ObjData.Schedule)
            Dim LIs(iUB) As ListViewItem
            For i As Integer = 0 To iUB
                LIs(i) = New ListViewItem
                LIs(i).Tag = i
                LIs(i).Name = CStr(ObjData.Schedule(i).WeekNo)
                LIs(i).Checked = ObjData.Schedule(i).IsPaid
                LIs(i).SubItems.Add(Format(ObjData.Schedule(i).StartDate, "dd/MM/yyyy") + " - " + Format(ObjData.Schedule(i).EndDate, "dd/MM/yyyy"))
                LIs(i).SubItems.Add(Format(ObjData.Schedule(i).Amount, "#,##0.00"))
            Next
            lvSchedule.Items.AddRange(LIs)
        End If
    End Sub

    Private Sub ClearWD()
        DateWorked.Text = ""
        DateWorked.Tag = ""
    End Sub

    Private Sub SetKits()
        ' Same cutoff rule as SetTDDate, used to find how many KIT days are allowed.
        Dim TDT As Date = Now()
        If IsDate(QW_SUN.Text) Then
            If CDate(QW_SUN.Text) >= #4/6/2013# Then
                TDT = CDate(QW_SUN.Text)
            End If
        End If
        Dim maxKits As Integer = (New StatRates).MaxKitDays(TDT)
        Dim noKits As Integer = 0

        If ObjData.WorkingDays IsNot Nothing Then
            ' After sorting by the type's own ordering, the first maxKits entries that are not
            ' deleted are KIT days. For example, with 10 allowed and 12 active, the last 2 are
            ' not; deleted entries are never KIT days.
            Array.Sort(Of SolveTo.WorkingDaysDets)(ObjData.WorkingDays)
            For iLoop As Integer = 0 To ObjData.WorkingDays.Length - 1
                If Not ObjData.WorkingDays(iLoop).Deleted Then
                    ObjData.WorkingDays(iLoop).KITDay = noKits < maxKits
                    noKits += 1
                Else
                    ObjData.WorkingDays(iLoop).KITDay = False
                End If
            Next
        End If
    End Sub
    Private Sub Save()
        If IsDate(DateWorked.Text) Then
            Dim WrkDate As Date = CDate(DateWorked.Text)
            ' An empty Tag means a new day. It is appended with Key equal to its index; for
            ' example, 3 existing entries give a fourth slot with key 3. Otherwise Finder updates
            ' the entry matching the Tag to the new date.
            If DateWorked.Tag = "" Then
                Dim NewWrkDay As Integer = 0
                If ObjData.WorkingDays IsNot Nothing Then
                    NewWrkDay = ObjData.WorkingDays.Length
                End If
                ReDim Preserve ObjData.WorkingDays(NewWrkDay)
                ObjData.WorkingDays(NewWrkDay) = New SolveTo.WorkingDaysDets
                With ObjData.WorkingDays(NewWrkDay)
                    .Key = NewWrkDay
                    DateWorked.Tag = CStr(NewWrkDay) + ""
                    .DateWorked = WrkDate
                End With
            Else
                Dim finder As New Finder(DateWorked.Tag)
                finder.NewWDDate = WrkDate
                Array.ForEach(Of SolveTo.WorkingDaysDets)(ObjData.WorkingDays, AddressOf finder.UpdateWorkingDay)
            End If
            ' RefreshLV recalculates KIT flags and syncs the list, and ClearWD then returns the
            ' box to new-entry mode.
            Call RefreshLV()
            Call ClearWD()
        End If
    End Sub
    Private Function NoActiveWD() As Integer
        ' Counts entries not marked deleted; the caller checks that WorkingDays exists first.
        Return (Array.FindAll(Of SolveTo.WorkingDaysDets)(ObjData.WorkingDays, AddressOf IsNotDeleteWD)).Length
    End Function
    Private Function IsNotDeleteWD(WD As SolveTo.WorkingDaysDets) As Boolean
        Return Not WD.Deleted
    End Function

    Private Sub RefreshLV()
        ' KIT flags are recalculated before the rows are drawn. Working days alone are written
        ' only for a saved record; a new record is saved in full when the form closes.
        Call SetKits()
        Array.ForEach(Of SolveTo.WorkingDaysDets)(ObjData.WorkingDays, AddressOf RefreshItem)
        If ObjData.SAPID > 0 Then
            My.Application.DataCon.SaveSAPRecWDOnly(PayrollID, EmployeeID, ObjData)
        End If

    End Sub
    Private Sub RefreshItem(WD As SolveTo.WorkingDaysDets)
        Dim li As ListViewItem = Nothing
        Try
            ' Rows are keyed as "K" plus the entry's Key, and an exception during the lookup
            ' leaves li as Nothing.
            li = lvWorkigDays.Items.Item("K" + CStr(WD.Key))
        Catch ex As Exception

        End Try
        ' Deleted entries lose their row, new ones get a row, and existing rows have their date
        ' and KIT column updated; the row is selected in both cases.
        If WD.Deleted Then
            If li IsNot Nothing Then
                li.Remove()
            End If
        Else
            If li Is Nothing Then
                li = New ListViewItem
                li.Name = "K" + CStr(WD.Key)
                li.Text = Format(WD.DateWorked, "dd/MM/yyyy")
                li.SubItems.Add(IIf(WD.KITDay, "yes", "no"))
                li.Selected = True
                lvWorkigDays.Items.Add(li)
            Else
                li.Text = Format(WD.DateWorked, "dd/MM/yyyy")
                li.SubItems(1).Text = IIf(WD.KITDay, "yes", "no")
                li.Selected = True
            End If
        End If
    End Sub

    Private Function CanCalculate() As Boolean
        Dim Ret As Boolean = True
        ' A new record can always be calculated. A saved one is locked once any week is marked
        ' paid or the record is linked to a payment.
        If ObjData.SAPID > 0 Then
            If HasPaidWeek(ObjData.Schedule) Or My.Application.DataCon.IsLinkedToPayment("SAP", PayrollID, EmployeeID, ObjData.SAPID) Then
                Ret = False
            End If
        End If
        Return Ret
    End Function


    Private Sub AddSBtn_Click(sender As System.Object, e As System.EventArgs) Handles AddSBtn.Click
        ' Schedule rows can be added only to a saved record; -1 is passed in place of a row index.
        If ObjData.SAPID > 0 Then
            Call DispSchedule(-1)
        End If
    End Sub

    Private Sub DispSchedule(id As Integer)
        Dim LTP As New StatSchedRec With {.RefreshList = AddressOf RefreshScheduleList}
        Dim rates As New StatRates
        Dim DtFrom As Date = CDate(SelectedPeriodStartDate.Text)
        ' The last allowed date is the start plus 7 × the week count; for example, 39 weeks gives
        ' 273 days. It is passed as yyyy-MM-dd, with an ordinal week number in the message.
        Dim maxWeeks As Integer = rates.APPWeeks(DtFrom)
        Dim maxDate As String = Format(DtFrom.AddDays(7 * maxWeeks), "yyyy-MM-dd")
        Dim sb As New System.Text.StringBuilder
        sb.AppendFormat("SAP cannot be paid after the {0} week of the SAP period", StatFunctions.formatNth(maxWeeks))
        LTP.LoadData("SAP", ObjData.Schedule, id, maxDate, sb.ToString)
        LTP.ShowDialog()
    End Sub

    Protected Sub RefreshScheduleList(Recs() As SolveTo.SchedRec)
        ' Callback from the StatSchedRec dialog and from the delete handler. It replaces the
        ' schedule, writes only the schedule, and redraws the list.
        ObjData.Schedule = Recs
        My.Application.DataCon.SaveSchedOnly("SAP", PayrollID, EmployeeID, ObjData.SAPID, ObjData.Schedule)
        Call PopSchedule()
    End Sub

    Private Sub EditSBtn_Click(sender As System.Object, e As System.EventArgs) Handles EditSBtn.Click
        If lvSchedule.SelectedItems.Count = 1 Then
            Dim LI As ListViewItem = lvSchedule.SelectedItems(0)
            Call DispSchedule(CInt(LI.Tag))
        End If
    End Sub

    Private Sub DeleteSBtn_Click(sender As System.Object, e As System.EventArgs) Handles DeleteSBtn.Click
        If lvSchedule.SelectedItems.Count = 1 Then
            ' The Tag holds the array index. A row linked to a payment cannot be deleted.
            Dim FPos As Integer = Val(lvSchedule.SelectedItems(0).Tag)
            If My.Application.DataCon.IsLinkedToSRPayment("SAP", PayrollID, EmployeeID, ObjData.Schedule(FPos).ID) Then
                MsgBox("This record cannot be deleted because it has already been linked to a payment.", MsgBoxStyle.Exclamation, "   Delete SAP Schedule")
            Else
                If MsgBox("Are you sure that you wish to delete?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "   Delete") = MsgBoxResult.Yes Then
                    Dim SReckey() As SolveTo.SchedRec = Nothing
                    Dim iUB As Integer = UBound(ObjData.Schedule)
                    Dim CPos As Integer = 0
                    ' The array is copied without index FPos; for example, 5 rows with FPos 2 keep
                    ' 0, 1, 3 and 4. Deleting the only row leaves SReckey as Nothing, so the
                    ' schedule becomes empty.
                    For Pos As Integer = 0 To FPos - 1
                        ReDim Preserve SReckey(CPos)
                        SReckey(CPos) = ObjData.Schedule(Pos)
                        CPos += 1
                    Next
                    For Pos As Integer = FPos + 1 To iUB
                        ReDim Preserve SReckey(CPos)
                        SReckey(CPos) = ObjData.Schedule(Pos)
                        CPos += 1
                    Next
                    Call RefreshScheduleList(SReckey)
                End If
            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(sender As System.Object, e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub
    Private Sub PopWorkingDays()
        lvWorkigDays.Items.Clear()
        If ObjData.WorkingDays IsNot Nothing Then
            Dim iUB As Integer = UBound(ObjData.WorkingDays)
            ' The array is sized to the active count, so deleted entries leave no gaps. A row
            ' starts selected when its Name matches DateWorked.Tag.
            Dim LIs(NoActiveWD() - 1) As ListViewItem
            Dim CPos As Integer = 0
            For i As Integer = 0 To iUB
                If Not ObjData.WorkingDays(i).Deleted Then
                    LIs(CPos) = New ListViewItem
                    LIs(CPos).Tag = i
                    LIs(CPos).Name = "K" + CStr(ObjData.WorkingDays(i).Key)
                    LIs(CPos).Text = Format(ObjData.WorkingDays(i).DateWorked, "dd/MM/yyyy")
                    LIs(CPos).SubItems.Add(IIf(ObjData.WorkingDays(i).KITDay, "yes", "no"))
                    LIs(CPos).Selected = LIs(CPos).Name = DateWorked.Tag
                    CPos += 1
                End If
            Next
            lvWorkigDays.Items.AddRange(LIs)
        End If
    End Sub
    Private Sub ShowHideLabel(DateAffected As Boolean)
        If Not ISFlagSetting Then
            ISFlagSetting = True
            Dim ddTab As String = "SAP"
            Dim ConditionSat As Boolean = False
            Dim EmpStartDate As String = My.Application.DataCon.EmployeeStartDate(PayrollID, EmployeeID)
            ' Runs only when both a qualifying week and an employee start date exist. Otherwise
            ' the entitlement control is left as it is, and the label text is the standard one.
            If QW_SUN.Text <> "" And EmpStartDate <> "" Then
                ' The week count comes from today's rates. For example, with 26 weeks the
                ' threshold is 175 days after the start date; a qualifying week ending earlier
                ' forces No and locks the control.
                Dim WPT As Integer = (New StatRates).ContEmpWeeks(Now())
                Dim EDate As Date = CDate(EmpStartDate)
                Dim QWEndDate As Date = CDate(QW_SAT.Text)
                Dim thresholdStart As Date = EDate.AddDays((WPT - 1) * 7)
                If QWEndDate < thresholdStart Then
                    ConditionSat = True
                    SAPEntCondMet.No = True
                    SAPEntCondMet.Enabled = False
                Else
                    If DateAffected Then
                        SAPEntCondMet.blank = True
                    End If
                    SAPEntCondMet.Enabled = True
                End If
            End If
            Label21.Text = IIf(ConditionSat, StatConsts.BeforeW26(ddTab), StatConsts.Standard(ddTab))
            ' The explanation label shows only for No, and calculation is possible only for Yes.
            Label21.Visible = SAPEntCondMet.No
            CalcSAPBtn.Enabled = SAPEntCondMet.Yes
            ISFlagSetting = False
        End If
    End Sub
    Private Sub DeleteSchedule()
        If CanCalculate() Then
            ' The schedule is cleared only while it can still be recalculated, so paid or linked
            ' schedules survive.
            ObjData.Schedule = Nothing
        End If
    End Sub


    Private Sub lvSchedule_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvSchedule.ItemChecked
        ' Writes the check box state into IsPaid for the row's index, which CanCalculate reads
        ' through HasPaidWeek.
        Dim FPos As Integer = Val(e.Item.Tag)
        ObjData.Schedule(FPos).IsPaid = e.Item.Checked
    End Sub
End Class
