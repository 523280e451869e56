' Lists the payslips of one payroll, lets the user narrow them by pay period and non-issued state,
' tick rows, and then issue them (by email or print), print them for internal use, view one on
' screen or export the list. LoadRec must run first: it opens the shared connection, stores the
' payroll ID and fills the period list, then LoadPeriodList fills the hidden master list
' lvPayslips and Filter copies its rows into the visible lvFiltered. Ticks on lvFiltered are
' mirrored back to lvPayslips by item Name, so the Show Selected toggle keeps the selection. Event
' handlers only reload once fgLoaded is set on activation.
Imports AlveNia.DataConnection
Imports System.Drawing.Printing
Imports SolveTo
Imports FensaVio

Public Class Payslips
    ''' <summary>
    ''' Payroll whose periods and payslips are loaded; set only by LoadRec and reused by every
    ''' reload and by GetPayroll.
    ''' </summary>
    Private mPayrollID As Int64
    ''' <summary>
    ''' Connection opened in LoadRec, shared by all populate calls, and closed when the form closes.
    ''' </summary>
    Private Con As ConnectionObj = Nothing
    ''' <summary>
    ''' True shows every master row in lvFiltered; False shows only the ticked ones.
    ''' </summary>
    Private ShowAll As Boolean = True
    ''' <summary>
    ''' Stays False until the form is first activated, so the control changes made in LoadRec do not
    ''' set off reloads through the change handlers.
    ''' </summary>
    Private fgLoaded As Boolean = false
    ''' <summary>
    ''' Resets the filters to all periods, non-issued only and show all before the first load.
    ''' </summary>
    Public Sub LoadRec(prID As Int64)
        Con = My.Application.DataCon.Opencon
        mPayrollID = prID
        optAllPers.Checked = True
        chkNonIssued.Checked = True
        ShowAll = True
        My.Application.DataCon.PopulatePayPeriods(Con, lstPayPeriods, prID)
        LoadPeriodList()
    End Sub
    Public Sub LoadPeriodList()
        Dim ppRef As String = ""
        ' A period reference is passed only when the selected-period option is on and a period is
        ' actually chosen; otherwise ppRef is passed as initialised.
        If optSelPer.Checked AndAlso lstPayPeriods.SelectedIndex >= 0 Then ppRef = CType(lstPayPeriods.SelectedItem, LstItem).Ref
        My.Application.DataCon.PopulatePaySlips(Con, lvPayslips, mPayrollID, ppRef, chkNonIssued.Checked)
        Filter()
    End Sub

    Private Sub Filter()
        ' The caption names the mode that a click would switch to.
        If ShowAll Then ShowSelectedBtn.Text = "Show Selected" Else ShowSelectedBtn.Text = "Show All"
        Dim out As New List(Of ListViewItem)
        lvFiltered.Items.Clear()
        For Each lvi As ListViewItem In lvPayslips.Items
            If (ShowAll OrElse lvi.Checked) Then
                Dim nv As New ListViewItem
                ' A copy is made because a ListViewItem can belong to only one ListView. Name is
                ' copied so ItemCheck can find the matching master row.
                Copy(lvi, nv)
                out.Add(nv)
            End If
        Next
        lvFiltered.Items.AddRange(out.ToArray)
    End Sub

    ''' <summary>
    ''' Starts at index 1 because SubItems(0) is the item's own text, which is already set through
    ''' Text. D must be a new empty item, since sub-items are appended.
    ''' </summary>
    Private Sub Copy(S As ListViewItem, ByRef D As ListViewItem)
        D.Name = S.Name
        D.Tag = S.Tag
        D.Checked = S.Checked
        D.Text = S.Text
        For i As Integer = 1 To S.SubItems.Count - 1
            D.SubItems.Add(S.SubItems(i).Text)
        Next
    End Sub
    Private Sub Payslips_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Con IsNot Nothing Then
            Con.Close()
        End If
    End Sub
    Private Sub SelectAllBtn_Click(sender As Object, e As EventArgs) Handles SelectAllBtn.Click
        For Each li As ListViewItem In lvFiltered.Items
            li.Checked = True
        Next
    End Sub
    Private Sub ClearSelectionBtn_Click(sender As Object, e As EventArgs) Handles ClearSelectionBtn.Click
        For Each li As ListViewItem In lvFiltered.Items
            li.Checked = False
        Next
    End Sub
    ''' <summary>
    ''' ItemCheck fires before the box changes, so e.NewValue is used. The master row is looked up
    ''' by its Name key. The Select All and Clear loops also pass through here for each row.
    ''' </summary>
    Private Sub lvFiltered_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lvFiltered.ItemCheck
        Dim fl As ListViewItem = lvFiltered.Items(e.Index)
        lvPayslips.Items(fl.Name).Checked = e.NewValue = CheckState.Checked
    End Sub
    Private Sub ShowSelectedBtn_Click(sender As Object, e As EventArgs) Handles ShowSelectedBtn.Click
        ShowAll = Not ShowAll
        Filter()
    End Sub
    Private Sub chkNonIssued_CheckedChanged(sender As Object, e As EventArgs) Handles chkNonIssued.CheckedChanged
        If fgLoaded Then LoadPeriodList()
    End Sub
    Private Sub optAllPers_CheckedChanged(sender As Object, e As EventArgs) Handles optSelPer.CheckedChanged, optAllPers.CheckedChanged
        ' CheckedChanged fires for both the button being cleared and the one being set; the sender
        ' check makes the list reload only once per switch.
        If CType(sender, RadioButton).Checked And fgLoaded Then
            If optAllPers.Checked Then
                lstPayPeriods.SelectedIndex = -1
            End If
            LoadPeriodList()
        End If
    End Sub
    Private Sub lstPayPeriods_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPayPeriods.SelectedIndexChanged
        If fgLoaded Then
            ' Picking a period turns on the selected-period option. That raises the option's own
            ' change handler, which also reloads.
            If lstPayPeriods.SelectedIndex >= 0 And Not optSelPer.Checked Then optSelPer.Checked = True
            LoadPeriodList()
        End If
    End Sub
    Private Sub ExportBtn_Click(sender As Object, e As EventArgs) Handles ExportBtn.Click
        exportToExcel(lvFiltered)
    End Sub
    ''' <summary>
    ''' With InternalUse True, payslips are only printed, never emailed, and never marked as
    ''' printed. With False, each payslip that is emailed or printed is marked through
    ''' SetPayslipPrinted.
    ''' </summary>
    Sub IssuePayslips(InternalUse As Boolean)
        Dim tp As TemplatePrinter = Nothing
        Dim ed As EmailObj = Nothing
        Dim msg As String = "issued"
        Dim MsgHead As String = "Issue"
        If InternalUse Then msg = "printed" : MsgHead = "Print"
        Try
            Dim payslipOK As Boolean = False
            Dim psSettings As PrinterSettings = Nothing
            If lvFiltered.CheckedItems.Count = 0 Then
                MsgBox("Please select the payslips to be " & msg & ".", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "   " & MsgHead & " Payslips")
                Exit Sub
            End If
            ' PayIDs follows the order of the ticked rows; the later loops pair PaySlips(i) with
            ' PayIDs(i).
            Dim PayIDs(0 To lvFiltered.CheckedItems.Count - 1) As Int64
            Dim PayrollName1 As String = ""
            Dim hasEMOK As Boolean = False
            Dim NoEMPay As Boolean = False
            For i = 0 To lvFiltered.CheckedItems.Count - 1
                ' Tag holds the payment ID and sub-item 4 holds the row's email flag. For example,
                ' ticked rows flagged yes, no, no set both hasEMOK and NoEMPay to True.
                PayIDs(i) = CDecL(lvFiltered.CheckedItems(i).Tag)
                If SToB(lvFiltered.CheckedItems(i).SubItems(4).Text) Then
                    hasEMOK = True
                Else
                    NoEMPay = True
                End If
            Next
            ' The tax year end picks the layout: a year end of 2023 or later uses PAYSLIP2023.
            Dim tpyr As Payroll = My.Application.DataCon.GetPayroll(mPayrollID, Nothing)
            PayrollName1 = tpyr.payrollName
            Dim TYearEnd As Int64 = GetYearEnd(tpyr)
            Dim RecCount As Integer = 0
            Dim PaySlips() As PayslipData = My.Application.DataCon.GetPaySlips(PayIDs)
            If PaySlips Is Nothing Then
                MsgBox("No payslips to be " & msg & ".", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, MsgHead & " Payslips")
                payslipOK = False
            Else
                ' RecCount comes from the returned array, not from the number of ticked rows.
                RecCount = UBound(PaySlips) + 1
                payslipOK = True
            End If
            ' The email object is opened only when some row is emailed and this is not internal
            ' use. That check runs before hasEMOK is cleared for internal use below.
            If payslipOK And hasEMOK And Not InternalUse Then payslipOK = OpenObj(ed, True)
            ' Internal use clears the flag so that emailed rows can still go into the combined
            ' print path.
            If InternalUse Then hasEMOK = False
            If payslipOK Then

                tp = New TemplatePrinter
                tp.AppDataPathString = Properties.AppDataPath
                tp.CurrentTaxYearStartDate = CurrentTaxYearStartDate
                ' PrepPrinter supplies PSettings and SingleDoc; if it returns False, nothing is
                ' printed and no message is shown.
                If tp.PrepPrinter(Properties.PRINTPAYSLIPSASSINLGEDOCUMENT, RecCount, NoEMPay) Then

                    psSettings = tp.PSettings
                    Dim PLFN = "PAYSLIP"
                    If TYearEnd >= 2023 Then PLFN = "PAYSLIP2023"
                    ' There are three paths. With nothing to email, single-document mode and more
                    ' than one payslip, one combined job is printed. When issuing in
                    ' single-document mode otherwise, emailed slips are sent one by one and the
                    ' rest are gathered into one combined job. In every other case, each slip is
                    ' handled alone. For example, issuing 3 slips with 1 emailed takes the middle
                    ' path: 1 email and a 2-slip print.
                    If Not hasEMOK AndAlso tp.SingleDoc AndAlso RecCount > 1 Then
                        If tp.LoadTemplate(PLFN, Properties.XOffSet("PAYSLIP"), Properties.YOffSet("PAYSLIP")) Then
                            tp.PrintPaySlip(PaySlips, PayrollName1, False, RecCount)
                            If Not InternalUse Then
                                For i = 0 To UBound(PayIDs)
                                    My.Application.DataCon.SetPayslipPrinted(PayIDs(i))
                                Next
                            End If
                        End If
                    Else
                        If Not InternalUse And tp.SingleDoc Then
                            Dim WaitPS As New List(Of PayslipData)
                            For i = 0 To RecCount - 1
                                ' Each slip gets its own TemplatePrinter, leaving tp free for the
                                ' combined job; if its template fails to load, that slip is
                                ' skipped and not marked.
                                Dim etp As New TemplatePrinter
                                etp.AppDataPathString = Properties.AppDataPath
                                etp.CurrentTaxYearStartDate = CurrentTaxYearStartDate
                                If etp.LoadTemplate(PLFN, Properties.XOffSet("PAYSLIP"), Properties.YOffSet("PAYSLIP")) Then
                                    If Not PaySlips(i).EmailPayslip Then
                                        WaitPS.Add(PaySlips(i))
                                    Else
                                        EmailPayslip(ed, psSettings, etp, PaySlips(i))
                                        My.Application.DataCon.SetPayslipPrinted(PayIDs(i))
                                    End If
                                End If
                            Next
                            If WaitPS.Count > 0 Then
                                If tp.LoadTemplate(PLFN, Properties.XOffSet("PAYSLIP"), Properties.YOffSet("PAYSLIP")) Then
                                    tp.PrintPaySlip(WaitPS.ToArray, PayrollName1, False, WaitPS.Count)
                                    For Each ps In WaitPS
                                        ' Marked by paymentID, because WaitPS no longer lines up
                                        ' with PayIDs by index.
                                        My.Application.DataCon.SetPayslipPrinted(ps.paymentID)
                                    Next
                                End If
                            End If
                        Else
                            For i = 0 To RecCount - 1
                                Dim etp As New TemplatePrinter
                                etp.AppDataPathString = Properties.AppDataPath
                                etp.CurrentTaxYearStartDate = CurrentTaxYearStartDate
                                If etp.LoadTemplate(PLFN, Properties.XOffSet("PAYSLIP"), Properties.YOffSet("PAYSLIP")) Then
                                    If InternalUse Then
                                        etp.PrintPaySlip(psSettings, PaySlips(i))
                                    Else
                                        If Not PaySlips(i).EmailPayslip Then
                                            etp.PrintPaySlip(psSettings, PaySlips(i))
                                            My.Application.DataCon.SetPayslipPrinted(PayIDs(i))
                                        Else
                                            EmailPayslip(ed, psSettings, etp, PaySlips(i))
                                            My.Application.DataCon.SetPayslipPrinted(PayIDs(i))
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' Progress is reset after whichever path ran.
                    tp.ResetProg()

                    Dim msg1 As String = RecCount & " payslips where " & msg
                    If RecCount = 1 Then msg1 = "1 payslip was " & msg
                    MsgBox(msg1, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, MsgHead & " Payslips")
                    ' Reloads so the list shows the new printed state.
                    LoadPeriodList()
                End If
                ' Called even when no email object was opened, for example with internal use.
                CloseObj(ed)
            End If

        Catch ex As Exception
            ' Any payslips marked before the error stay marked; only the email object and progress
            ' are cleaned up.
            CloseObj(ed)
            If tp IsNot Nothing Then tp.ResetProg()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgHead & " Payslips")
        End Try
    End Sub


    ''' <summary>
    ''' Uses the focused row rather than the ticks, so exactly one payslip is shown; it uses the
    ''' same template choice as issuing but does not prepare a printer.
    ''' </summary>
    Private Sub viewPSBtn_Click(sender As Object, e As EventArgs) Handles viewPSBtn.Click
        Dim tp As TemplatePrinter = Nothing
        Try
            Dim payslipOK As Boolean = False
            If lvFiltered.FocusedItem Is Nothing Then
                MsgBox("Please select the payslips to be viewed.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "   View Payslip")
                Exit Sub
            End If
            Dim PayIDs(0 To 0) As Int64
            Dim PayrollName1 As String = ""
            Dim hasEMOK As Boolean = False
            PayIDs(0) = Val(lvFiltered.FocusedItem.Tag)


            Dim tpyr As Payroll = My.Application.DataCon.GetPayroll(mPayrollID, Nothing)
            PayrollName1 = tpyr.payrollName

            Dim TYearEnd As Int64 = GetYearEnd(tpyr)
            Dim RecCount As Integer = 0
            Dim PaySlips() As PayslipData = My.Application.DataCon.GetPaySlips(PayIDs)
            If PaySlips Is Nothing Then
                MsgBox("No payslips to be view.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "View Payslip")
                payslipOK = False
            Else
                RecCount = UBound(PaySlips) + 1
                payslipOK = True
            End If
            If payslipOK Then

                tp = New TemplatePrinter
                tp.AppDataPathString = Properties.AppDataPath
                tp.CurrentTaxYearStartDate = CurrentTaxYearStartDate
                Dim PLFN = "PAYSLIP"
                If TYearEnd >= 2023 Then PLFN = "PAYSLIP2023"
                If tp.LoadTemplate(PLFN, Properties.XOffSet("PAYSLIP"), Properties.YOffSet("PAYSLIP")) Then
                    tp.ScreenPayslip(PaySlips(0))

                End If
            End If

        Catch ex As Exception

            If tp IsNot Nothing Then tp.ResetProg()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Issue Payslips")
        End Try
    End Sub
    Private Sub Payslips_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Activated fires each time the form gains focus; only the first time changes anything.
    ''' </summary>
    Private Sub Payslips_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        fgLoaded = True
    End Sub

    ''' <summary>
    ''' Prints the ticked payslips without emailing them or marking them as printed.
    ''' </summary>
    Private Sub PrintIntBtn_Click(sender As Object, e As EventArgs) Handles PrintIntBtn.Click
        IssuePayslips(True)
    End Sub

    ''' <summary>
    ''' Emails or prints the ticked payslips and marks them as printed.
    ''' </summary>
    Private Sub IssueBtn_Click(sender As Object, e As EventArgs) Handles IssueBtn.Click
        IssuePayslips(False)
    End Sub
  
End Class
