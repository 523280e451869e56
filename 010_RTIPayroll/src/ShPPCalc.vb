' Drives a data-entry form for one employee's ShPP record: it derives qualifying-week and
' eligible-period dates from two entered dates, builds a weekly payment schedule, and keeps a list
' of worked days with their KIT flags. Edits in the controls are copied into the shared ObjData
' record by SaveRecord, and ShowRecord copies the record back into the controls. The IsLoading
' flag stops change handlers from recomputing dates or writing back while a record is being shown.
' The record is persisted through My.Application.DataCon when the form closes, when a schedule is
' calculated, and when the working days or the schedule change on a record that already has an ID.
Imports System.ComponentModel
Imports RTIPayroll.Converters
Imports SolveTo
Imports VELROLIXGen
Imports TalviVio
Imports System.Windows.Forms
Imports AlveNia
Public Class ShPPCalc
    ''' <summary>
    ''' Identifies the payroll and employee for every DataCon call; set by LoadData.
    ''' </summary>
    Public PayrollID As Integer
    Public EmployeeID As Integer
    ''' <summary>
    ''' True while LoadData runs, so the control assignments made there do not trigger SaveRecord or
    ''' the date recalculations.
    ''' </summary>
    Dim IsLoading As Boolean = False
    ''' <summary>
    ''' The in-memory record that every handler reads and writes; LoadData replaces it when an
    ''' existing record is opened.
    ''' </summary>
    Public ObjData As New ShPPRec
    ''' <summary>
    ''' Start and end of a derived week, kept as dd/MM/yyyy strings with no control of their own, so
    ''' they are copied to and from ObjData by hand.
    ''' </summary>
    Public BDW_SUN As String
    Public BDW_SAT As String
    ''' <summary>
    ''' Re-entry guard for ShowHideLabel, because setting the status control inside it raises
    ''' StatusChanged, which calls ShowHideLabel again.
    ''' </summary>
    Dim ISFlagSetting As Boolean = False

    Private Sub ShPPCalc_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A new record (ShPPID of zero or less) is written only when something has been entered; a
        ' record that already exists is always saved again on close.
        If ObjData.ShPPID > 0 OrElse Not BlankForm() Then
            SaveRecord()
            My.Application.DataCon.SaveShPPRec(PayrollID, EmployeeID, ObjData)
        End If
    End Sub

    ''' <summary>
    ''' Counts the form as blank only when every date, earnings and week field is empty and the
    ''' entitlement status is neither yes nor no.
    ''' </summary>
    Private Function BlankForm() As Boolean
        If BabyDueDate.Text = "" And _
           BabyBornDate.Text = "" And _
           AWE.Text = "" And _
           NoConsWeek.Text = "" And _
           ShPPEntCondMet.blank And _
           SelectedPeriodStartDate.Text = "" And _
           SelectedPeriodEndDate.Text = "" Then

            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ShPPCalc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs the start-up steps in order: show the details panel, set the tax-year labels, then
        ' relabel the date fields for birth or adoption.
        lvSchedule.DataRangeCol = 0
        ShowHidePanel("D")
        SetTDDate()
        setOptions()
    End Sub

    Private Sub DTB_KeyPress(sender As Object, e As KeyPressEventArgs) Handles BabyDueDate.KeyPress, BabyBornDate.KeyPress, SelectedPeriodEndDate.KeyPress, SelectedPeriodStartDate.KeyPress
        WizardValidation.ValidateDate(sender, e)
    End Sub

    ''' <summary>
    ''' Rewrites any parseable date in dd/MM/yyyy form and clears text that is not a date; an empty
    ''' box is left alone.
    ''' </summary>
    Private Sub DTB_Validating(sender As Object, e As CancelEventArgs) Handles BabyDueDate.Validating, BabyBornDate.Validating, SelectedPeriodEndDate.Validating, SelectedPeriodStartDate.Validating, DateWorked.Validating
        Dim Dt As System.Windows.Forms.TextBox
        Dt = sender
        If Dt.Text = "" Then
            Return
        End If

        If IsDate(Dt.Text) Then
            Dt.Text = Format(CDate(Dt.Text), "dd/MM/yyyy")
        Else
            Dt.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' On the worked-date box, Enter (character 13) saves the date straight away if it parses; any
    ''' other key goes through the shared date key filter.
    ''' </summary>
    Private Sub SaveDTB_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DateWorked.KeyPress
        Dim Dt As System.Windows.Forms.TextBox
        Dt = sender

        If Asc(e.KeyChar) = 13 Then
            If Dt.Text <> "" Then
                If IsDate(Dt.Text) Then
                    Dt.Text = Format(CDate(Dt.Text), "dd/MM/yyyy")
                    Save()
                Else
                    Dt.Text = ""
                End If
            End If
        Else
            WizardValidation.ValidateDate(Dt, e)
        End If
    End Sub

    Private Sub Amt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AWE.KeyPress
        WizardValidation.ValidateAmountTB(sender, e)
    End Sub

    ''' <summary>
    ''' Numeric text is passed through CFSDec5; anything that fails the number check is cleared
    ''' rather than kept.
    ''' </summary>
    Private Sub Amt_Validating(sender As Object, e As CancelEventArgs) Handles AWE.Validating
        Dim AMT As System.Windows.Forms.TextBox
        AMT = sender

        If AMT.Text = "" Then
            Return
        End If

        If WizardValidation.IsNumber(AMT.Text) Then
            AMT.Text = CFSDec5(AMT.Text)
        Else
            AMT.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' A changed due or match date moves the qualifying week, so the entitlement status is reset to
    ''' blank and the record updated.
    ''' </summary>
    Private Sub DtCalcDates1_TextChanged(sender As Object, e As EventArgs) Handles BabyDueDate.TextChanged
        CalcDates()
        ShowHideLabel(True)
        SaveRecord()
    End Sub

    ''' <summary>
    ''' The born or placed date also sets the window the pay period can run in, through CalcDates2.
    ''' </summary>
    Private Sub DtCalcDates2_TextChanged(sender As Object, e As EventArgs) Handles BabyBornDate.TextChanged
        CalcDates()
        ShowHideLabel(True)
        CalcDates2()
        SaveRecord()
    End Sub


    Private Sub Dt_TextChanged(sender As Object, e As EventArgs) Handles AWE.TextChanged, BabyBornDate.TextChanged
        SaveRecord()
    End Sub

    ''' <summary>
    ''' Passes False so that a status change made by the user is kept; only date changes clear the
    ''' status.
    ''' </summary>
    Private Sub ShPPEntCondMet_StatusChanged(IsYes As Boolean, isNo As Boolean, isBlank As Boolean) Handles ShPPEntCondMet.StatusChanged
        ShowHideLabel(False)
        SaveRecord()
    End Sub

    Private Sub opt_CheckedChanged(sender As Object, e As EventArgs) Handles optLTETH.CheckedChanged, optMTTH.CheckedChanged
        SaveRecord()
    End Sub

    ''' <summary>
    ''' Switching between birth and adoption changes the labels and how the qualifying week is
    ''' derived, so all of these are recomputed.
    ''' </summary>
    Private Sub opt2_CheckedChanged(sender As Object, e As EventArgs) Handles optCalcShPPForBirth.CheckedChanged, optCalcShPPForAdoption.CheckedChanged
        setOptions()
        CalcDates()
        ShowHideLabel(True)
        SaveRecord()
    End Sub


    ''' <summary>
    ''' The worked-date box's Tag takes the item's Name, which is "K" plus the entry's key, so Save
    ''' later updates that entry instead of adding one.
    ''' </summary>
    Private Sub lvWorkigDays_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvWorkigDays.SelectedIndexChanged
        Dim LI As ListViewItem

        If lvWorkigDays.SelectedItems.Count > 0 Then
            LI = lvWorkigDays.SelectedItems(0)
            DateWorked.Text = LI.Text
            DateWorked.Tag = LI.Name
        End If
    End Sub

    Private Sub lvWorkigDays_ItemActivate(sender As Object, e As EventArgs) Handles lvWorkigDays.ItemActivate
        Dim LI As ListViewItem

        If lvWorkigDays.SelectedItems.Count > 0 Then
            LI = lvWorkigDays.SelectedItems(0)
            DateWorked.Text = LI.Text
            DateWorked.Tag = LI.Name
        End If
    End Sub

    ''' <summary>
    ''' A left click on a row selects it and loads its date even when the selection itself does not
    ''' change.
    ''' </summary>
    Private Sub lvWorkigDays_MouseClick(sender As Object, e As MouseEventArgs) Handles lvWorkigDays.MouseClick
        Dim LI As ListViewItem

        If e.Button = Windows.Forms.MouseButtons.Left Then
            LI = lvWorkigDays.HitTest(e.Location).Item
            If LI IsNot Nothing Then
                LI.Selected = True

                DateWorked.Text = LI.Text
                DateWorked.Tag = LI.Name
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the dates work out and the qualifying-week Saturday is a valid date.
    ''' </summary>
    Private Sub CalcAWEBtn_Click(sender As Object, e As EventArgs) Handles CalcAWEBtn.Click
        If CalcDates() AndAlso IsDate(QW_SAT.Text) Then
            ' Asks DataCon for a payment date using the qualifying-week Saturday and the end of
            ' the current tax year; an empty string means none was found.
            Dim CSdate As String = My.Application.DataCon.MaxPaymentDate(PayrollID, EmployeeID, CDate(QW_SAT.Text), GeneralCalcs.GetTaxYrEndDate(Now.Date))
            Dim FDt As String = ""
            If CSdate <> "" Then
                ' Goes back eight weeks from the date found and looks up a second payment date;
                ' the day after it becomes the From date and the first date the To date, so each
                ' bound stays empty when its lookup finds nothing.
                Dim MinDate As Date = DateAdd(DateInterval.WeekOfYear, -8, CDate(CSdate))
                Dim CSDate2 As String = My.Application.DataCon.MaxPaymentDate(PayrollID, EmployeeID, MinDate, GeneralCalcs.GetTaxYrEndDate(Now.Date))
                If CSDate2 <> "" Then
                    FDt = Format(CDate(CSDate2).AddDays(1), "yyyy-MM-dd")
                End If
            End If

            Dim frm As New AWECalc
            frm.NoDP = 5
            frm.PayrollID = PayrollID
            frm.EmployeeID = EmployeeID
            frm.FromDate.Text = Converters.FormatD(FDt)
            frm.ToDate.Text = Converters.FormatD(CSdate)
            ' The AWE text box is handed to the dialog, and the gross figure is computed before
            ' the dialog is shown.
            frm.CSTextBox = AWE
            frm.CalcGross()
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    Private Sub CalcShPPBtn_Click(sender As Object, e As EventArgs) Handles CalcShPPBtn.Click
        ' Validate_Data runs its checks and shows a message for the first one that fails, so
        ' nothing is calculated or saved until every check passes.
        If Validate_Data() Then
            Dim rates As New StatRates
            Dim AWEAmount As Decimal
            Dim LEL As Decimal

            DeleteSchedule()
            AWEAmount = CDecS(AWE.Text)
            ' The lower earnings limit is an annual figure divided by 52 to get a weekly one,
            ' taken at the qualifying-week Saturday; an annual 5200 gives 100 a week.
            LEL = rates.LEL(CDate(QW_SAT.Text)) / 52

            ' When weekly earnings fall below the limit, the status is forced to No and the labels
            ' and button refreshed, and the old schedule stays cleared.
            If AWEAmount < LEL Then
                MsgBox("The average weekly earnings are less than lower earnings limit and therefore the ShPP entitlement conditions are not satisfied.", MsgBoxStyle.Exclamation, "   Calculate ShPP")
                ShPPEntCondMet.No = True
                StatChanged()
                Return
            End If
            SaveRecord()
            ' The earnings-related weekly rate is stored on the record and worked out from the
            ' same AWE and the percentage in force at the qualifying week.
            ObjData.EarningRate = StatCalcs.CalcEarnRates(AWEAmount, rates.EarningRelatedPercentage(CDate(QW_SAT.Text)))

            Dim cnt As Integer = 0
            Dim StartWeekDate As Date
            Dim EndWeekDate As Date
            Dim Rate As Decimal
            Dim Amt As Decimal
            StartWeekDate = SelectedPeriodStartDate.Text
            EndWeekDate = SelectedPeriodEndDate.Text
            ' The schedule is rebuilt from scratch, so any rows entered or edited by hand are
            ' dropped.
            ObjData.Schedule = Nothing

            Dim DefSat As Date
            Dim DefSun As Date
            ' Each pass covers seven days counted from the chosen start. Every week that starts on
            ' or before the period end gets a row, and a last week that the period end cuts short
            ' is paid for its days only. A start date and three weeks give an end 20 days later and
            ' exactly three rows.
            While StartWeekDate <= EndWeekDate
                DefSun = StartWeekDate
                DefSat = DefSun.AddDays(6)
                If DefSun <= EndWeekDate Then
                    Rate = rates.ShPPStandardRate(StartWeekDate)
                    Amt = StatCalcs.CalcEarnRates(AWEAmount, rates.EarningRelatedPercentage(StartWeekDate))

                    ' Each week pays the lower of the standard rate and the earnings-related
                    ' amount, both looked up for that week's start date.
                    If Rate < Amt Then Amt = Rate
                    If DefSat > EndWeekDate Then
                        ' A cut-short last week is prorated by its day count: a week whose period
                        ' end is three days after its start is paid for 4 days, and its end date
                        ' becomes the period end.
                        Amt = StatCalcs.CalcPropRate(Amt, DateDiff(DateInterval.Day, StartWeekDate, EndWeekDate) + 1)
                        DefSat = EndWeekDate
                    End If

                    ReDim Preserve ObjData.Schedule(cnt)
                    ObjData.Schedule(cnt) = New SchedRec
                    ObjData.Schedule(cnt).WeekNo = cnt + 1
                    ObjData.Schedule(cnt).StartDate = StartWeekDate
                    ObjData.Schedule(cnt).EndDate = DefSat
                    ObjData.Schedule(cnt).Amount = Amt
                    cnt = cnt + 1
                End If
                StartWeekDate = StartWeekDate.AddDays(7)
            End While

            ' The new schedule is saved straight away and the schedule panel is shown, which
            ' reloads the list from ObjData.
            My.Application.DataCon.SaveShPPRec(PayrollID, EmployeeID, ObjData)
            ShowHidePanel("S")
            MsgBox("The ShPP Schedule has been created.", MsgBoxStyle.Information, "   Calculate ShPP")
        End If
    End Sub

    Private Sub DetsBtn_Click(sender As Object, e As EventArgs) Handles DetsBtn.Click
        ShowHidePanel("D")
    End Sub

    Private Sub SchBtn_Click(sender As Object, e As EventArgs) Handles SchBtn.Click
        ShowHidePanel("S")
    End Sub

    Private Sub WorkingDayBtn_Click(sender As Object, e As EventArgs)
        ShowHidePanel("W")
    End Sub

    Private Sub ExportToExcelBTn_Click(sender As Object, e As EventArgs) Handles ExportToExcelBTn.Click
        Exporting.exportToExcel(lvSchedule)
    End Sub

    Private Sub AddWDBTn_Click(sender As Object, e As EventArgs) Handles AddWDBTn.Click
        ClearWD()
    End Sub

    Private Sub DeleteWDBtn_Click(sender As Object, e As EventArgs) Handles DeleteWDBtn.Click
        If MsgBox("Are you sure that you wish to delete this working day", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "   Delete Working Day") = MsgBoxResult.Yes Then
            ' An empty Tag means the date was never saved, so there is nothing to delete beyond
            ' clearing the box.
            If DateWorked.Tag = "" Then
                ClearWD()
            Else
                Dim LI As ListViewItem = lvWorkigDays.SelectedItems(0)
                ' Finder is built from the Tag and run over every working day; the array keeps its
                ' entries, and the methods here skip any whose Deleted flag is set.
                Dim Finder As New Finder(DateWorked.Tag)
                Array.ForEach(ObjData.WorkingDays, AddressOf Finder.DeleteWorkingDay)
                LI.Remove()
                ' RefreshLV recomputes which days count as KIT days, because deleting one can move
                ' another into the allowance, and saves the working days.
                RefreshLV()
            End If
        End If
    End Sub


    Private Sub SaveWDBtn_Click(sender As Object, e As EventArgs) Handles SaveWDBtn.Click
        Save()
    End Sub

    ''' <summary>
    ''' Prepares the form for a new record: sets the header, leaves the status blank and refreshes
    ''' the note and Calculate button.
    ''' </summary>
    Public Sub LoadData(prID As Integer, empID As Integer)
        Dim WorkNo As String = ""
        Dim EmpName As String = ""
        Dim ExtraInfo As String = ""
        IsLoading = True
        PayrollID = prID
        EmployeeID = empID
        My.Application.DataCon.PopulateHeader(prID, empID, EmpName, WorkNo, ExtraInfo)
        EmployeeName.Text = EmpName
        Me.WorkNo.Text = WorkNo
        ShPPEntCondMet.blank = True
        StatChanged()
        IsLoading = False
    End Sub

    ''' <summary>
    ''' Opens an existing record by ID, shows its values and clears the worked-date editor;
    ''' IsLoading stays set so the change handlers fired by ShowRecord leave the loaded dates
    ''' untouched.
    ''' </summary>
    Public Sub LoadData(prID As Integer, empID As Integer, ID As Integer)
        Dim WorkNo As String = ""
        Dim EmpName As String = ""
        Dim ExtraInfo As String = ""
        IsLoading = True
        PayrollID = prID
        EmployeeID = empID
        My.Application.DataCon.PopulateHeader(prID, empID, EmpName, WorkNo, ExtraInfo)
        EmployeeName.Text = EmpName
        Me.WorkNo.Text = WorkNo
        ObjData = My.Application.DataCon.GetShPPRec(prID, empID, ID)
        ShowRecord()
        ClearWD()
        StatChanged()
        IsLoading = False
    End Sub

    ''' <summary>
    ''' Copies every control into ObjData unless a load is in progress.
    ''' </summary>
    Private Sub SaveRecord()
        If Not IsLoading Then
            ObjData.CalcShPPForBirth = optCalcShPPForBirth.Checked
            ObjData.CalcShPPForAdpoption = optCalcShPPForAdoption.Checked
            ' The mother flag is kept only for birth; in adoption mode it is stored as False
            ' whatever the checkbox shows.
            ObjData.IsMother = chkIsMother.Checked And optCalcShPPForBirth.Checked

            ' The two date boxes serve both modes: for birth they are due and born dates, for
            ' adoption the match-notified and placed dates, and the other pair is cleared so only
            ' one set is ever stored.
            If optCalcShPPForBirth.Checked Then
                ObjData.BabyDueDate = BabyDueDate.Text
                ObjData.BabyBornDate = BabyBornDate.Text
                ObjData.DateMatchNotified = ""
                ObjData.DateChildPlaced = ""
            ElseIf optCalcShPPForAdoption.Checked Then
                ObjData.BabyDueDate = ""
                ObjData.BabyBornDate = ""
                ObjData.DateMatchNotified = BabyDueDate.Text
                ObjData.DateChildPlaced = BabyBornDate.Text
            End If
            ObjData.BDW_SUN = BDW_SUN
            ObjData.BDW_SAT = BDW_SAT
            ObjData.QW_SUN = QW_SUN.Text
            ObjData.QW_SAT = QW_SAT.Text
            ObjData.AWE = AWE.Text
            ObjData.NoConsWeek = NoConsWeek.Text
            ' The status is stored as "yes", "no" or an empty string; if none of the three is set,
            ' the previous value is kept.
            If ShPPEntCondMet.Yes Then
                ObjData.CondMet = "yes"
            ElseIf ShPPEntCondMet.No Then
                ObjData.CondMet = "no"
            ElseIf ShPPEntCondMet.blank Then
                ObjData.CondMet = ""
            End If
            ObjData.PeriodCanRunFromDt = PeriodCanRunFromDt.Text
            ObjData.PeriodCanRunToDt = PeriodCanRunToDt.Text
            ObjData.SelectedPeriodStartDate = SelectedPeriodStartDate.Text
            ObjData.SelectedPeriodEndDate = SelectedPeriodEndDate.Text
            ObjData.TotalAnnC1NICLTETH = optLTETH.Checked
            ObjData.TotalAnnC1NICGTTH = optMTTH.Checked
        End If
    End Sub

    Private Sub ShowRecord()
        optCalcShPPForBirth.Checked = ObjData.CalcShPPForBirth
        optCalcShPPForAdoption.Checked = ObjData.CalcShPPForAdpoption
        chkIsMother.Checked = ObjData.IsMother
        If optCalcShPPForBirth.Checked Then
            BabyDueDate.Text = ObjData.BabyDueDate
            BabyBornDate.Text = ObjData.BabyBornDate
        ElseIf optCalcShPPForAdoption.Checked Then
            BabyDueDate.Text = ObjData.DateMatchNotified
            BabyBornDate.Text = ObjData.DateChildPlaced
        End If
        BDW_SUN = ObjData.BDW_SUN
        BDW_SAT = ObjData.BDW_SAT
        QW_SUN.Text = ObjData.QW_SUN
        QW_SAT.Text = ObjData.QW_SAT
        AWE.Text = ObjData.AWE
        NoConsWeek.Text = ObjData.NoConsWeek
        ' The stored status is compared case-insensitively, and any value other than yes or no
        ' shows as blank.
        Select Case UCase(ObjData.CondMet)
            Case "YES"
                ShPPEntCondMet.Yes = True
            Case "NO"
                ShPPEntCondMet.No = True
            Case Else
                ShPPEntCondMet.blank = True
        End Select
        PeriodCanRunFromDt.Text = ObjData.PeriodCanRunFromDt
        PeriodCanRunToDt.Text = ObjData.PeriodCanRunToDt
        SelectedPeriodStartDate.Text = ObjData.SelectedPeriodStartDate
        SelectedPeriodEndDate.Text = ObjData.SelectedPeriodEndDate
        optLTETH.Checked = ObjData.TotalAnnC1NICLTETH
        optMTTH.Checked = ObjData.TotalAnnC1NICGTTH
    End Sub

    ''' <summary>
    ''' Takes "D", "S" or "W" in either case to show the details, schedule or working-days panel;
    ''' any other value hides all three.
    ''' </summary>
    Private Sub ShowHidePanel(opt As String)
        Dim ShowDetails As Boolean = (UCase(opt) = "D")
        Dim ShowSchedule As Boolean = (UCase(opt) = "S")
        Dim ShowWD As Boolean = (UCase(opt) = "W")
        ShPPDets.Visible = ShowDetails
        DetsBtn.Enabled = Not ShowDetails
        ShPPSched.Visible = ShowSchedule
        SchBtn.Enabled = Not ShowSchedule
        ' The schedule and working-day lists are rebuilt from ObjData each time their panel is
        ' shown, so they always reflect the current record.
        If ShowSchedule Then
            PopSchedule()
        End If
        ShPPWrkDays.Visible = ShowWD
        If ShowWD Then
            PopWorkingDays()
        End If
    End Sub

    ''' <summary>
    ''' Sets the threshold labels for the year that applies: today, or the qualifying-week Sunday
    ''' when it parses and is on or after the cut-off in the code.
    ''' </summary>
    Private Sub SetTDDate()
        Dim DefaultDate As Date
        Dim TYear As String
        Dim TYearMin1 As Date
        Dim SERThresh As Decimal
        Dim StatObj As New StatRates
        DefaultDate = Now
        If IsDate(QW_SUN.Text) AndAlso CDate(QW_SUN.Text) >= #4/6/2013# Then
            DefaultDate = CDate(QW_SUN.Text)
        End If
        TYearMin1 = GeneralCalcs.GetTaxYrStartDate(DefaultDate)
        TYearMin1 = TYearMin1.AddYears(-1)
        ' Builds a label of the form four-digit year, dash, two-digit year, from the tax-year
        ' start one year before the reference date and the year after it.
        TYear = Mid(Format$(TYearMin1, "yyyy-MM"), 1, 4) & "-" & Mid(Format$(TYearMin1.AddYears(1), "yyyy-MM"), 3, 2)
        SERThresh = StatObj.SERThreshold(DefaultDate)
        Label1.Text = "Total annual Class 1 NICs from your Employer Annual Return for the tax year " & TYear
        optLTETH.Text = "Is equal to or less than £" & Format$(SERThresh, "#,##0.00")
        optMTTH.Text = "Is more than £" & Format$(SERThresh, "#,##0.00")
    End Sub

    ''' <summary>
    ''' Re-runs the status handler with the current values so the note and Calculate button match
    ''' the status after a load or a forced change.
    ''' </summary>
    Private Sub StatChanged()
        ShPPEntCondMet_StatusChanged(ShPPEntCondMet.Yes, ShPPEntCondMet.No, ShPPEntCondMet.blank)
    End Sub

    ''' <summary>
    ''' Picks the date rule for the selected mode; if neither mode is selected only the labels are
    ''' refreshed.
    ''' </summary>
    Private Function CalcDates() As Boolean
        If optCalcShPPForBirth.Checked Then
            Return CalcDatesBirth()
        ElseIf optCalcShPPForAdoption.Checked Then
            Return CalcDatesAddop()
        Else
            ShowHideLabel(True)
        End If
    End Function

    ''' <summary>
    ''' For adoption the qualifying week is the Sunday-to-Saturday week holding the match date, and
    ''' the extra week is the one holding the placement date.
    ''' </summary>
    Private Function CalcDatesAddop() As Boolean
        Dim QSUN As Date
        Dim QSAT As Date
        Dim BDSUN As Date
        Dim BDSAT As Date
        CalcDatesAddop = False
        If Not IsLoading Then
            BDW_SUN = ""
            BDW_SAT = ""
            QW_SUN.Text = ""
            QW_SAT.Text = ""
            If IsDate(BabyDueDate.Text) Then
                Dim DueDate As Date = BabyDueDate.Text
                ' Subtracting DayOfWeek (Sunday is 0) steps back to the Sunday on or before the
                ' date: a Wednesday, value 3, goes back three days.
                QSUN = DueDate.AddDays(DueDate.DayOfWeek * -1)
                QSAT = QSUN.AddDays(6)
                QW_SUN.Text = Format(QSUN, "dd/MM/yyyy")
                QW_SAT.Text = Format(QSAT, "dd/MM/yyyy")
            End If
            If IsDate(BabyBornDate.Text) Then
                Dim BornDate As Date = BabyBornDate.Text
                BDSUN = BornDate.AddDays(BornDate.DayOfWeek * -1)
                BDSAT = BDSUN.AddDays(6)
                BDW_SUN = Format(BDSUN, "dd/MM/yyyy")
                BDW_SAT = Format(BDSAT, "dd/MM/yyyy")
            End If
            SetTDDate()
            CalcDatesAddop = True
        End If
    End Function

    ''' <summary>
    ''' For birth, the stored week is the Sunday-to-Saturday week of the due date, and the
    ''' qualifying week starts 105 days, or 15 weeks, before that Sunday, so it also runs Sunday to
    ''' Saturday.
    ''' </summary>
    Private Function CalcDatesBirth() As Boolean
        Dim DueDateSUN As Date
        Dim DueDateSAT As Date
        Dim BornDateSUN As Date
        Dim BornDateSAT As Date
        Dim QSUN As Date
        Dim QSAT As Date
        CalcDatesBirth = False
        If Not IsLoading Then
            BDW_SUN = ""
            BDW_SAT = ""
            QW_SUN.Text = ""
            QW_SAT.Text = ""
            ' When the due date does not parse, both weeks stay empty, and with them the Calculate
            ' AWE button's condition and the status check in ShowHideLabel.
            If IsDate(BabyDueDate.Text) Then
                Dim DueDate As Date = BabyDueDate.Text
                DueDateSUN = DueDate.AddDays(DueDate.DayOfWeek * -1)
                DueDateSAT = DueDateSUN.AddDays(6)
                QSUN = DueDateSUN.AddDays(-105)
                QSAT = QSUN.AddDays(6)
                BDW_SUN = Format(DueDateSUN, "dd/MM/yyyy")
                BDW_SAT = Format(DueDateSAT, "dd/MM/yyyy")
                QW_SUN.Text = Format(QSUN, "dd/MM/yyyy")
                QW_SAT.Text = Format(QSAT, "dd/MM/yyyy")
            End If
            SetTDDate()
            CalcDatesBirth = True
        End If
    End Function


    ''' <summary>
    ''' The eligible window runs from the born or placed date to one day short of a year later; when
    ''' the mother box is ticked it starts 14 days later, so it opens on the fifteenth day.
    ''' </summary>
    Private Function CalcDates2() As Boolean
        Dim PeriodStart As Date
        Dim PeriodEnd As Date
        CalcDates2 = False
        ' Only the From date is cleared up front, so an invalid date leaves the previous To date
        ' on screen.
        PeriodCanRunFromDt.Text = ""
        If IsDate(BabyBornDate.Text) Then
            Dim BabyBorn As Date = BabyBornDate.Text
            PeriodStart = BabyBorn
            PeriodEnd = BabyBorn.AddYears(1).AddDays(-1)
            If chkIsMother.Checked Then
                PeriodStart = PeriodStart.AddDays(14)
            End If
            PeriodCanRunFromDt.Text = Format(PeriodStart, "dd/MM/yyyy")
            PeriodCanRunToDt.Text = Format(PeriodEnd, "dd/MM/yyyy")
        End If
    End Function

    ''' <summary>
    ''' The selected end is start plus 7 times the weeks, less a day: 2 weeks from a start give an
    ''' end 13 days later, cut back to the can-run-to date when that comes first.
    ''' </summary>
    Private Function CalcDatesPP() As Boolean
        If IsDate(SelectedPeriodStartDate.Text) And IsNumeric(NoConsWeek.Text) Then
            Dim SelectedPeriodStart As Date = SelectedPeriodStartDate.Text
            Dim NoWeeks As Integer = CDecI(NoConsWeek.Text)
            Dim SelectedPeriodEnd As Date = SelectedPeriodStart.AddDays((7 * NoWeeks) - 1)
            If IsDate(PeriodCanRunToDt.Text) AndAlso CDate(PeriodCanRunToDt.Text) < SelectedPeriodEnd Then
                SelectedPeriodEndDate.Text = PeriodCanRunToDt.Text
            Else
                SelectedPeriodEndDate.Text = Format(SelectedPeriodEnd, "dd/MM/yyyy")
            End If
        End If
    End Function

    ''' <summary>
    ''' In adoption mode the mother checkbox is hidden and the date labels change to the adoption
    ''' wording; any other state uses the birth wording.
    ''' </summary>
    Private Sub setOptions()
        If optCalcShPPForAdoption.Checked Then
            chkIsMother.Visible = False
            lblBDD.Text = "Date match notified by employee"
            lblBBD.Text = "Date Child Placed"
        Else
            chkIsMother.Visible = True
            lblBDD.Text = "Baby Due Date"
            lblBBD.Text = "Baby Born Date"
        End If
    End Sub

    ''' <summary>
    ''' Checks run in this order and stop at the first failure; the date comparisons rely on the
    ''' boxes holding dates, since CDate throws on text that does not parse.
    ''' </summary>
    Private Function Validate_Data() As Boolean
        Validate_Data = False
        If Not CanCalculate() Then
            MsgBox("Cannot recalculate as payments have already been made.  Please update the schedule manually.", MsgBoxStyle.Exclamation, "   Calculate ShPP")
        ElseIf BabyBornDate.Text = "" Then
            MsgBox("Please enter a valid [" & lblBBD.Text & "]", MsgBoxStyle.Exclamation, "   Calculate ShPP")
            BabyBornDate.Focus()
        ElseIf SelectedPeriodStartDate.Text = "" Then
            MsgBox("Please enter a valid [Selected ShPP Period From Date]", MsgBoxStyle.Exclamation, "   Calculate ShPP")
            SelectedPeriodStartDate.Focus()
        ElseIf NoConsWeek.Text = "" Then
            MsgBox("Please enter a valid [Number of consecutive weeks]", MsgBoxStyle.Exclamation, "   Calculate ShPP")
            NoConsWeek.Focus()
        ElseIf CDate(SelectedPeriodEndDate.Text) < CDate(SelectedPeriodStartDate.Text) Then
            MsgBox("The [Selected ShPP Period to date] cannot be before the [Selected ShPP period from date]", MsgBoxStyle.Exclamation, "   Calculate ShPP")
        ElseIf CDate(SelectedPeriodStartDate.Text) < CDate(PeriodCanRunFromDt.Text) Then
            MsgBox("The [Selected ShPP Period From Date] cannot be before the [ShPP period can run from date]", MsgBoxStyle.Exclamation, "   Calculate ShPP")
            SelectedPeriodStartDate.Focus()
        ElseIf CDate(SelectedPeriodEndDate.Text) > CDate(PeriodCanRunToDt.Text) Then
            MsgBox("The [Selected ShPP Period To Date] cannot be after the [ShPP period can run to date]", MsgBoxStyle.Exclamation, "   Calculate ShPP")
        ElseIf Not optLTETH.Checked And Not optMTTH.Checked Then
            MsgBox("Please select a [" & Label1.Text & "]", MsgBoxStyle.Exclamation, "   Calculate ShPP")
        ElseIf Not ValidEndDate() Then
            MsgBox("The employment end date cannot be before the start of the week before the [Selected ShPP Period from date].", MsgBoxStyle.Exclamation, "   Calculate ShPP")
        Else
            Validate_Data = True
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the schedule list from ObjData; each row's Tag is its array index, which the edit,
    ''' delete and checkbox handlers use to find the record.
    ''' </summary>
    Private Sub PopSchedule()
        Dim MaxCnt As Integer
        Dim Cnt As Integer

        'Sorts and refreshes the listview entries.
        'It restores the listview to the data.
        lvSchedule.SortOnCol(0, SortOrder.Ascending)
        lvSchedule.Items.Clear()

        If ObjData.Schedule IsNot Nothing Then
            MaxCnt = UBound(ObjData.Schedule)
            Dim TheRows(MaxCnt) As ListViewItem
            For Cnt = 0 To MaxCnt
                TheRows(Cnt) = New ListViewItem
                TheRows(Cnt).Tag = Cnt
                ' A row's checkbox shows whether that week is marked paid.
                TheRows(Cnt).Checked = ObjData.Schedule(Cnt).IsPaid
                TheRows(Cnt).Name = CStr(ObjData.Schedule(Cnt).WeekNo)
                TheRows(Cnt).Text = ""
                TheRows(Cnt).SubItems.Add(Format(ObjData.Schedule(Cnt).StartDate, "dd/MM/yyyy") & " - " & Format(ObjData.Schedule(Cnt).EndDate, "dd/MM/yyyy"))
                TheRows(Cnt).SubItems.Add(Format(ObjData.Schedule(Cnt).Amount, "#,##0.00"))
            Next
            lvSchedule.Items.AddRange(TheRows)
        End If
    End Sub

    Private Sub ClearWD()
        DateWorked.Text = ""
        DateWorked.Tag = ""
    End Sub

    ''' <summary>
    ''' Marks KIT days: after sorting, the first MaxKitDays entries that are not deleted are KIT
    ''' days and the rest are not; with an allowance of 10 and 12 active days, the last two show
    ''' "no".
    ''' </summary>
    Private Sub SetKits()
        Dim DefaultDate As Date
        Dim Kits As Integer
        Dim KitDaysTBFilled As Integer
        Dim StatObj As New StatRates

        DefaultDate = Now
        If IsDate(QW_SUN.Text) AndAlso CDate(QW_SUN.Text) >= #4/6/2013# Then DefaultDate = CDate(QW_SUN.Text)

        Kits = StatObj.MaxKitDays(DefaultDate)
        KitDaysTBFilled = 0

        If ObjData.WorkingDays IsNot Nothing Then
            ' Array.Sort orders the entries by the comparison of WorkingDaysDets itself; the KIT
            ' flags depend on that order.
            Array.Sort(ObjData.WorkingDays)

            For Tmp As Integer = 0 To ObjData.WorkingDays.Length - 1
                If Not ObjData.WorkingDays(Tmp).Deleted Then
                    ObjData.WorkingDays(Tmp).KITDay = KitDaysTBFilled < Kits
                    KitDaysTBFilled += 1
                Else
                    ObjData.WorkingDays(Tmp).KITDay = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds or updates one working day from the date box, then refreshes the list and saves; text
    ''' that does not parse as a date does nothing.
    ''' </summary>
    Private Sub Save()
        If IsDate(DateWorked.Text) Then
            Dim NewDel As Date = DateWorked.Text

            'We insert a record.
            If DateWorked.Tag = "" Then
                Dim Cnt As Integer = 0
                If ObjData.WorkingDays IsNot Nothing Then
                    Cnt = ObjData.WorkingDays.Length
                End If

                ReDim Preserve ObjData.WorkingDays(Cnt)
                ObjData.WorkingDays(Cnt) = New WorkingDaysDets()
                With ObjData.WorkingDays(Cnt)
                    .Key = Cnt
                    DateWorked.Tag = CStr(Cnt) & ""
                    .DateWorked = NewDel
                End With
            Else
                'We update it.
                Dim CPFinder As New Finder(DateWorked.Tag)
                CPFinder.NewWDDate = NewDel
                Array.ForEach(ObjData.WorkingDays, AddressOf CPFinder.UpdateWorkingDay)
            End If
            RefreshLV()
            ClearWD()
        End If
    End Sub

    ''' <summary>
    ''' Counts entries not marked deleted; PopWorkingDays sizes its row array with this, so the
    ''' count must match the entries it adds.
    ''' </summary>
    Private Function NoActiveWD() As Integer
        Return Array.FindAll(ObjData.WorkingDays, AddressOf IsNotDeleteWD).Length
    End Function

    Private Function IsNotDeleteWD(ByVal WD As WorkingDaysDets) As Boolean
        Return Not WD.Deleted
    End Function

    'Regenerates the listview.
    Private Sub RefreshLV()
        SetKits()
        Array.ForEach(ObjData.WorkingDays, AddressOf RefreshItem)
        ' A record with no ID yet has its working days saved later, on close, with everything
        ' else.
        If ObjData.ShPPID > 0 Then
            My.Application.DataCon.SaveShPPRecWDOnly(PayrollID, EmployeeID, ObjData)
        End If
    End Sub

    ''' <summary>
    ''' Syncs one list row with a working day, found by the row name "K" plus its key: deleted
    ''' entries lose their row, others are updated or added and selected.
    ''' </summary>
    Private Sub RefreshItem(ByVal WD As WorkingDaysDets)
        Dim CPLI As ListViewItem = Nothing
        Try
            ' A failed lookup is swallowed and leaves the item as Nothing, which sends the entry
            ' down the insert path.
            CPLI = lvWorkigDays.Items("K" & WD.Key)
        Catch ex As Exception
        End Try

        If WD.Deleted Then
            'Delete from view
            If CPLI IsNot Nothing Then
                CPLI.Remove()
            End If
        Else
            'Inserting or updating.
            If CPLI Is Nothing Then
                'inserting
                CPLI = New ListViewItem()
                CPLI.Name = "K" & WD.Key
                CPLI.Text = Format(WD.DateWorked, "dd/MM/yyyy")
                CPLI.SubItems.Add(Misc.IIf(WD.KITDay, "yes", "no"))
                CPLI.Selected = True
                lvWorkigDays.Items.Add(CPLI)
            Else
                'updating
                CPLI.Text = Format(WD.DateWorked, "dd/MM/yyyy")
                CPLI.SubItems(1).Text = Misc.IIf(WD.KITDay, "yes", "no")
                CPLI.Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new record can always be recalculated; a saved one cannot once any week is marked paid or
    ''' DataCon reports the record linked to a payment.
    ''' </summary>
    Private Function CanCalculate() As Boolean
        CanCalculate = True
        If ObjData.ShPPID > 0 Then
            If HasPaidWeek(ObjData.Schedule) Or My.Application.DataCon.IsLinkedToPayment("ShPP", PayrollID, EmployeeID, ObjData.ShPPID) Then
                CanCalculate = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Rows can be added by hand only after the record has an ID, because RefreshScheduleList saves
    ''' the schedule against that ID.
    ''' </summary>
    Private Sub AddSBtn_Click(sender As Object, e As EventArgs) Handles AddSBtn.Click
        If ObjData.ShPPID > 0 Then
            DispSchedule(-1)
        End If
    End Sub

    ''' <summary>
    ''' An id of -1 opens the dialog to add a row; otherwise it is the schedule index to edit, and
    ''' the dialog is given the day after the can-run-to date together with the message for dates
    ''' past it.
    ''' </summary>
    Private Sub DispSchedule(id As Integer)
        Dim frm As New StatSchedRec
        frm.RefreshList = AddressOf RefreshScheduleList
        Dim NewDate As String = Format(CDate(PeriodCanRunToDt.Text).AddDays(1), "yyyy-MM-dd")
        frm.LoadData("ShPP", ObjData.Schedule, id, NewDate, "[End Date of ShPP entitlement] cannot be after the [ShPP Period can run to] date.")
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Called back by the schedule dialog with the new array, and by the delete handler; it
    ''' replaces the schedule, saves only the schedule and redraws the list.
    ''' </summary>
    Protected Sub RefreshScheduleList(Recs() As SchedRec)
        ObjData.Schedule = Recs
        My.Application.DataCon.SaveSchedOnly("ShPP", PayrollID, EmployeeID, ObjData.ShPPID, ObjData.Schedule)
        PopSchedule()
    End Sub

    Private Sub EditSBtn_Click(sender As Object, e As EventArgs) Handles EditSBtn.Click
        If lvSchedule.SelectedItems.Count = 1 Then
            Dim li As ListViewItem = lvSchedule.SelectedItems(0)
            DispSchedule(CInt(li.Tag))
        End If
    End Sub

    Private Sub DeleteSBtn_Click(sender As Object, e As EventArgs) Handles DeleteSBtn.Click
        If lvSchedule.SelectedItems.Count = 1 Then
            Dim li As ListViewItem = lvSchedule.SelectedItems(0)
            ' Tag holds the array index set in PopSchedule, so the row's position in the sorted
            ' list does not matter.
            Dim sNo As Integer = CInt(CStr(li.Tag))

            If li.Checked Then
                MsgBox("This record cannot be deleted because it has already been linked to a payment.", MsgBoxStyle.Exclamation, "   Delete ShPP Schedule")
            Else
                If MsgBox("Are you sure that you wish to delete?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "   Delete") = MsgBoxResult.Yes Then
                    ' Copies every record except the selected one; deleting the only row leaves
                    ' NewRecs as Nothing, which clears the schedule.
                    Dim NewRecs() As SchedRec = Nothing
                    Dim MaxCnt As Integer = UBound(ObjData.Schedule)
                    Dim RecCnt As Integer = 0
                    'Copy unaffected data before current.
                    For i As Integer = 0 To sNo - 1
                        ReDim Preserve NewRecs(RecCnt)
                        NewRecs(RecCnt) = ObjData.Schedule(i)
                        RecCnt += 1
                    Next
                    'Copy unaffected data after current one.
                    For i As Integer = sNo + 1 To MaxCnt
                        ReDim Preserve NewRecs(RecCnt)
                        NewRecs(RecCnt) = ObjData.Schedule(i)
                        RecCnt += 1
                    Next

                    RefreshScheduleList(NewRecs)
                End If
            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Close()
    End Sub

    ''' <summary>
    ''' Decides whether the employee has been employed long enough and updates the status, its note
    ''' and the Calculate button; DateAffected clears the status when dates changed.
    ''' </summary>
    Private Sub ShowHideLabel(DateAffected As Boolean)
        Dim PType As String
        If Not ISFlagSetting Then

            ISFlagSetting = True
            PType = "ShPP"

            Dim IsFirstDayLbl As Boolean = False
            Dim StartDate As String = My.Application.DataCon.EmployeeStartDate(PayrollID, EmployeeID)
            Dim StatObj As New StatRates

            ' The length-of-service check runs only when both the qualifying week and an employee
            ' start date exist.
            If QW_SUN.Text <> "" And StartDate <> "" Then
                Dim EWk As Integer = CInt(StatObj.ContEmpWeeks(Now))

                Dim CPStartDate As Date = CDate(StartDate)
                Dim CPEndDate As Date = CDate(QW_SAT.Text)

                ' The week that must be worked starts (EWk - 1) weeks after the start date: with
                ' 26 weeks, 175 days later; a qualifying week ending before it forces No and locks
                ' the status.
                Dim CPFirstEWDay As Date = CPStartDate.AddDays((EWk - 1) * 7) 'first date being reported of an est worked week.
                Dim CPLastEWDay As Date = CPFirstEWDay.AddDays(6)  'Last day of est worked week.

                If CPEndDate < CPFirstEWDay Then
                    IsFirstDayLbl = True
                    ShPPEntCondMet.No = True
                    ShPPEntCondMet.Enabled = False
                Else
                    If DateAffected Then
                        ShPPEntCondMet.blank = True
                    End If
                    ShPPEntCondMet.Enabled = True
                End If
            End If

            ' The note uses the before-week-26 wording only when the service check failed, shows
            ' only when the status is No, and Calculate is enabled only for Yes.
            Label21.Text = Misc.IIf(IsFirstDayLbl, StatConsts.BeforeW26(PType), StatConsts.Standard(PType))
            Label21.Visible = ShPPEntCondMet.No
            CalcShPPBtn.Enabled = ShPPEntCondMet.Yes

            ISFlagSetting = False
        End If
    End Sub

    ''' <summary>
    ''' Lists the working days not marked deleted; a row is preselected when its name matches the
    ''' worked-date box's Tag.
    ''' </summary>
    Private Sub PopWorkingDays()
        lvWorkigDays.Items.Clear()
        If ObjData.WorkingDays IsNot Nothing Then
            Dim MaxCnt As Integer = UBound(ObjData.WorkingDays)
            Dim ItemCnt As Integer = 0
            Dim TheRows(NoActiveWD() - 1) As ListViewItem
            For Cnt As Integer = 0 To MaxCnt
                If Not ObjData.WorkingDays(Cnt).Deleted Then
                    'Adding
                    TheRows(ItemCnt) = New ListViewItem
                    TheRows(ItemCnt).Tag = Cnt
                    TheRows(ItemCnt).Name = "K" & ObjData.WorkingDays(Cnt).Key
                    TheRows(ItemCnt).Text = Format(ObjData.WorkingDays(Cnt).DateWorked, "dd/MM/yyyy")
                    TheRows(ItemCnt).SubItems.Add(Misc.IIf(ObjData.WorkingDays(Cnt).KITDay, "yes", "no"))
                    TheRows(ItemCnt).Selected = (TheRows(ItemCnt).Name = DateWorked.Tag)
                    ItemCnt += 1
                End If
            Next
            lvWorkigDays.Items.AddRange(TheRows)
        End If
    End Sub

    ''' <summary>
    ''' A leaving date of any kind fails only when it falls before the Sunday a week ahead of the
    ''' week containing the selected start date; with no employee or no leaving date the check
    ''' passes.
    ''' </summary>
    Public Function ValidEndDate() As Boolean
        ValidEndDate = True
        Dim Emp As Employee
        Dim EndDate As String = ""

        Emp = My.Application.DataCon.GetEmployee(PayrollID, EmployeeID)
        If Emp IsNot Nothing Then
            EndDate = Emp.LeavingDate
        End If

        If EndDate = "" Then Exit Function

        Dim pStartDate As Date = SelectedPeriodStartDate.Text
        ' Subtracting DayOfWeek gives the Sunday on or before the selected start, and seven days
        ' more gives the cut-off.
        Dim SaturdayOfChangeOver As Date = pStartDate.AddDays(pStartDate.DayOfWeek * -1)
        Dim CommencementDay As Date = SaturdayOfChangeOver.AddDays(-7)

        If CDate(EndDate) < CommencementDay Then
            ValidEndDate = False
        End If
    End Function

    ''' <summary>
    ''' The old schedule is dropped only while recalculation is allowed.
    ''' </summary>
    Private Sub DeleteSchedule()
        If CanCalculate() Then
            ObjData.Schedule = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Ticking a row marks its week paid in memory, through the index in its Tag; it is saved with
    ''' the record later.
    ''' </summary>
    Private Sub lvSchedule_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvSchedule.ItemChecked
        Dim Index As Integer = Converters.CDecI(CStr(e.Item.Tag))
        ObjData.Schedule(Index).IsPaid = e.Item.Checked
    End Sub

    Private Sub lvSchedule_SelectedIndexChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' The mother box moves the start of the eligible window, so it is recomputed.
    ''' </summary>
    Private Sub chkIsMother_CheckedChanged(sender As Object, e As EventArgs) Handles chkIsMother.CheckedChanged
        CalcDates2()
    End Sub

    ''' <summary>
    ''' Either the start date or the week count changing recomputes the selected period end.
    ''' </summary>
    Private Sub SelectedPeriodStartDate_TextChanged(sender As Object, e As EventArgs) Handles SelectedPeriodStartDate.TextChanged, NoConsWeek.TextChanged
        CalcDatesPP()
    End Sub

    Private Sub NoConsWeek_TextChanged(sender As Object, e As EventArgs) Handles NoConsWeek.TextChanged
    End Sub


End Class
