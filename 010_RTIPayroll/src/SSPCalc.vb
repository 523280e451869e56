' Edits one SSP record for the employee and payroll set through EmployeeID and PayrollID, and
' those two must be set before LoadRec, because LoadRec and every DataCon call read them. Loading
' the form then copies Rec into the controls. Changes to the PIW dates, the qualifying-day boxes
' or prevWaiting rerun DoCalcs, which rebuilds the day, week and odd-day counts. CalcSSPBtn runs
' calcSSP, which rebuilds Rec.Schedule one entry per paid qualifying day and shows the total.
' Closing copies every control back into Rec, saves it and reports the total through SetAmount,
' unless Undo or Delete cleared ToSave and IsOk first.
Option Strict On
Imports AllaTix.Settings
Imports TalviVio.GeneralCalcs
Imports TalviVio.TaxYrVariables
Imports System.Xml

Public Class SSPCalc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keys passed to every DataCon call in this form; set them through PayrollID and EmployeeID
    ''' before LoadRec, which reads them.
    ''' </summary>
    Protected m_PayrollID As Integer
    Protected m_EmployeeID As Integer
    ''' <summary>
    ''' Cleared by UndoBtn and DelBtn so that SSPCalc_FormClosing skips the save.
    ''' </summary>
    Protected ToSave As Boolean = True
    ''End Date of emloyee
    Public EndDate As String = ""
    ''' <summary>
    ''' SSPCalc_FormClosing saves only while both this and ToSave are True; Undo and Delete set both
    ''' to False before closing.
    ''' </summary>
    Public IsOk As Boolean = True

    ''Event populated within SSP details table when a record is saved
    Public SetAmount As Delegates.SetSSP
    ''Event populated within SSP details table when a record is deleted
    Public ClrID As Delegates.ClearSSP

    ''' <summary>
    ''' The record being edited: set by LoadRec, copied to the controls by PopulateHeader and back
    ''' by SaveSSP; CalcSSPDue and the schedule buttons rewrite its Schedule array, and several
    ''' handlers read Rec.RecID or Rec.Schedule directly, so they need it set.
    ''' </summary>
    Private Rec As SolveTo.SSPRec

    ''' <summary>
    ''' Reads m_PayrollID and m_EmployeeID, so set both properties first; call this before the form
    ''' loads, because SSPCalc_Load copies Rec into the controls.
    ''' </summary>
    Public Sub LoadRec(ByVal ID As String)
        ''Load SSP record when called with ID
        Rec = My.Application.DataCon.GetSSP(m_PayrollID, m_EmployeeID, ID)
    End Sub

    ''Calculates the number of qualifying days per week
    Protected ReadOnly Property NoQDPerWeek() As Integer
        Get
            ' Counts the ticked weekday boxes, from 0 to 7; with Monday to Friday ticked it gives
            ' 5, the divisor CalcTotWks2 uses for odd days and the value passed to the StatCalcs
            ' methods and SSPDailyRate.
            Dim QD As Integer = 0

            If Me.QDSun.Checked = True Then QD += 1
            If Me.QDMon.Checked = True Then QD += 1
            If Me.QDTue.Checked = True Then QD += 1
            If Me.QDWed.Checked = True Then QD += 1
            If Me.QDThu.Checked = True Then QD += 1
            If Me.QDFri.Checked = True Then QD += 1
            If Me.QDSat.Checked = True Then QD += 1
            Return QD
        End Get
    End Property

    ''' <summary>
    ''' Default property, so Me(Dt) is True when the box for Dt's weekday is ticked; only DayOfWeek
    ''' is looked at, so the time part of Dt makes no difference.
    ''' </summary>
    Protected Default ReadOnly Property IsQD(ByVal Dt As Date) As Boolean
        Get
            Dim QDFlag As Boolean = False
            Select Case Dt.DayOfWeek
                Case DayOfWeek.Sunday
                    If Me.QDSun.Checked = True Then QDFlag = True
                Case DayOfWeek.Monday
                    If Me.QDMon.Checked = True Then QDFlag = True
                Case DayOfWeek.Tuesday
                    If Me.QDTue.Checked = True Then QDFlag = True
                Case DayOfWeek.Wednesday
                    If Me.QDWed.Checked = True Then QDFlag = True
                Case DayOfWeek.Thursday
                    If Me.QDThu.Checked = True Then QDFlag = True
                Case DayOfWeek.Friday
                    If Me.QDFri.Checked = True Then QDFlag = True
                Case DayOfWeek.Saturday
                    If Me.QDSat.Checked = True Then QDFlag = True
            End Select
            Return QDFlag
        End Get
    End Property

    ''Gets or Sets the PayrollID
    Public Property PayrollID() As Integer
        Get
            Return m_PayrollID
        End Get
        Set(ByVal Value As Integer)
            m_PayrollID = Value
        End Set
    End Property

    ''Gets or Sets the EmployeeID
    Public Property EmployeeID() As Integer
        Get
            Return m_EmployeeID
        End Get
        Set(ByVal Value As Integer)
            m_EmployeeID = Value
        End Set
    End Property

    ''Gets the maximum payment date relating to the PIW start date
    Protected ReadOnly Property MaxPaymentDate() As String
        Get
            ' Uses only the date part of PIWFrom; CalcAWEBtn_Click treats an empty string as no
            ' date found.
            Return Me.MaxPaymentDate(PIWFrom.Value.Date)
        End Get
    End Property

    ''Returns the max payment date for the given date
    Protected ReadOnly Property MaxPaymentDate(ByVal Dt As System.DateTime) As String
        Get
            Return My.Application.DataCon.SSPMaxPaymentDate(m_PayrollID, m_EmployeeID, Dt)
        End Get
    End Property

    ''Populates the header
    Protected Sub PopulateHeader()
        ' DataCon fills Nm, WNo and EndDate by reference.
        Dim Nm As String = ""
        Dim WNo As String = ""

        My.Application.DataCon.PopulateHeader(m_PayrollID, m_EmployeeID, Nm, WNo, EndDate)
        Me.EmployeeName.Text = Nm
        Me.WorkNo.Text = WNo

        ' All three yes/no controls start blank, so with no loaded Rec, or with Rec text that is
        ' not yes or no, they stay blank.
        Me.linkToPrevPIW.blank = True
        Me.prevSSPCondMet.blank = True
        Me.SSPEntCondMet.blank = True

        ' Rec is Nothing until LoadRec has run; in that case the controls keep their designer
        ' defaults.
        If Rec Is Nothing = False Then
            SetDatePicker(Rec.PIWFrom, Me.PIWFrom)
            SetDatePicker(Rec.PIWTo, Me.PIWTo)
            SetCheckbox(Rec.QDSun, Me.QDSun)
            SetCheckbox(Rec.QDMon, Me.QDMon)
            SetCheckbox(Rec.QDTue, Me.QDTue)
            SetCheckbox(Rec.QDWed, Me.QDWed)
            SetCheckbox(Rec.QDThu, Me.QDThu)
            SetCheckbox(Rec.QDFri, Me.QDFri)
            SetCheckbox(Rec.QDSat, Me.QDSat)
            SetYesNo(Rec.linkToPrevPIW, Me.linkToPrevPIW)
            SetYesNo(Rec.prevSSPCondMet, Me.prevSSPCondMet)
            SetDateTB(Rec.prevPIWLastDay, Me.prevPIWLastDay)
            SetTB(Rec.prevWaiting, Me.prevWaiting)
            SetTB(Rec.prevNoWeeks, Me.prevNoWeeks)
            SetTB(Rec.prevNoOddDays, Me.prevNoOddDays)
            SetTB(Rec.prevAWE, Me.prevAWE)
            SetTB(Rec.AWE, Me.AWE)
            SetYesNo(Rec.SSPEntCondMet, Me.SSPEntCondMet)
            SetTB(Rec.NoQualDays, Me.NoQualDays)
            SetTB(Rec.NoWaitingDays, Me.NoWaitingDays)
            SetTB(Rec.NoWeeks, Me.NoWeeks)
            SetTB(Rec.NoOddDays, Me.NoOddDays)
            SetTB(Rec.TotalSSP, Me.TotalSSP)
            SetTB(Rec.SSPFrom, Me.SSPFrom)
            SetTB(Rec.SSPTo, Me.SSPTo)
        End If
        ' Sets the label the way SSPEntCondMet_StatusChanged would for the loaded value.
        Me.Label21.Visible = Me.SSPEntCondMet.No
        ' Runs after the record is copied in, because SetDates reads Rec.Schedule to decide
        ' whether PIWFrom stays editable.
        Me.SetDates()
        ' Opens on the details panel; the schedule list is filled only when the "S" panel is
        ' shown.
        ShowHidePanel("D")
    End Sub


    Private Sub SetDatePicker(ByVal Txt As String, ByRef DP As DateTimePicker)
        ' Empty text leaves the picker at its current value; CDate throws on text that is not a
        ' date.
        If Txt <> "" Then DP.Value = CDate(Txt)
    End Sub

    Private Sub SetCheckbox(ByVal Txt As String, ByRef cb As CheckBox)
        cb.Checked = RTI.SToB(Txt)
    End Sub

    Private Sub SetYesNo(ByVal Txt As String, ByRef YN As yesnoblank)
        ' Case-insensitive, so "yes", "Yes" and "YES" all set Yes; anything else, including an
        ' empty string, gives blank, matching what GetValue(yesnoblank) writes back.
        Select Case UCase(Txt)
            Case "YES"
                YN.Yes = True
            Case "NO"
                YN.No = True
            Case Else
                YN.blank = True
        End Select
    End Sub

    ''Populates a textbox with date
    Private Sub SetDateTB(ByVal Txt As String, ByRef TB As TextBox)
        ' Only non-empty text is passed to FormatD.
        Dim Txt2 As String = Txt
        If Txt2 <> "" Then
            Txt2 = FormatD(Txt2)
        End If
        TB.Text = Txt2
    End Sub

    ''Populates a textbox with plain text
    Private Sub SetTB(ByVal Txt As String, ByRef TB As TextBox)
        TB.Text = Txt
    End Sub

    Protected Function GetNode(ByVal Doc As XmlDocument, ByVal P As String, ByVal pI As Long, ByVal eI As Long, Optional ByVal sI As Long = -1) As String
        Dim Nd As XmlNode
        Dim SB As New Text.StringBuilder
        SB.AppendFormat(P, pI, eI, sI)
        Nd = Doc.SelectSingleNode(SB.ToString)
        If Nd Is Nothing Then
            Return ""
        Else
            Return Nd.InnerText
        End If
    End Function

    ''' <summary>
    ''' P is applied relative to Nd; a missing node gives "".
    ''' </summary>
    Protected Function GetNode(ByVal Nd As XmlNode, ByVal P As String) As String
        Dim Nd2 As XmlNode
        Nd2 = Nd.SelectSingleNode(P)
        If Nd2 Is Nothing Then
            Return ""
        Else
            Return Nd2.InnerText
        End If
    End Function

    ''' <summary>
    ''' The separator is added only when both parts are non-empty: ("a", "b", ", ") gives "a, b" and
    ''' ("a", "", ", ") gives "a".
    ''' </summary>
    Protected Function AddStrings(ByVal S1 As String, ByVal S2 As String, ByVal Sep As String) As String
        Dim Str As String = ""
        If S1 = "" Or S2 = "" Then
            Str = S1 & S2
        Else
            Str = S1 & Sep & S2
        End If
        Return Str
    End Function

    ''' <summary>
    ''' When linkToPrevPIW is Yes, the previous-period fields become editable, while AWE and
    ''' SSPEntCondMet are locked and copied from prevAWE and prevSSPCondMet. When it is No or blank
    ''' the reverse holds, and AWE is entered by hand or through CalcAWEBtn.
    ''' </summary>
    Protected Sub EnabControls()
        Dim Flg As Boolean = Me.linkToPrevPIW.Yes
        Me.prevSSPCondMet.Enabled = Flg
        Me.prevPIWLastDay.ReadOnly = Not Flg
        Me.prevWaiting.ReadOnly = Not Flg
        Me.prevNoWeeks.ReadOnly = Not Flg
        Me.prevNoOddDays.ReadOnly = Not Flg
        Me.prevAWE.ReadOnly = Not Flg
        Me.AWE.ReadOnly = Flg
        Me.CalcAWEBtn.Enabled = Not Flg
        Me.SSPEntCondMet.Enabled = Not Flg
        If Flg = True Then
            Me.SSPEntCondMet.Yes = Me.prevSSPCondMet.Yes
            Me.AWE.Text = Me.prevAWE.Text
        End If
    End Sub

    Private Sub SSPCalc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A failed save cancels the close, so the values stay on screen; Undo and Delete skip this
        ' by clearing the flags.
        If Me.IsOk = True And Me.ToSave = True Then
            If Me.SaveSSP() = False Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub SSPCalc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Copies Rec into the controls, so LoadRec must already have run.
        Me.PopulateHeader()
    End Sub

    Private Sub prevPIWLastDay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles prevPIWLastDay.KeyPress
        WizardValidation.ValidateDate(Me.prevPIWLastDay, e)
    End Sub

    Private Sub prevPIWLastDay_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles prevPIWLastDay.Validating
        ' Rewrites a parseable date as dd/MM/yyyy and clears text that is not a date; an empty box
        ' is left as it is.
        If Me.prevPIWLastDay.Text <> "" Then
            If IsDate(Me.prevPIWLastDay.Text) Then
                Me.prevPIWLastDay.Text = Format(CDate(Me.prevPIWLastDay.Text), "dd/MM/yyyy")
            Else
                Me.prevPIWLastDay.Text = ""
            End If
        End If
    End Sub

    Private Sub Amt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AWE.KeyPress, prevAWE.KeyPress
        ' Attached only to the AWE and prevAWE text boxes, so the cast always succeeds.
        ValidateAmountTB(DirectCast(sender, System.Windows.Forms.TextBox), e)
    End Sub

    Private Sub Amt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles AWE.Validating, prevAWE.Validating
        Dim txt As System.Windows.Forms.TextBox = DirectCast(sender, System.Windows.Forms.TextBox)
        If txt.Text <> "" Then
            ' Numeric text is reformatted through CFSDec4, and anything else is cleared, not
            ' rejected.
            If IsNumber(txt.Text) = True Then
                txt.Text = CFSDec4(txt.Text)
            Else
                txt.Text = ""
            End If
        End If
    End Sub

    Private Sub Amt2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NoQualDays.KeyPress, NoWaitingDays.KeyPress, NoWeeks.KeyPress, prevNoWeeks.KeyPress, prevWaiting.KeyPress, NoOddDays.KeyPress, prevNoOddDays.KeyPress
        ValidateNbrTB(DirectCast(sender, System.Windows.Forms.TextBox), e)
    End Sub

    Private Sub Amt2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NoQualDays.Validating, NoWaitingDays.Validating, NoWeeks.Validating, prevNoWeeks.Validating, prevWaiting.Validating, NoOddDays.Validating, prevNoOddDays.Validating
        Dim txt As System.Windows.Forms.TextBox = DirectCast(sender, System.Windows.Forms.TextBox)
        If txt.Text <> "" Then
            If IsNumber(txt.Text) = True Then
                ' Numeric text is kept as typed; anything else is cleared.
                txt.Text = txt.Text
            Else
                txt.Text = ""
            End If
        End If
    End Sub

    Private Sub prevAWE_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles prevAWE.TextChanged
        ' While linked, AWE follows prevAWE on every edit, as EnabControls set it up.
        If Me.linkToPrevPIW.Yes Then
            Me.AWE.Text = Me.prevAWE.Text
        End If
    End Sub

    Private Sub prevSSPCondMet_StatusChanged(ByVal IsYes As Boolean, ByVal IsNo As Boolean, ByVal isBlank As Boolean) Handles prevSSPCondMet.StatusChanged
        ' While linked, entitlement follows prevSSPCondMet.
        If Me.linkToPrevPIW.Yes Then
            Me.SSPEntCondMet.Yes = Me.prevSSPCondMet.Yes
        End If
    End Sub

    Private Sub linkToPrevPIW_StatusChanged(ByVal IsYes As Boolean, ByVal IsNo As Boolean, ByVal isBlank As Boolean) Handles linkToPrevPIW.StatusChanged
        ' EnabControls runs first so the read-only states match the new choice. On No the
        ' previous-period values are cleared, so they no longer feed CalcTotWks; clearing
        ' prevWaiting raises prevWaiting_TextChanged, which reruns DoCalcs.
        Me.EnabControls()
        If IsNo = True Then
            Me.prevSSPCondMet.blank = True
            Me.prevPIWLastDay.Text = ""
            Me.prevWaiting.Text = ""
            Me.prevNoWeeks.Text = ""
            Me.prevNoOddDays.Text = ""
            Me.prevAWE.Text = ""
        End If
    End Sub

    Private Sub CalcAWEBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalcAWEBtn.Click
        ' The AWE period ends on the maximum payment date for PIWFrom. It starts the day after the
        ' maximum payment date found for a date 8 weeks (56 days) earlier: if that lookup returns
        ' day P, FromDate is P + 1. If either lookup is empty, the matching date is passed on
        ' empty.
        Dim EDte As String = Me.MaxPaymentDate
        Dim SDte As String = ""

        If EDte <> "" Then
            Dim TmpDte As System.DateTime = DateAdd(DateInterval.WeekOfYear, -8, CDate(EDte))
            Dim TmpD As String = Me.MaxPaymentDate(TmpDte)
            If TmpD <> "" Then
                Dim TmpDt As Date = CDate(TmpD)
                SDte = Format(TmpDt.AddDays(1), "yyyy-MM-dd")
            End If
        End If
        Dim AWEDlg As New AWECalc
        AWEDlg.PayrollID = Me.m_PayrollID
        AWEDlg.EmployeeID = Me.m_EmployeeID
        AWEDlg.FromDate.Text = FormatD(SDte)
        AWEDlg.ToDate.Text = FormatD(EDte)
        ' The dialog is given the AWE text box itself, not a copy of its text.
        AWEDlg.CSTextBox = Me.AWE
        AWEDlg.CalcGross()
        AWEDlg.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        AWEDlg.Dispose()
    End Sub

    Private Sub DoCalcs()
        ' The chain runs in order: qualifying days from the PIW dates and weekday boxes, then
        ' waiting days from prevWaiting (Val gives 0 for empty or non-numeric text), then whole
        ' weeks and odd days. Each result is written to its text box before the next step uses it.
        Dim NoQD As Integer = StatCalcs.CalcNoQualDays(Me.PIWFrom.Value.Date, Me.PIWTo.Value.Date, Me.QDSat, Me.QDSun, Me.QDMon, Me.QDTue, Me.QDWed, Me.QDThu, Me.QDFri)
        Me.NoQualDays.Text = CStr(NoQD)
        Dim NoWaitDays As Integer = StatCalcs.CalcNoWaitingDays(CInt(Val(Me.prevWaiting.Text)), NoQD)

        Me.NoWaitingDays.Text = CStr(NoWaitDays)
        Dim NoWeeks As Integer = StatCalcs.CalcNoWeeksInPIW(NoQD, NoWaitDays, Me.NoQDPerWeek)

        Me.NoWeeks.Text = CStr(NoWeeks)
        Dim NoOdd As Integer = StatCalcs.CalcNoOddDays(NoQD, NoWaitDays, Me.NoQDPerWeek, NoWeeks)

        Me.NoOddDays.Text = CStr(NoOdd)
    End Sub

    ''' <summary>
    ''' Matches the CalcNoQD delegate handed to GetNoSMPOverLaps; it counts qualifying days between
    ''' SD and ED with this form's weekday pattern and returns the count through QD.
    ''' </summary>
    Private Sub CalcNoQD(ByVal SD As System.DateTime, ByVal ED As System.DateTime, ByRef QD As Integer)
        QD = StatCalcs.CalcNoQualDays(SD, ED, Me.QDSat, Me.QDSun, Me.QDMon, Me.QDTue, Me.QDWed, Me.QDThu, Me.QDFri)
    End Sub

    ''' <summary>
    ''' Same chain as DoCalcs, but it starts from the current NoQualDays text instead of recounting
    ''' from the dates, so reductions made in CalcSSPDue are kept.
    ''' </summary>
    Private Sub ReDoCalcs()
        Dim NoQD As Integer = CDecI(Me.NoQualDays.Text)
        Dim NoWaitDays As Integer = StatCalcs.CalcNoWaitingDays(CInt(Val(Me.prevWaiting.Text)), NoQD)

        Me.NoWaitingDays.Text = CStr(NoWaitDays)
        Dim NoWeeks As Integer = StatCalcs.CalcNoWeeksInPIW(NoQD, NoWaitDays, Me.NoQDPerWeek)

        Me.NoWeeks.Text = CStr(NoWeeks)
        Dim NoOdd As Integer = StatCalcs.CalcNoOddDays(NoQD, NoWaitDays, Me.NoQDPerWeek, NoWeeks)

        Me.NoOddDays.Text = CStr(NoOdd)
    End Sub

    Private Sub SSPEntCondMet_StatusChanged(ByVal IsYes As Boolean, ByVal IsNo As Boolean, ByVal isBlank As Boolean) Handles SSPEntCondMet.StatusChanged
        ' The label shows only on No, the calculate button is enabled only on Yes, and No also
        ' zeroes the total.
        Me.Label21.Visible = IsNo
        Me.CalcSSPBtn.Enabled = IsYes
        If Me.SSPEntCondMet.No Then
            Me.TotalSSP.Text = "0.00"
        End If
    End Sub

    Private Sub PIWFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PIWFrom.ValueChanged, PIWTo.ValueChanged
        Dim maxAWE As String = ""
        Dim maxSSP As String = ""
        Dim PayDte As String = ""
        Dim maxWait As String = ""
        Dim maxPIWTo As String = ""
        Dim maxListOddDays As String = ""

        ' The link threshold is SSPMaxLinkPIW for PIWFrom plus 2, compared below with NoDays.
        Dim MaxNoWeeksPrior As Integer = CType(New StatRates, StatRates).SSPMaxLinkPIW(Me.PIWFrom.Value) + 2
        ' Returns the last day of the most recent earlier PIW, or an empty string, and fills the
        ' max* strings by reference; an empty result leaves the link fields as they are.
        Dim EDte As String = My.Application.DataCon.MaxPIWToDate(Me.m_PayrollID, Me.m_EmployeeID, Me.PIWFrom.Value, maxAWE, maxSSP, PayDte, maxWait, maxPIWTo, maxListOddDays, Me.NoQDPerWeek, Me.Rec.RecID)
        If EDte <> "" Then
            ' Counts both ends: a previous PIW ending on a Monday with PIWFrom on the Thursday
            ' after gives 3 + 1 = 4.
            Dim NoDays As Integer = CInt(DateDiff(DateInterval.Day, CDate(EDte), Me.PIWFrom.Value) + 1)
            If NoDays <= MaxNoWeeksPrior Then
                Me.linkToPrevPIW.Yes = True
                Me.prevSSPCondMet.Yes = RTI.SToB(maxSSP)
                Me.prevPIWLastDay.Text = FormatD(EDte)
                Me.prevWaiting.Text = maxWait
                Me.prevNoWeeks.Text = maxPIWTo
                Me.prevNoOddDays.Text = maxListOddDays
                Me.prevAWE.Text = FormatC4(maxAWE)
            Else
                Me.linkToPrevPIW.No = True
            End If
        End If
        ' Runs whether or not a linked PIW was found, so the counts always follow the new dates.
        Me.DoCalcs()
    End Sub

    Private Sub QD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles QDSun.CheckedChanged, QDMon.CheckedChanged, QDTue.CheckedChanged, QDWed.CheckedChanged, QDThu.CheckedChanged, QDFri.CheckedChanged, QDSat.CheckedChanged
        Me.DoCalcs()
    End Sub

    Private Sub prevWaiting_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles prevWaiting.TextChanged
        Me.DoCalcs()
    End Sub

    Private Sub CalcSSPBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalcSSPBtn.Click
        ' SSP rates must exist for both PIW dates before anything is calculated.
        If IsPIWInCurrent() Then calcSSP()
    End Sub

    ''' <summary>
    ''' Returns True only when a total was produced. Unlinked PIWs need AWE of at least LEL / 52:
    ''' with an LEL of 6240, LEL52 is 120, so an AWE of 119.99 fails and sets SSPEntCondMet to No.
    ''' </summary>
    Private Function calcSSP() As Boolean
        Dim CalcOk As Boolean = True
        If TestPIW() = True Then
            If Me.linkToPrevPIW.Yes = False Then
                Dim Sr As New StatRates
                Dim LEL52 As System.Decimal = System.Decimal.Divide(Sr.LEL(Me.PIWFrom.Value.Date), 52D)
                If CDecS(Me.AWE.Text) < LEL52 Then
                    MsgBox("The average weekly earnings are less than lower earnings limit and therefore the SSP entitlement conditions are not satisfied.", MsgBoxStyle.Exclamation, "   Calculate SSP")
                    Me.SSPEntCondMet.No = True
                    CalcOk = False
                End If
            End If
            If CalcOk = True Then
                Dim ToPregDisq As Boolean = False
                Me.DoCalcs()
                ' Taken before CalcSSPDue, which can reduce NoQualDays, so the 28-week warning
                ' reflects the whole PIW as entered.
                Dim DoShow As Boolean = If(Me.CalcTotWks2 > 28D, True, False)
                Dim SspDue As Decimal = Me.CalcSSPDue(ToPregDisq)
                ' The total is shown through FormatC and then read back from the text box.
                Me.TotalSSP.Text = FormatC(SspDue)
                SspDue = CDecS(Me.TotalSSP.Text)
                If DoShow = True Then MsgBox("SSP cannot be paid for more than 28 weeks. Please complete form SSP1.", MsgBoxStyle.Information, "   Calculate SSP")
                If ToPregDisq = True Then MsgBox("SSP cannot be paid within the 39 week disqualifying period relating to pregnancy." & "  Please complete form SSP1.", MsgBoxStyle.Information, "   Calculate SSP")
                ' Switching to the schedule panel rebuilds the list from the new Rec.Schedule.
                Me.ShowHidePanel("S")
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Both leaving-date checks apply only when EndDate is set. The sick-day count includes both
    ''' ends, so Monday to Wednesday gives 3 and is rejected, while Monday to Thursday gives 4 and
    ''' passes.
    ''' </summary>
    Private Function TestPIW() As Boolean
        If Me.EndDate <> "" Then
            If Me.PIWFrom.Value.Date > CDate(Me.EndDate) Then
                MsgBox("The PIW from date cannot be after the employee has left", MsgBoxStyle.Exclamation, "   Calculate SSP")
                Return False
            End If
        End If

        If Me.EndDate <> "" Then
            If Me.PIWTo.Value.Date > CDate(Me.EndDate) Then
                MsgBox("The PIW to date cannot be after the employee has left", MsgBoxStyle.Exclamation, "   Calculate SSP")
                Return False
            End If
        End If
        Dim NoSickDays As Integer = CInt(DateDiff(DateInterval.Day, Me.PIWFrom.Value, Me.PIWTo.Value) + 1)
        If NoSickDays < 4 Then
            MsgBox("A PIW has not been formed as the number of sick days is less than 4", MsgBoxStyle.Exclamation, "   Calculate SSP")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Overlap days reported by DataCon for the PIW; CalcSSPDue takes them off the qualifying days
    ''' and sets its SMP flag.
    ''' </summary>
    Private ReadOnly Property NoSMPOverLaps() As Integer
        Get
            Return My.Application.DataCon.GetNoSMPOverLaps(Me.m_PayrollID, Me.m_EmployeeID, Me.PIWFrom.Value.Date, Me.PIWTo.Value.Date, New AlveNia.GlobalProcs.CalcNoQD(AddressOf CalcNoQD))
        End Get
    End Property

    ''Calculates the SSP due
    Public Function CalcSSPDue(ByRef SMP As Boolean) As Decimal
        Dim AWE As Decimal
        Dim SSPDue As Decimal = 0D
        Dim Sr As New StatRates
        SMP = False

        AWE = CDecS(Me.AWE.Text)
        Dim CDte As System.DateTime = Me.PIWFrom.Value.Date
        Dim TotalWks As Decimal
        Dim MaxNoWeeks As Integer
        Dim NoSMPDays As Integer

        If Me.linkToPrevPIW.Yes = True Then
            ' Enabled first so that a later failure can set No and lock it again.
            Me.prevSSPCondMet.Enabled = True
            Dim LEL52 As System.Decimal = System.Decimal.Divide(Sr.LEL(CDte), 52D)
            ' While linked, AWE below LEL / 52 stops the calculation with 0 before any schedule
            ' change.
            If AWE < LEL52 Then
                Me.prevSSPCondMet.No = True
                Me.prevSSPCondMet.Enabled = False
                Return 0D
            End If
        End If
        ''First do we exceed the maximum number of weeks allowed?
        TotalWks = Me.CalcTotWks()
        MaxNoWeeks = Sr.SSPMaxWeeks(CDte)
        NoSMPDays = Me.NoSMPOverLaps
        If NoSMPDays > 0 Then
            SMP = True
            ' For example 12 qualifying days with 5 overlap days leaves 7; a negative result is
            ' clamped to 0, then ReDoCalcs rebuilds weeks and odd days from it.
            Me.NoQualDays.Text = CStr(CDecI(Me.NoQualDays.Text) - NoSMPDays)
            If CDecI(Me.NoQualDays.Text) < 0 Then Me.NoQualDays.Text = "0"
            Me.ReDoCalcs()
            TotalWks = Me.CalcTotWks()
        End If

        ' Removes one qualifying day at a time until the weeks fit: with a limit of 28, 20
        ' previous weeks and 9 current weeks give 29, so days are removed until ReDoCalcs brings
        ' the total to 28 or below, or no days remain.
        Do While TotalWks > MaxNoWeeks And CDecI(Me.NoQualDays.Text) > 0
            Me.NoQualDays.Text = CStr(CDecI(Me.NoQualDays.Text) - 1)
            Me.ReDoCalcs()
            TotalWks = Me.CalcTotWks()
        Loop


        If Me.SSPEntCondMet.Yes Then
            Dim WaitingDays As Integer = CDecI(Me.NoWaitingDays.Text)
            Dim QualDays As Integer = CDecI(Me.NoQualDays.Text)
            SSPDue = 0D
            Dim TotDays As Integer = 0
            Dim CDte2 As System.DateTime = Me.PIWFrom.Value.Date
            Dim SSPFrom As String = ""
            Dim SSPTo As String = ""

            ' Keeps only linked entries; the unlinked ones are rebuilt by the loop below.
            Me.DeleteSchedule()

            Dim SchCnt As Integer = 0
            ' New entries are appended after the entries that were kept.
            If Rec.Schedule Is Nothing = False Then SchCnt = Rec.Schedule.Length

            Do While CDte2 <= Me.PIWTo.Value.Date
                If IsQD(CDte2) = True Then
                    Dim DayRt As Decimal = Sr.SSPDailyRate(CDte2, Me.NoQDPerWeek)
                    ' TotDays includes the waiting days. With Monday to Friday ticked, 10
                    ' qualifying days and 3 waiting days, Monday to Wednesday are skipped and the
                    ' next 7 qualifying days get entries.
                    If TotDays < WaitingDays Then
                        TotDays += 1
                    ElseIf TotDays < QualDays Then
                        ' SSPFrom and SSPTo cover only the qualifying days reached in this loop;
                        ' if none are reached, both text boxes are set empty.
                        If SSPFrom = "" Then SSPFrom = Format(CDte2, "yyyy-MM-dd")
                        SSPTo = Format(CDte2, "yyyy-MM-dd")
                        TotDays += 1
                        ' A date already in the schedule, such as a kept linked entry, is not
                        ' added again.
                        If Me.DoesExist(CDte2) = False Then
                            ' ReDim Preserve grows the array by one element for each new entry.
                            ReDim Preserve Me.Rec.Schedule(SchCnt)
                            Me.Rec.Schedule(SchCnt) = New SolveTo.SchedRec(CDte2, DayRt)
                            SchCnt += 1
                        End If
                    End If
                End If
                CDte2 = CDte2.AddDays(1)
            Loop
            SSPDue = Me.CalcTotal
            Me.SSPTo.Text = SSPTo
            Me.SSPFrom.Text = SSPFrom
        End If
        Me.SortSchedule()
        Return SSPDue
    End Function

    ''' <summary>
    ''' Array.FindAll returns an empty array, not Nothing, when no entry is linked.
    ''' </summary>
    Private Sub DeleteSchedule()
        If Me.Rec.Schedule Is Nothing = False Then
            Dim SchF As New SchFinder
            Me.Rec.Schedule = Array.FindAll(Of SolveTo.SchedRec)(Me.Rec.Schedule, AddressOf SchF.FindLinked)
        End If
    End Sub

    ''' <summary>
    ''' Compares the full DateTime value, so a stored entry matches only when its time part equals
    ''' Dt's as well.
    ''' </summary>
    Public Function DoesExist(ByVal Dt As Date) As Boolean
        If Me.Rec.Schedule Is Nothing Then
            Return False
        Else
            Dim SchF As New SchFinder(Dt)
            Return Array.Exists(Of SolveTo.SchedRec)(Me.Rec.Schedule, AddressOf SchF.FindOnDate)
        End If
    End Function

    ''' <summary>
    ''' An unset schedule gives 0.
    ''' </summary>
    Private Function CalcTotal() As Decimal
        Dim Total As Decimal = 0D
        If Me.Rec.Schedule Is Nothing = False Then

            For N As Integer = 0 To Me.Rec.Schedule.Length - 1
                Total += Me.Rec.Schedule(N).Amount
            Next
        End If
        Return Total
    End Function

    ''' <summary>
    ''' Adds whole weeks and odd days as sevenths: 3 weeks 2 days before and 4 weeks 5 days now give
    ''' 3 + 2/7 + 4 + 5/7 = 8. CalcSSPDue compares this with SSPMaxWeeks.
    ''' </summary>
    Private Function CalcTotWks() As Decimal
        Dim prevW As Integer = CDecI(Me.prevNoWeeks.Text)
        Dim prevD As Integer = CDecI(Me.prevNoOddDays.Text)
        Dim TotalWeeks As Integer = CDecI(Me.NoWeeks.Text)
        Dim TotalDays As Integer = CDecI(Me.NoOddDays.Text)

        Return prevW + CDec(prevD / 7) + TotalWeeks + CDec(TotalDays / 7)
    End Function

    ''' <summary>
    ''' Used only for the 28-week message in calcSSP: 20 + 8 weeks plus 3 odd days at 5 qualifying
    ''' days a week gives 28.6, which shows the message.
    ''' </summary>
    Private Function CalcTotWks2() As Decimal
        Dim prevW As Integer = CDecI(Me.prevNoWeeks.Text)
        Dim prevD As Integer = CDecI(Me.prevNoOddDays.Text)
        Dim TotalWeeks As Integer = CDecI(Me.NoWeeks.Text)
        Dim TotalDays As Integer = CDecI(Me.NoOddDays.Text)
        Dim Total As Integer = prevW + TotalWeeks
        Dim TmpTotway As Integer = prevD + TotalDays
        ' Odd days are weighed against the working pattern instead of seven days. With 5
        ' qualifying days a week, 3 odd days add 0.6 rather than about 0.43. If no day is ticked,
        ' odd days count as sevenths of a week instead.
        Dim TotQDInWay As Decimal = If(Me.NoQDPerWeek = 0, CDec(TmpTotway / 7), CDec(TmpTotway / Me.NoQDPerWeek))
        Return CDec(Total) + TotQDInWay
    End Function

    ''' <summary>
    ''' Counts the tax years from SD's to ED's, both included, starting at 1: dates in the same tax
    ''' year give 1, and dates in consecutive tax years give 2.
    ''' </summary>
    Private Function GetTaxNoTaxYears(ByVal SD As System.DateTime, ByVal ED As System.DateTime) As Integer
        Dim TYE As Integer = 1
        Dim SD1 As System.DateTime = TalviVio.GeneralCalcs.GetTaxYrStartDate(SD)
        Dim ED1 As System.DateTime = TalviVio.GeneralCalcs.GetTaxYrStartDate(ED)
        Do While SD1 < ED1
            SD1 = SD1.AddYears(1)
            TYE += 1
        Loop
        Return TYE
    End Function

    ''' <summary>
    ''' Only the date part of the picker is formatted.
    ''' </summary>
    Private Function GetValue(ByVal DT As System.Windows.Forms.DateTimePicker) As String
        Return SolveTo.GlobalProcs.FormatXD(DT.Value.Date)
    End Function

    ''' <summary>
    ''' Writes "yes", "no" or "", the values SetYesNo reads back.
    ''' </summary>
    Private Function GetValue(ByVal YNB As yesnoblank) As String
        If YNB.Yes = True Then
            Return "yes"
        ElseIf YNB.No = True Then
            Return "no"
        Else
            Return ""
        End If
    End Function

    Private Function GetValue(ByVal CB As System.Windows.Forms.CheckBox) As String
        If CB.Checked = True Then
            Return "yes"
        Else
            Return "no"
        End If
    End Function

    ''' <summary>
    ''' Text that is not a date gives "", so the stored value is either FormatXD output or empty.
    ''' </summary>
    Private Function GetValueDt(ByVal TB As System.Windows.Forms.TextBox) As String
        If IsDate(TB.Text) Then
            Return SolveTo.GlobalProcs.FormatXD(CDateS(TB.Text))
        Else
            Return ""
        End If
    End Function

    Private Function GetValue(ByVal TB As System.Windows.Forms.TextBox) As String
        Return TB.Text
    End Function

    ''' <summary>
    ''' Copies every control into Rec and passes it to DataCon.SaveSSP. Only when that returns True
    ''' does it call SetAmount with the shown total and Rec.RecID, and return True. An exception is
    ''' shown in a message box and returns False, which makes SSPCalc_FormClosing cancel the close.
    ''' </summary>
    Private Function SaveSSP() As Boolean
        ''If saved ok return true
        Dim Ok As Boolean = False

        Try
            Rec.PIWFrom = GetValue(Me.PIWFrom)
            Rec.PIWTo = GetValue(Me.PIWTo)
            Rec.QDSun = GetValue(Me.QDSun)
            Rec.QDMon = GetValue(Me.QDMon)
            Rec.QDTue = GetValue(Me.QDTue)
            Rec.QDWed = GetValue(Me.QDWed)
            Rec.QDThu = GetValue(Me.QDThu)
            Rec.QDFri = GetValue(Me.QDFri)
            Rec.QDSat = GetValue(Me.QDSat)
            Rec.linkToPrevPIW = GetValue(Me.linkToPrevPIW)
            Rec.prevSSPCondMet = GetValue(Me.prevSSPCondMet)
            Rec.prevPIWLastDay = GetValueDt(Me.prevPIWLastDay)
            Rec.prevWaiting = GetValue(Me.prevWaiting)
            Rec.prevNoWeeks = GetValue(Me.prevNoWeeks)
            Rec.prevNoOddDays = GetValue(Me.prevNoOddDays)
            Rec.prevAWE = GetValue(Me.prevAWE)
            Rec.AWE = GetValue(Me.AWE)
            Rec.SSPEntCondMet = GetValue(Me.SSPEntCondMet)
            Rec.NoQualDays = GetValue(Me.NoQualDays)
            Rec.NoWaitingDays = GetValue(Me.NoWaitingDays)
            Rec.NoWeeks = GetValue(Me.NoWeeks)
            Rec.NoOddDays = GetValue(Me.NoOddDays)
            Rec.TotalSSP = GetValue(Me.TotalSSP)
            Rec.SSPFrom = GetValue(Me.SSPFrom)
            Rec.SSPTo = GetValue(Me.SSPTo)
            If My.Application.DataCon.SaveSSP(Rec, m_PayrollID, m_EmployeeID) = True Then
                If Me.SetAmount Is Nothing = False Then
                    Me.SetAmount.Invoke(Me.TotalSSP.Text, Me.Rec.RecID)
                End If
                Ok = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Saving SSP Details")
        End Try
        Return Ok
    End Function

    ''' <summary>
    ''' Saving happens in SSPCalc_FormClosing; if it fails, the form stays open.
    ''' </summary>
    Private Sub CloseBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        ''Save data and close
        Me.Close()
    End Sub

    Private Sub UndoBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UndoBtn.Click
        ''Do not save data and close
        Me.ToSave = False
        Me.IsOk = False
        Me.Close()
    End Sub

    Private Sub DelBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DelBtn.Click
        If MsgBox("Are you sure that you wish to delete this record?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "   Delete SSP") = MsgBoxResult.Yes Then
            ' With an empty RecID no DataCon delete is attempted; the caller is only told to clear
            ' its ID.
            If Me.Rec.RecID = "" Then
                Me.ToSave = False
                Me.IsOk = False
                If Me.ClrID Is Nothing = False Then
                    Me.ClrID.Invoke()
                End If
                Me.Close()
            Else
                ' The form closes only when the delete succeeded; otherwise it stays open with the
                ' error shown.
                If Me.Delete() = True Then
                    Me.ToSave = False
                    Me.IsOk = False
                    If Me.ClrID Is Nothing = False Then
                        Me.ClrID.Invoke()
                    End If
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when DataCon.DeleteSSP returned True, after calling SetAmount with the
    ''' current total and RecID; an exception is shown and gives False.
    ''' </summary>
    Private Function Delete() As Boolean
        'Return False if not OK
        Dim Ok As Boolean = False

        Try
            If My.Application.DataCon.DeleteSSP(Rec, m_PayrollID, m_EmployeeID) = True Then
                If Me.SetAmount Is Nothing = False Then
                    Me.SetAmount.Invoke(Me.TotalSSP.Text, Me.Rec.RecID)
                End If
                Ok = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Deleting SSP Details")
        End Try
        Return Ok
    End Function

    ''' <summary>
    ''' Checks PIWFrom first and then PIWTo, with at most one message, and returns True only when
    ''' both have an SSP rate; passing False suppresses the messages.
    ''' </summary>
    Private Function IsPIWInCurrent(Optional ByVal Verbose As Boolean = True) As Boolean
        Dim Sf As New StatRates
        If Sf.DoesSSPRateExist(Me.PIWFrom.Value.Date) = False Then
            If Verbose = True Then MsgBox("Please make sure that a valid PIW from date has been selected", MsgBoxStyle.Exclamation, "   Statutory Sick Pay")
        ElseIf Sf.DoesSSPRateExist(Me.PIWTo.Value.Date) = False Then
            If Verbose = True Then MsgBox("Please make sure that a valid PIW to date has been selected", MsgBoxStyle.Exclamation, "   Statutory Sick Pay")
        Else
            Return True
        End If
        Return False
    End Function

    Private Sub SortSchedule()
        If Rec.Schedule Is Nothing = False Then Array.Sort(Rec.Schedule)
    End Sub

    ''' <summary>
    ''' "D" shows the details panel and "S" the schedule panel, in any case; any other value hides
    ''' both and enables both buttons.
    ''' </summary>
    Private Sub ShowHidePanel(ByVal opt As String)
        Dim ShowDets As Boolean = If(UCase(opt) = "D", True, False)
        Dim ShowSch As Boolean = If(UCase(opt) = "S", True, False)

        Me.SSPDets.Visible = ShowDets
        Me.DetsBtn.Enabled = Not ShowDets
        Me.SSPSched.Visible = ShowSch
        Me.SchBtn.Enabled = Not ShowSch

        If ShowSch = True Then Me.PopSchedule()
    End Sub

    ''' <summary>
    ''' Each item's Tag holds its index in Rec.Schedule, so the edit, delete and check handlers
    ''' still reach the right entry after the list is re-sorted. Column 0 stays empty, the date is
    ''' in sub-item 1 and the amount, to 4 decimals, is in sub-item 2.
    ''' </summary>
    Private Sub PopSchedule()
        Me.lvSchedule.SortOnCol(0, SortOrder.Ascending)
        Me.lvSchedule.Items.Clear()
        If Rec.Schedule Is Nothing = False Then
            Dim NoItems As Integer = Rec.Schedule.Length - 1
            Dim Itms(NoItems) As ListViewItem
            For Nt As Integer = 0 To NoItems
                Itms(Nt) = New ListViewItem
                Itms(Nt).Tag = Nt
                Itms(Nt).Checked = Rec.Schedule(Nt).IsPaid
                Itms(Nt).SubItems.Add(Format(Rec.Schedule(Nt).Date, "dd/MM/yyyy"))
                Itms(Nt).SubItems.Add(Format(Rec.Schedule(Nt).Amount, "#,##0.0000"))
            Next
            Me.lvSchedule.Items.AddRange(Itms)
        End If
    End Sub


    Private Sub DetsBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetsBtn.Click
        ShowHidePanel("D")
    End Sub

    Private Sub SchBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SchBtn.Click
        ShowHidePanel("S")
    End Sub

    Private Sub ExportToExcelBTn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToExcelBTn.Click
        Exporting.exportToExcel(Me.lvSchedule)
    End Sub

    Private Sub AddSBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddSBtn.Click
        ' Schedule entries can be added only once the record has a positive RecID.
        If CDecI(Me.Rec.RecID) > 0 Then
            DispSchedule(-1)
        End If
    End Sub

    ''' <summary>
    ''' An id of -1 opens the dialog for a new entry; otherwise id is an index into Rec.Schedule.
    ''' The dialog returns its changes through RefreshScheduleList.
    ''' </summary>
    Private Sub DispSchedule(ByVal id As Integer)
        Dim Dlg As New SSPSchedRec
        Dlg.RefreshList = New StatDelegates.RefreshSSPScheduleList(AddressOf Me.RefreshScheduleList)
        Dlg.LoadData(Me.Rec.Schedule, id)
        Dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Replaces the whole schedule array and rebuilds the list from it.
    ''' </summary>
    Protected Sub RefreshScheduleList(ByVal Recs() As SolveTo.SchedRec)
        Me.Rec.Schedule = Recs
        PopSchedule()
    End Sub

    ''' <summary>
    ''' Holds the predicates and actions used with Array.FindAll, Exists and ForEach on schedule
    ''' entries. Found, MinDate and MaxDate build up across calls, so each range scan needs a fresh
    ''' instance.
    ''' </summary>
    Public Class SchFinder
        Public [Date] As System.DateTime
        Public Found As Boolean = False
        Public MinDate As Date
        Public MaxDate As Date

        Public Sub New()
        End Sub

        Public Sub New(ByVal Dt As System.DateTime)
            [Date] = Dt
        End Sub


        Public Function FindOnDate(ByVal Rec As SolveTo.SchedRec) As Boolean
            Return If(Rec.Date = [Date], True, False)
        End Function

        Public Function FindLinked(ByVal Rec As SolveTo.SchedRec) As Boolean
            Return Rec.Linked
        End Function

        Public Function FindUnLinked(ByVal Rec As SolveTo.SchedRec) As Boolean
            Return If(Rec.Linked = False, True, False)
        End Function

        ''' <summary>
        ''' The first entry seeds both bounds; later entries only widen them, comparing date parts
        ''' only.
        ''' </summary>
        Public Sub FindDateRanges(ByVal Rec As SolveTo.SchedRec)
            If Found = False Then
                MinDate = Rec.Date.Date
                MaxDate = Rec.Date.Date
                Found = True
            Else
                If Rec.Date.Date < MinDate.Date Then MinDate = Rec.Date.Date
                If Rec.Date.Date > MaxDate.Date Then MaxDate = Rec.Date.Date
            End If
        End Sub

        Public Sub FindLinkedDateRanges(ByVal Rec As SolveTo.SchedRec)
            If Rec.Linked Then FindDateRanges(Rec)
        End Sub

        Public Sub FindUnLinkedDateRanges(ByVal Rec As SolveTo.SchedRec)
            If Rec.Linked = False Then FindDateRanges(Rec)
        End Sub
    End Class

    Private Sub EditSBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditSBtn.Click
        If Me.lvSchedule.SelectedItems.Count = 1 Then
            Dim itm As ListViewItem = Me.lvSchedule.SelectedItems(0)
            ' Only a single selected item is acted on; its Tag gives the schedule index.
            DispSchedule(CDecI(CStr(itm.Tag)))
        End If

    End Sub

    Private Sub DeleteSBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteSBtn.Click
        If Me.lvSchedule.SelectedItems.Count = 1 Then
            Dim Ind As Integer = CDecI(CStr(lvSchedule.SelectedItems(0).Tag))
            ' Entries linked to a payment cannot be removed.
            If My.Application.DataCon.IsLinkedToSRPayment("SSP", Me.PayrollID, Me.EmployeeID, Me.Rec.Schedule(Ind).ID) = True Then
                MsgBox("This record cannot be deleted because it has already been linked to a payment.", MsgBoxStyle.Exclamation, "   Delete SSP Schedule")
            Else
                If MsgBox("Are you sure that you wish to delete?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "   Delete") = MsgBoxResult.Yes Then
                    ' Copies every entry except index Ind: deleting index 2 of five keeps 0, 1, 3
                    ' and 4. Deleting the only entry leaves NewArr as Nothing.
                    Dim NewArr() As SolveTo.SchedRec = Nothing
                    Dim TotLCnt As Integer = Rec.Schedule.Length - 1
                    Dim NewCnt As Integer = 0

                    For Nt As Integer = 0 To Ind - 1
                        ReDim Preserve NewArr(NewCnt)
                        NewArr(NewCnt) = Rec.Schedule(Nt)
                        NewCnt += 1
                    Next

                    For Nt As Integer = Ind + 1 To TotLCnt
                        ReDim Preserve NewArr(NewCnt)
                        NewArr(NewCnt) = Rec.Schedule(Nt)
                        NewCnt += 1
                    Next
                    RefreshScheduleList(NewArr)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When any schedule entry is linked, PIWFrom is locked and PIWTo cannot be set earlier than
    ''' the latest linked date.
    ''' </summary>
    Private Sub SetDates()
        Dim SchF As New SchFinder
        If Rec.Schedule Is Nothing = False AndAlso Array.Exists(Of SolveTo.SchedRec)(Rec.Schedule, AddressOf SchF.FindLinked) = True Then
            Me.PIWFrom.Enabled = False
            Array.ForEach(Of SolveTo.SchedRec)(Rec.Schedule, AddressOf SchF.FindLinkedDateRanges)
            Me.PIWTo.MinDate = SchF.MaxDate
        Else
            Me.PIWFrom.Enabled = True
        End If
    End Sub

    Private Sub lvSchedule_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvSchedule.ItemChecked
        ''Store whether SSP has been paid or not
        Dim ind As Integer = CDecI(CStr(e.Item.Tag))
        ' The paid flag goes straight into Rec.Schedule and is saved with Rec when the form
        ' closes.
        Rec.Schedule(ind).IsPaid = e.Item.Checked
    End Sub
End Class
