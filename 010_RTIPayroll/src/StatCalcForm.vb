Imports TalviVio

''' <summary>
''' What SMPCalc and ASPPCalc share, as SAPCalc and SPPCalc each hold it: the employee header, the
''' details and schedule panels, the entitlement answer, the small employers' relief question, AWE
''' with its calculator, and the schedule that is calculated, ticked as paid and edited week by week.
''' A record is saved when the form closes unless it is new and still blank.
''' </summary>
Public MustInherit Class StatCalcForm
    Inherits Form

    ''' <summary>
    ''' Set by LoadData. Every DataCon call in this form identifies the employee by these two
    ''' values.
    ''' </summary>
    Public PayrollID As Integer
    Public EmployeeID As Integer
    ''' <summary>
    ''' True only while LoadData runs. Subclass change handlers check it so that loading stored
    ''' values does not trigger recalculation.
    ''' </summary>
    Protected IsLoading As Boolean = False

    Friend EmployeeName As New TextBox With {.ReadOnly = True, .Width = 250}
    Friend WorkNo As New TextBox With {.ReadOnly = True, .Width = 120}
    ''' <summary>
    ''' Two columns. Each AddRow call adds a label and one control, so every call fills exactly one
    ''' row.
    ''' </summary>
    Friend Dets As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True}
    ''' <summary>
    ''' Hidden at first. ShowHidePanel keeps exactly one of Dets and Sched visible for "D" or "S".
    ''' </summary>
    Friend Sched As New Panel With {.Size = New Size(520, 380), .Visible = False}
    ''' <summary>
    ''' The tick on each row is the week's paid flag. lvSchedule_ItemChecked writes it back into
    ''' Schedule.
    ''' </summary>
    Friend WithEvents lvSchedule As New ListView With {.View = View.Details, .CheckBoxes = True, .FullRowSelect = True, .MultiSelect = False, .Size = New Size(510, 330)}
    Friend WithEvents AWE As New TextBox With {.Width = 100, .TextAlign = HorizontalAlignment.Right}
    Friend WithEvents CalcAWEBtn As New Button With {.Text = "Calculate AWE", .AutoSize = True}
    ''' <summary>
    ''' A yes, no or blank answer. ShowCondMet enables CalcBtn only for Yes.
    ''' </summary>
    Friend WithEvents EntCondMet As New yesnoblank
    Friend WithEvents optLTETH As New RadioButton With {.AutoSize = True}
    Friend WithEvents optMTTH As New RadioButton With {.AutoSize = True}
    Friend lblSER As New Label With {.AutoSize = True}
    Friend WithEvents CalcBtn As New Button With {.AutoSize = True}
    Friend WithEvents DetsBtn As New Button With {.Text = "Details", .AutoSize = True}
    Friend WithEvents SchBtn As New Button With {.Text = "Schedule", .AutoSize = True}
    Friend WithEvents AddSBtn As New Button With {.Text = "Add", .Location = New Point(0, 340)}
    Friend WithEvents EditSBtn As New Button With {.Text = "Edit", .Location = New Point(80, 340)}
    Friend WithEvents DeleteSBtn As New Button With {.Text = "Delete", .Location = New Point(160, 340)}
    Friend WithEvents CloseBtn As New Button With {.Text = "Close", .AutoSize = True}

    ''' <summary>"SMP" or "ASPP": the record type of the schedule and payment links.</summary>
    Protected MustOverride ReadOnly Property Typ As String
    ''' <summary>
    ''' A value above zero means the record is already stored.
    ''' </summary>
    Protected MustOverride ReadOnly Property StatID As Integer
    Protected MustOverride Property Schedule As SolveTo.SchedRec()
    ''' <summary>Saturday of the qualifying week; AWE and the rates are taken for it.</summary>
    Protected MustOverride ReadOnly Property QWSat As String
    ''' <summary>
    ''' Called with IsLoading True. It must fill the controls and replace the subclass's record.
    ''' </summary>
    Protected MustOverride Sub LoadRec(ID As Integer)
    Protected MustOverride Sub SaveRec()
    ''' <summary>
    ''' Checked on close. A new record is saved only when this returns False.
    ''' </summary>
    Protected MustOverride Function BlankForm() As Boolean
    Protected MustOverride Function ValidateData() As Boolean
    ''' <summary>Builds the schedule from AWE, after the checks have passed.</summary>
    Protected MustOverride Sub CalcSchedule(ByVal FAWE As Decimal, ByVal O As StatRates)

    ''' <summary>
    ''' Header, details, schedule and buttons are stacked top-down. The subclass constructor adds
    ''' its own rows to Dets after this has run.
    ''' </summary>
    Protected Sub New()
        AsDialog(Me, "")
        lvSchedule.Columns.Add("Week", 60)
        lvSchedule.Columns.Add("Period", 180)
        lvSchedule.Columns.Add("Amount", 100, HorizontalAlignment.Right)
        Sched.Controls.AddRange(New Control() {lvSchedule, AddSBtn, EditSBtn, DeleteSBtn})
        Dim Hdr As New FlowLayoutPanel With {.AutoSize = True}
        Hdr.Controls.AddRange(New Control() {New Label With {.Text = "Employee", .AutoSize = True}, EmployeeName, New Label With {.Text = "Works No", .AutoSize = True}, WorkNo})
        Dim Btns As New FlowLayoutPanel With {.AutoSize = True}
        Btns.Controls.AddRange(New Control() {DetsBtn, SchBtn, CloseBtn})
        Dim Main As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(8)}
        Main.Controls.AddRange(New Control() {Hdr, Dets, Sched, Btns})
        Controls.Add(Main)
    End Sub

    ''' <summary>Adds a labelled row to the details panel.</summary>
    Protected Sub AddRow(ByVal Caption As String, ByVal ParamArray Ctls() As Control)
        ' The label sits in the first column. A single control takes the second cell directly,
        ' while several are wrapped in a FlowLayoutPanel so they share that one cell.
        Dets.Controls.Add(New Label With {.Text = Caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
        If Ctls.Length = 1 Then
            Dets.Controls.Add(Ctls(0))
        Else
            Dim F As New FlowLayoutPanel With {.AutoSize = True}
            F.Controls.AddRange(Ctls)
            Dets.Controls.Add(F)
        End If
    End Sub

    ''' <summary>A date text box that takes dd/MM/yyyy and clears what is not a date.</summary>
    Protected Function DateBox(Optional ByVal ReadOnlyBox As Boolean = False) As TextBox
        Dim T As New TextBox With {.Width = 100, .ReadOnly = ReadOnlyBox}
        ' The lambdas capture T, so each box validates its own text regardless of the sender.
        AddHandler T.KeyPress, Sub(s, e) WizardValidation.ValidateDate(T, e)
        AddHandler T.Validating, Sub(s, e) If T.Text <> "" Then T.Text = If(IsDate(T.Text), Format(CDate(T.Text), "dd/MM/yyyy"), "")
        Return T
    End Function

    ''' <summary>Adds the common questions below the subclass's own rows.</summary>
    Protected Sub AddCommonRows()
        AddRow("Average weekly earnings", AWE, CalcAWEBtn)
        AddRow("Entitlement conditions met", EntCondMet)
        AddRow("", lblSER)
        AddRow("", optLTETH, optMTTH)
        AddRow("", CalcBtn)
        ' Typ comes from the subclass. The button reads, for example, "Calculate SMP".
        CalcBtn.Text = "Calculate " & Typ
    End Sub

    Public Sub LoadData(ByVal prID As Integer, ByVal empID As Integer)
        ' An ID of 0 opens a new, unsaved record.
        LoadData(prID, empID, 0)
    End Sub

    Public Sub LoadData(ByVal prID As Integer, ByVal empID As Integer, ByVal ID As Integer)
        IsLoading = True
        PayrollID = prID
        EmployeeID = empID
        Text = "   " & Typ & " Calculation"
        Dim EmpName As String = ""
        Dim EmpWrksNo As String = ""
        My.Application.DataCon.PopulateHeader(prID, empID, EmpName, EmpWrksNo, "")
        EmployeeName.Text = EmpName
        WorkNo.Text = EmpWrksNo
        ' Only a positive ID loads a record. A new one starts with a blank answer, so Calculate
        ' stays disabled until Yes is chosen.
        If ID > 0 Then
            LoadRec(ID)
        Else
            EntCondMet.blank = True
        End If
        ' The flag is reset before ShowCondMet so the button state reflects what was just loaded.
        IsLoading = False
        ShowCondMet()
    End Sub

    ''' <summary>The yes/no/blank answer as the record keeps it.</summary>
    Protected Property CondMet As String
        Get
            ' Yes is tested first. Neither Yes nor No gives "", which the setter maps back to
            ' blank.
            If EntCondMet.Yes Then Return "yes"
            If EntCondMet.No Then Return "no"
            Return ""
        End Get
        Set(value As String)
            ' The match ignores case. Any other text, including "", sets blank.
            Select Case UCase(value)
                Case "YES" : EntCondMet.Yes = True
                Case "NO" : EntCondMet.No = True
                Case Else : EntCondMet.blank = True
            End Select
        End Set
    End Property

    Private Sub StatCalcForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The details panel shows first. With no qualifying week yet, SetSERText labels the relief
        ' question from today's date.
        ShowHidePanel("D")
        SetSERText()
    End Sub

    Private Sub StatCalcForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close. An existing record is always saved, and a new one only if something
        ' was entered.
        If StatID > 0 OrElse Not BlankForm() Then SaveRec()
    End Sub

    ''' <summary>The relief question refers to the tax year before the qualifying week's.</summary>
    Protected Sub SetSERText()
        ' The label shows the year before the one GetTaxYrStartDate gives for TDT. If that start
        ' year is 2020, TaxYS is in 2019 and the label reads "2019-20". The threshold is taken for
        ' TDT itself.
        Dim TDT As Date = If(IsDate(QWSat), CDate(QWSat), Now)
        Dim TaxYS As Date = GeneralCalcs.GetTaxYrStartDate(TDT).AddYears(-1)
        Dim Threshold As Decimal = (New StatRates).SERThreshold(TDT)
        lblSER.Text = "Total annual Class 1 NICs for the tax year " & Format(TaxYS, "yyyy") & "-" & Format(TaxYS.AddYears(1), "yy")
        optLTETH.Text = "Is equal to or less than £" & Format(Threshold, "#,##0.00")
        optMTTH.Text = "Is more than £" & Format(Threshold, "#,##0.00")
    End Sub

    Private Sub EntCondMet_StatusChanged(IsYes As Boolean, IsNo As Boolean, isBlank As Boolean) Handles EntCondMet.StatusChanged
        ShowCondMet()
    End Sub

    Private Sub ShowCondMet()
        CalcBtn.Enabled = EntCondMet.Yes
    End Sub

    Private Sub Amt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AWE.KeyPress
        WizardValidation.ValidateAmountTB(AWE, e)
    End Sub

    Private Sub Amt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles AWE.Validating
        ' Valid numbers are normalised by CFSDec5, and anything else is cleared.
        If AWE.Text <> "" Then AWE.Text = If(WizardValidation.IsNumber(AWE.Text), Converters.CFSDec5(AWE.Text), "")
    End Sub

    ''' <summary>As SAPCalc: AWE over the payments of the eight weeks up to the qualifying week.</summary>
    Private Sub CalcAWEBtn_Click(sender As Object, e As EventArgs) Handles CalcAWEBtn.Click
        ' Without a qualifying-week date there is no period to use, so the calculator is not
        ' opened.
        If Not IsDate(QWSat) Then Exit Sub
        ' MaxAfter ends the AWE period. MaxBefore, looked up from eight weeks before it, gives a
        ' start on the following day. When either lookup returns "", the matching date box is left
        ' blank.
        Dim MaxAfter As String = My.Application.DataCon.MaxPaymentDate(PayrollID, EmployeeID, CDate(QWSat), GeneralCalcs.GetTaxYrEndDate(Now.Date))
        Dim EarningsFrom As String = ""
        If MaxAfter <> "" Then
            Dim MaxBefore As String = My.Application.DataCon.MaxPaymentDate(PayrollID, EmployeeID, DateAdd(DateInterval.WeekOfYear, -8, CDate(MaxAfter)), GeneralCalcs.GetTaxYrEndDate(Now.Date))
            If MaxBefore <> "" Then EarningsFrom = Format(CDate(MaxBefore).AddDays(1), "yyyy-MM-dd")
        End If
        Dim AW As New AWECalc With {.NoDP = 5, .PayrollID = PayrollID, .EmployeeID = EmployeeID}
        AW.FromDate.Text = Converters.FormatD(EarningsFrom)
        AW.ToDate.Text = Converters.FormatD(MaxAfter)
        ' The calculator writes its result into the AWE box through CSTextBox.
        AW.CSTextBox = AWE
        AW.CalcGross()
        AW.ShowDialog()
        AW.Dispose()
    End Sub

    ''' <summary>
    ''' AWE below the lower earnings limit of the qualifying week answers the entitlement question
    ''' No; otherwise the schedule is built, saved and shown.
    ''' </summary>
    Private Sub CalcBtn_Click(sender As Object, e As EventArgs) Handles CalcBtn.Click
        ' Recalculating would replace a schedule that already has paid or linked weeks, so it is
        ' refused.
        If Not CanCalculate() Then
            MsgBox("Cannot recalculate as payments have already been made.  Please update the schedule manually.", MsgBoxStyle.Exclamation, "   Calculate " & Typ)
        ElseIf ValidateData() Then
            ' The subclass checks run first, then AWE, then the relief answer. Only one message is
            ' shown each time.
            If AWE.Text = "" Then
                MsgBox("Please enter a valid [Average weekly earnings]", MsgBoxStyle.Exclamation, "   Calculate " & Typ)
                Exit Sub
            ElseIf Not optLTETH.Checked And Not optMTTH.Checked Then
                MsgBox("Please select a [" & lblSER.Text & "]", MsgBoxStyle.Exclamation, "   Calculate " & Typ)
                Exit Sub
            End If
            Dim O As New StatRates
            Dim FAWE As Decimal = Converters.CDecS(AWE.Text)
            ' The annual LEL is turned into a weekly figure. A limit of 5200 gives 100, so an AWE
            ' of 99.99 sets the answer to No and builds no schedule.
            If FAWE < O.LEL(CDate(QWSat)) / 52 Then
                MsgBox("The average weekly earnings are less than lower earnings limit and therefore the " & Typ & " entitlement conditions are not satisfied.", MsgBoxStyle.Exclamation, "   Calculate " & Typ)
                EntCondMet.No = True
            Else
                ' The schedule is built and saved at once, so a new record gets its ID before the
                ' schedule panel allows edits.
                CalcSchedule(FAWE, O)
                SaveRec()
                ShowHidePanel("S")
            End If
        End If
    End Sub

    Private Function CanCalculate() As Boolean
        ' A record that has never been saved can always be calculated. A saved one needs no paid
        ' week and no link to a payment.
        If StatID <= 0 Then Return True
        Return Not HasPaidWeek(Schedule) And Not My.Application.DataCon.IsLinkedToPayment(Typ, PayrollID, EmployeeID, StatID)
    End Function

    Private Sub DetsBtn_Click(sender As Object, e As EventArgs) Handles DetsBtn.Click
        ShowHidePanel("D")
    End Sub

    Private Sub SchBtn_Click(sender As Object, e As EventArgs) Handles SchBtn.Click
        ShowHidePanel("S")
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Close()
    End Sub

    Protected Sub ShowHidePanel(ByVal opt As String)
        ' Any value other than "D" or "S" hides both panels and enables both buttons.
        Dets.Visible = UCase(opt) = "D"
        DetsBtn.Enabled = Not Dets.Visible
        Sched.Visible = UCase(opt) = "S"
        SchBtn.Enabled = Not Sched.Visible
        If Sched.Visible Then PopSchedule()
    End Sub

    ''' <summary>Each item's Tag holds its index in Schedule.</summary>
    Private Sub PopSchedule()
        ' The list is rebuilt from Schedule each time, so the Tag indexes always match the current
        ' array.
        lvSchedule.Items.Clear()
        Dim S() As SolveTo.SchedRec = Schedule
        If S Is Nothing Then Exit Sub
        For i As Integer = 0 To UBound(S)
            Dim LI As New ListViewItem(CStr(S(i).WeekNo)) With {.Tag = i, .Checked = S(i).IsPaid}
            LI.SubItems.Add(Format(S(i).StartDate, "dd/MM/yyyy") & " - " & Format(S(i).EndDate, "dd/MM/yyyy"))
            LI.SubItems.Add(Format(S(i).Amount, "#,##0.00"))
            lvSchedule.Items.Add(LI)
        Next
    End Sub

    Private Sub lvSchedule_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvSchedule.ItemChecked
        ' Only the in-memory Schedule changes here. It is stored by SaveRec on close or by the
        ' next SaveSchedOnly.
        Schedule(CInt(e.Item.Tag)).IsPaid = e.Item.Checked
    End Sub

    Private Sub AddSBtn_Click(sender As Object, e As EventArgs) Handles AddSBtn.Click
        ' New days need a saved record, because RefreshScheduleList stores the schedule under
        ' StatID.
        If StatID > 0 Then DispSchedule(-1)
    End Sub

    Private Sub EditSBtn_Click(sender As Object, e As EventArgs) Handles EditSBtn.Click
        If lvSchedule.SelectedItems.Count = 1 Then DispSchedule(CInt(lvSchedule.SelectedItems(0).Tag))
    End Sub

    Private Sub DispSchedule(ByVal id As Integer)
        ' On OK, StatSchedRec hands the changed array back through RefreshScheduleList.
        Dim LTP As New StatSchedRec With {.RefreshList = AddressOf RefreshScheduleList}
        LTP.LoadData(Typ, Schedule, id, "", "")
        LTP.ShowDialog()
    End Sub

    Protected Sub RefreshScheduleList(Recs() As SolveTo.SchedRec)
        ' The new array replaces Schedule, only the schedule is saved, and the list is rebuilt.
        Schedule = Recs
        My.Application.DataCon.SaveSchedOnly(Typ, PayrollID, EmployeeID, StatID, Schedule)
        PopSchedule()
    End Sub

    Private Sub DeleteSBtn_Click(sender As Object, e As EventArgs) Handles DeleteSBtn.Click
        If lvSchedule.SelectedItems.Count <> 1 Then Exit Sub
        Dim FPos As Integer = CInt(lvSchedule.SelectedItems(0).Tag)
        ' The link is checked per schedule row using that row's own ID, not the record's StatID.
        If My.Application.DataCon.IsLinkedToSRPayment(Typ, PayrollID, EmployeeID, Schedule(FPos).ID) Then
            MsgBox("This record cannot be deleted because it has already been linked to a payment.", MsgBoxStyle.Exclamation, "   Delete " & Typ & " Schedule")
        ElseIf MsgBox("Are you sure that you wish to delete?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "   Delete") = MsgBoxResult.Yes Then
            Dim L As New List(Of SolveTo.SchedRec)(Schedule)
            L.RemoveAt(FPos)
            ' An empty list is stored as Nothing, which PopSchedule treats as no rows.
            RefreshScheduleList(If(L.Count = 0, Nothing, L.ToArray))
        End If
    End Sub

    ''' <summary>The Sunday that starts the week holding Dt.</summary>
    Protected Shared Function WeekSunday(ByVal Dt As Date) As Date
        ' DayOfWeek counts from Sunday as 0, so a Sunday returns itself and a Saturday (6) goes
        ' back six days.
        Return Dt.AddDays(-CInt(Dt.DayOfWeek))
    End Function
End Class
