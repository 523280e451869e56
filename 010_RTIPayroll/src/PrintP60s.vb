' Lists the stored P60 records for one payroll or every payroll in a chosen tax year, lets the
' user filter and tick them, and then prints the ticked ones or emails them to employees whose
' rows are flagged for email. PopP60List fills the master list lvAll from the data layer, and
' FilterList copies the matching rows into the visible lvFiltered. Ticks made in lvFiltered are
' copied back to lvAll by row name, so they survive refiltering. The print button splits the
' ticked rows by the flag in column 4, drives a TemplatePrinter for paper copies and the Emailing
' module for emailed ones, and both paths rebuild each form from the row's Tag of payroll ID and
' P60 ID.
Imports FensaVio
Imports AlveNia.GlobalProcs
Imports SolveTo
Imports AlveNia
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class PrintP60s
    ''' <summary>
    ''' Set to the year end's year after each successful listing.
    ''' </summary>
    Private TaxYearEnd As String
    ''' <summary>
    ''' Records whether All payrolls was chosen when the list was last loaded, so
    ''' PayrollNameForMulti follows the rows actually listed rather than the current radio button.
    ''' </summary>
    Private AllPayrolls As Boolean = False
    ''' <summary>
    ''' SelAll, SelSingle and PayrollID are read once in Load to preset the payroll choice, so the
    ''' caller must set them before the form loads.
    ''' </summary>
    Public SelAll As Boolean = False
    Public SelSingle As Boolean = True
    Public PayrollID As Integer = 0
    ''' <summary>
    ''' When True, Load lists the P60s straight away without the user pressing the list button.
    ''' </summary>
    Public AutoList As Boolean = False
    ''' <summary>
    ''' True shows every listed row in lvFiltered and False shows only ticked rows; SwitchViewBtn
    ''' toggles it.
    ''' </summary>
    Public ListAll As Boolean = True
    Protected Property EndDateString() As String
        Get
            Dim StoredDate As String = ""
            ' Builds a year-month-day string, so boxes 2024, 04, 05 give "2024-04-05"; a blank box
            ' or an impossible date such as 2024-02-30 gives an empty string.
            If txtDay.Text <> "" And txtMonth.Text <> "" And txtYear.Text <> "" Then
                StoredDate = txtYear.Text & "-" & txtMonth.Text & "-" & txtDay.Text
                If Not IsDate(StoredDate) Then StoredDate = ""
            End If
            Return StoredDate
        End Get
        Set(value As String)
            ' Resets the boxes to 5 April with no year before applying the value, so an
            ' unparseable value leaves 05/04 and a blank year rather than the previous date.
            txtDay.Text = "05"
            txtMonth.Text = "04"
            txtYear.Text = ""
            If IsDate(value) Then EndDate = CDate(value)
        End Set
    End Property
    ''' <summary>
    ''' The three text boxes are the only storage for this date; the getter converts each box with
    ''' CDecI, so the boxes must hold a valid day, month and year.
    ''' </summary>
    Protected Property EndDate As DateTime
        Get
            Return New DateTime(CDecI(txtYear.Text), CDecI(txtMonth.Text), CDecI(txtDay.Text))
        End Get
        Set(value As DateTime)
            ' Pads the day and month to two digits and the year to four, so 5 April 2024 shows as
            ' 05, 04, 2024.
            txtDay.Text = Format(value.Day, "00")
            txtMonth.Text = Format(value.Month, "00")
            txtYear.Text = Format(value.Year, "0000")
        End Set
    End Property
    ''' <summary>
    ''' The tax year starts the day after the same date a year earlier, so an end of 5 April 2024
    ''' gives a start of 6 April 2023.
    ''' </summary>
    Protected ReadOnly Property StartDate() As DateTime
        Get
            Dim sDate As DateTime = EndDate
            sDate = sDate.AddYears(-1)
            sDate = sDate.AddDays(1)
            Return sDate
        End Get
    End Property
    ''' <summary>
    ''' Single mode gives one ID, or Nothing when no payroll is chosen. All mode gives every combo
    ''' entry's item data in list order, and an empty combo gives a zero-length array because ReDim
    ''' to -1 makes an empty array.
    ''' </summary>
    Private ReadOnly Property SelectedPayrollIDs() As Long()
        Get
            Dim Result() As Long = Nothing
            Dim i As Integer = -1
            If optSinglePR.Checked Then
                If cboPayrolls.SelectedIndex >= 0 Then
                    i += 1
                    ReDim Preserve Result(i)
                    Result(i) = GetItemData(cboPayrolls, cboPayrolls.SelectedIndex)
                End If
            Else
                i = cboPayrolls.Items.Count - 1
                ReDim Preserve Result(i)
                For p = 0 To cboPayrolls.Items.Count - 1
                    Result(p) = GetItemData(cboPayrolls, p)
                Next
            End If
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Mirrors SelectedPayrollIDs but returns display text, with the same Nothing and empty cases,
    ''' so index p in both arrays refers to the same combo entry.
    ''' </summary>
    Private ReadOnly Property SelectedPayrollName() As String()
        Get
            Dim Result() As String = Nothing

            Dim i As Integer = -1
            If optSinglePR.Checked Then
                If cboPayrolls.SelectedIndex >= 0 Then
                    i += 1
                    ReDim Preserve Result(i)
                    Result(i) = cboPayrolls.Items(cboPayrolls.SelectedIndex).ToString
                End If
            Else
                i = cboPayrolls.Items.Count - 1
                ReDim Preserve Result(i)
                For p = 0 To cboPayrolls.Items.Count - 1
                    Result(p) = cboPayrolls.Items(p).ToString
                Next
            End If
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Fills the payroll combo, applies the caller's preset fields and defaults the year end before
    ''' optionally listing.
    ''' </summary>
    Private Sub PrintP60s_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        My.Application.DataCon.PopulatePRCB(cboPayrolls, True)
        SetOpts()
        optAllPR.Checked = SelAll
        optSinglePR.Checked = SelSingle
        ' PayrollID selects the matching combo entry only in single mode.
        If optSinglePR.Checked Then SetComboOnID(cboPayrolls, PayrollID)
        ' Uses the current calendar year, so run in 2025 this presets 05/04/2025 whether or not
        ' that date has passed.
        EndDate = New DateTime(Now.Year, 4, 5)
        If AutoList Then PopP60List()
    End Sub

    Private Sub ListP60sBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListP60sBtn.Click
        ' Single mode needs a chosen payroll before any query is made.
        If optSinglePR.Checked And cboPayrolls.SelectedIndex < 0 Then
            MsgBox("Please select a payroll", MsgBoxStyle.Exclamation, "   List P60s")
        Else
            PopP60List()
            ' An empty master list after the query means no P60 records exist for that payroll set
            ' and year end.
            If lvAll.Items.Count = 0 Then
                MsgBox("There are no P60 records.  Please run the Year End process to create the P60 records.", MsgBoxStyle.Information, "   List P60s")
            End If
            ' The year is stored as text through implicit conversion, for example "2024".
            TaxYearEnd = EndDate.Year
        End If
    End Sub

    ''' <summary>
    ''' Each lvFiltered row carries the Name of its lvAll row. FilterList reads the ticks from
    ''' lvAll, so without this copy the ticks would be lost when the list is refiltered.
    ''' </summary>
    Private Sub lvFiltered_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvFiltered.ItemChecked
        lvAll.Items(e.Item.Name).Checked = e.Item.Checked
    End Sub
    Private Sub SetOpts()
        ' The combo can only be used in single payroll mode.
        cboPayrolls.Enabled = optSinglePR.Checked
    End Sub
    Private Sub PopP60List()
        ' Captured here so that later printing uses the mode that produced the list.
        AllPayrolls = optAllPR.Checked
        My.Application.DataCon.PopulateP60Lv(lvAll, SelectedPayrollIDs, EndDate)
        FilterList()
    End Sub
    Private Sub FilterList()
        ' The visible list is rebuilt from scratch on every call, so its order always follows
        ' lvAll.
        lvFiltered.Items.Clear()
        For i As Integer = 0 To lvAll.Items.Count - 1
            ' A row shows when the view is All or the row is ticked, and then only if the active
            ' filter accepts it: all employees, a work number prefix on the item text, or a name
            ' prefix on column 1 or 2.
            If ListAll Or lvAll.Items(i).Checked Then
                If optAllEmp.Checked OrElse IsWrkNo(lvAll.Items(i).Text) OrElse IsEmpName(lvAll.Items(i).SubItems(1).Text, lvAll.Items(i).SubItems(2).Text) Then
                    Dim NewItem As New ListViewItem
                    ' Copies the tick, the Tag of payroll ID and P60 ID used for printing, and
                    ' columns 1 to 4; column 4 holds the email flag read by NoPrints and the print
                    ' loops.
                    NewItem.Checked = lvAll.Items(i).Checked
                    NewItem.Tag = lvAll.Items.Item(i).Tag
                    NewItem.Text = lvAll.Items.Item(i).Text
                    NewItem.Name = lvAll.Items.Item(i).Name 'used to relate back to lvall on check change event
                    NewItem.SubItems.Add(lvAll.Items.Item(i).SubItems(1).Text)
                    NewItem.SubItems.Add(lvAll.Items.Item(i).SubItems(2).Text)
                    NewItem.SubItems.Add(lvAll.Items.Item(i).SubItems(3).Text)
                    NewItem.SubItems.Add(lvAll.Items.Item(i).SubItems(4).Text)
                    lvFiltered.Items.Add(NewItem)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Passes only when the work number option is on. A blank box passes every row; otherwise the
    ''' text must start with the box text, ignoring case, so "12" passes "1204" but not "3120".
    ''' </summary>
    Private Function IsWrkNo(ByVal Txt As String) As Boolean
        Dim result As Boolean = False
        If optWrkNo.Checked Then
            If WorkNo.Text <> "" Then
                If Txt <> "" AndAlso Txt.StartsWith(WorkNo.Text, StringComparison.OrdinalIgnoreCase) Then result = True
            Else
                result = True
            End If

        End If
        Return result
    End Function
    ''' <summary>
    ''' Passes only when the name option is on. A blank box passes every row; otherwise either name
    ''' column must start with the box text, ignoring case, so "sm" passes a row whose column 1 is
    ''' "Smith".
    ''' </summary>
    Private Function IsEmpName(ByVal Txt As String, ByVal Txt2 As String) As Boolean
        Dim result As Boolean = False
        If optName.Checked Then
            If EmpName.Text = "" Then
                result = True
            Else
                If Txt <> "" AndAlso Txt.StartsWith(EmpName.Text, StringComparison.OrdinalIgnoreCase) Then result = True
                If Txt2 <> "" AndAlso Txt2.StartsWith(EmpName.Text, StringComparison.OrdinalIgnoreCase) Then result = True
            End If

        End If
        Return result
    End Function
    ''' <summary>
    ''' The caption names the view that the next click switches to.
    ''' </summary>
    Private Sub SetCaption()
        If ListAll Then
            SwitchViewBtn.Text = "Show Selected"
        Else
            SwitchViewBtn.Text = "Show All"
        End If
    End Sub
    ''' <summary>
    ''' Ticks only the visible rows; each change reaches lvAll through lvFiltered_ItemChecked, so
    ''' rows hidden by the filter keep their ticks.
    ''' </summary>
    Private Sub SelectAllBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllBtn.Click
        For i As Integer = 0 To lvFiltered.Items.Count - 1
            lvFiltered.Items(i).Checked = True
        Next i
    End Sub
    Private Sub SelectNoneBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectNoneBtn.Click
        For i As Integer = 0 To lvFiltered.Items.Count - 1
            lvFiltered.Items(i).Checked = False
        Next i
    End Sub
    ''' <summary>
    ''' Flips between showing all rows and showing only ticked rows, then refreshes the caption and
    ''' the list.
    ''' </summary>
    Private Sub SwitchViewBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwitchViewBtn.Click
        ListAll = Not ListAll
        SetCaption()
        FilterList()
    End Sub
    ''' <summary>
    ''' Handles all three filter options; only the active option's text box can be edited, and the
    ''' list is rebuilt for the new filter.
    ''' </summary>
    Private Sub FilterOpt_CheckedChanged(sender As Object, e As EventArgs) Handles optName.CheckedChanged, optWrkNo.CheckedChanged, optAllEmp.CheckedChanged
        EmpName.ReadOnly = Not optName.Checked
        WorkNo.ReadOnly = Not optWrkNo.Checked
        FilterList()
    End Sub
    Private Sub FilterTB_TextChanged(sender As Object, e As EventArgs) Handles WorkNo.TextChanged, EmpName.TextChanged
        FilterList()
    End Sub
    ''' <summary>
    ''' Loads the payroll for the employer address and PAYE reference, and the P60 record for the
    ''' given year end, then passes every form field to PObj.PrintP60 by position, so the argument
    ''' order must match that method. A missing record ends the call without printing.
    ''' </summary>
    Private Sub PrintP60(ByVal PObj As TemplatePrinter, ByVal prID As Long, ByVal p60ID As Long, ByVal TYED As DateTime)
        Dim P60Pr As Payroll = My.Application.DataCon.GetPayroll(prID, Nothing)
        Dim thisP60 As P60Rec = My.Application.DataCon.GetP60Rec(prID, TYED, p60ID)
        If thisP60 Is Nothing Then Return
        ' SortNI runs before NIL_No(1) to NIL_No(4) are read, so the four NI rows are taken in its
        ' order.
        thisP60.SortNI()
        Dim NI1 As P6NILandV = thisP60.NIL_No(1)
        Dim NI2 As P6NILandV = thisP60.NIL_No(2)
        Dim NI3 As P6NILandV = thisP60.NIL_No(3)
        Dim NI4 As P6NILandV = thisP60.NIL_No(4)
        ' Combines each NI row's PT to UAP and UAP to UEL amounts into one value with AddVString.
        Dim NI1eComp As String = NI1.PTtoUAP.AddVString(NI1.UAPtoUEL)
        Dim NI2eComp As String = NI2.PTtoUAP.AddVString(NI2.UAPtoUEL)
        Dim NI3eComp As String = NI3.PTtoUAP.AddVString(NI3.UAPtoUEL)
        Dim NI4eComp As String = NI4.PTtoUAP.AddVString(NI4.UAPtoUEL)
        Dim ectPas As String = ""

        ' ASPPYTD and ShPPYTD are merged into one amount with AddStringV, and Week1 and Month1 are
        ' turned into booleans with RTI.SToB.
        PObj.PrintP60(TYED.Year,
                           thisP60.Surname,
                           thisP60.ForenamesOrInitials,
                           thisP60.NINO,
                           thisP60.PayID, thisP60.PayinPrevEmployment, thisP60.TaxInPrevEmployment, thisP60.PayInThisEmployment, thisP60.TaxinThisEmployment, thisP60.TotalPayForYear, thisP60.TotalTaxForYear, "",
                           thisP60.FinalTaxCode,
                           NI1.NILetter, NI1.LEL, NI1.LELtoPT, NI1.PTtoUAP, NI1.UAPtoUEL, NI1eComp, NI1.EmployeeNIC,
                           NI2.NILetter, NI2.LEL, NI2.LELtoPT, NI2.PTtoUAP, NI2.UAPtoUEL, NI2eComp, NI2.EmployeeNIC,
                           NI3.NILetter, NI3.LEL, NI3.LELtoPT, NI3.PTtoUAP, NI3.UAPtoUEL, NI3eComp, NI3.EmployeeNIC,
                           NI4.NILetter, NI4.LEL, NI4.LELtoPT, NI4.PTtoUAP, NI4.UAPtoUEL, NI4eComp, NI4.EmployeeNIC,
                           thisP60.SSPYTD, thisP60.SMPYTD, thisP60.OSPPYTD, AddStringV(thisP60.ASPPYTD, thisP60.ShPPYTD), thisP60.SAPYTD, thisP60.StudentLoanDeductions,
                            thisP60.Address, P60Pr.FullAddress, P60Pr.HMRCPAYERef, ectPas, RTI.SToB(thisP60.Week1), RTI.SToB(thisP60.Month1), thisP60.PGLoanDeductions, thisP60.SPBPYTD, thisP60.SNCPYTD)
    End Sub

    ''' <summary>
    ''' Gathers the same fields as PrintP60 but writes them into a shared combined document at
    ''' position di, which comes from the caller's counter.
    ''' </summary>
    Private Sub PrintP60singleDoc(ByVal PObj As TemplatePrinter, ByVal prID As Long, ByVal p60ID As Long, ByVal TYED As DateTime, ByVal di As Long)
        Dim P60Pr As Payroll = My.Application.DataCon.GetPayroll(prID, Nothing)
        Dim thisP60 As P60Rec = My.Application.DataCon.GetP60Rec(prID, TYED, p60ID)
        If thisP60 Is Nothing Then Return
        thisP60.SortNI()
        Dim NI1 As P6NILandV = thisP60.NIL_No(1)
        Dim NI2 As P6NILandV = thisP60.NIL_No(2)
        Dim NI3 As P6NILandV = thisP60.NIL_No(3)
        Dim NI4 As P6NILandV = thisP60.NIL_No(4)
        Dim NI1eComp As String = NI1.PTtoUAP.AddVString(NI1.UAPtoUEL)
        Dim NI2eComp As String = NI2.PTtoUAP.AddVString(NI2.UAPtoUEL)
        Dim NI3eComp As String = NI3.PTtoUAP.AddVString(NI3.UAPtoUEL)
        Dim NI4eComp As String = NI4.PTtoUAP.AddVString(NI4.UAPtoUEL)
        Dim ectPas As String = ""

        PObj.SingleDocPrintP60(di, TYED.Year,
                           thisP60.Surname,
                           thisP60.ForenamesOrInitials,
                           thisP60.NINO,
                           thisP60.PayID, thisP60.PayinPrevEmployment, thisP60.TaxInPrevEmployment, thisP60.PayInThisEmployment, thisP60.TaxinThisEmployment, thisP60.TotalPayForYear, thisP60.TotalTaxForYear, "",
                           thisP60.FinalTaxCode,
                           NI1.NILetter, NI1.LEL, NI1.LELtoPT, NI1.PTtoUAP, NI1.UAPtoUEL, NI1eComp, NI1.EmployeeNIC,
                           NI2.NILetter, NI2.LEL, NI2.LELtoPT, NI2.PTtoUAP, NI2.UAPtoUEL, NI2eComp, NI2.EmployeeNIC,
                           NI3.NILetter, NI3.LEL, NI3.LELtoPT, NI3.PTtoUAP, NI3.UAPtoUEL, NI3eComp, NI3.EmployeeNIC,
                           NI4.NILetter, NI4.LEL, NI4.LELtoPT, NI4.PTtoUAP, NI4.UAPtoUEL, NI4eComp, NI4.EmployeeNIC,
                           thisP60.SSPYTD, thisP60.SMPYTD, thisP60.OSPPYTD, AddStringV(thisP60.ASPPYTD, thisP60.ShPPYTD), thisP60.SAPYTD, thisP60.StudentLoanDeductions,
                            thisP60.Address, P60Pr.FullAddress, P60Pr.HMRCPAYERef, ectPas, RTI.SToB(thisP60.Week1), RTI.SToB(thisP60.Month1), thisP60.PGLoanDeductions, thisP60.SPBPYTD, thisP60.SNCPYTD)
    End Sub
    ''' <summary>
    ''' Adds two amounts held as text. If both are present, their decimal sum is formatted by
    ''' FormatC, so "10.00" and "5.50" give 15.50. If only one is present, it is returned unchanged.
    ''' If both are empty, the result is an empty string, so a missing figure stays blank rather
    ''' than showing zero.
    ''' </summary>
    Friend Shared Function AddStringV(S1 As String, S2 As String) As String
        If S1 <> "" And S2 <> "" Then Return FormatC(CDecS(S1) + CDecS(S2))
        If S1 <> "" Then Return S1
        If S2 <> "" Then Return S2
        Return ""
    End Function
    ''' <summary>
    ''' Counts the ticked visible rows whose column 4 flag is false, which are the ones to be
    ''' printed rather than emailed; 5 ticked rows with 2 flagged give 3.
    ''' </summary>
    Private ReadOnly Property NoPrints() As Long
        Get
            Dim result As Long = 0
            For Each itm As ListViewItem In lvFiltered.CheckedItems
                If Not RTI.SToB(itm.SubItems(4).Text) Then result += 1
            Next
            Return result
        End Get
    End Property
    Private Sub PrintSelP60sBtn_Click(sender As Object, e As EventArgs) Handles PrintSelP60sBtn.Click
        Dim PObj As TemplatePrinter = Nothing
        Dim EObj As Emailing.EmailObj = Nothing
        Try

            If lvFiltered.CheckedItems.Count = 0 Then
                'check selected
                MsgBox("Please select the P60s to be printed.", MsgBoxStyle.Information, "   Print Duplicate P60")
            ElseIf lvFiltered.CheckedItems.Count > 0 Then
                'possibly print rest as email
                Dim PrintTot As Long = NoPrints
                ' These are the rows flagged for email; they can be emailed or added to the print
                ' run.
                Dim EmailTot As Long = lvFiltered.CheckedItems.Count - PrintTot
                Dim PrintEmployee As Boolean = False
                Dim OK As Boolean = True
                If EmailTot > 0 Then
                    ' The button flags 1 and 2 add up to 3, the Yes, No, Cancel set, and default
                    ' button 3 is Cancel. Yes emails the flagged rows, No prints them with the
                    ' rest, and Cancel stops the run.
                    Select Case MsgBox(EmailTot & " of the P60s are for employees that have their payslips emailed to them.  Would you like to email the P60s instead of printing them for these employees?", vbOKCancel + vbQuestion + vbAbortRetryIgnore + vbDefaultButton3, "Issue P60s")
                        Case vbYes
                            PrintEmployee = False
                        Case vbNo
                            PrintEmployee = True
                        Case Else
                            OK = False
                    End Select
                End If
                'setup obj
                If OK Then
                    ' An email session is opened only when something will be emailed, and a
                    ' failure to open it stops the run.
                    If Not PrintEmployee And EmailTot > 0 Then OK = Emailing.OpenObj(EObj, True)
                End If
                If OK Then
                    PObj = New TemplatePrinter
                    PObj.CurrentTaxYearStartDate = StartDate
                    PObj.AppDataPathString = AppDataPath
                    ' The template name is P60, or P60FULL when FullP60Print is set, plus a tax
                    ' year suffix. A year end in 2024 gives " 23-24" and so "P60 23-24"; years
                    ' outside 2017 to 2026 get no suffix.
                    Dim P60FLT As String = "P60"
                    Dim SVxt As String = ""
                    If FullP60Print Then P60FLT = "P60FULL"
                    If EndDate.Year = 2017 Then SVxt = " 16-17"
                    If EndDate.Year = 2018 Then SVxt = " 17-18"
                    If EndDate.Year = 2019 Then SVxt = " 18-19"
                    If EndDate.Year = 2020 Then SVxt = " 19-20"
                    If EndDate.Year = 2021 Then SVxt = " 20-21"
                    If EndDate.Year = 2022 Then SVxt = " 21-22"
                    If EndDate.Year = 2023 Then SVxt = " 22-23"
                    If EndDate.Year = 2024 Then SVxt = " 23-24"
                    If EndDate.Year = 2025 Then SVxt = " 24-25"
                    If EndDate.Year = 2026 Then SVxt = " 25-26"
                    P60FLT &= SVxt
                    ' Emails always use the full template for the same tax year, whatever
                    ' FullP60Print says.
                    Dim P60FULLEXCL As String = "P60FULL" & SVxt
                    ' The last argument is True when any P60 will go to paper, either because No
                    ' was chosen or because some rows are not flagged for email.
                    If PObj.PrepPrinter(PrintPaySlipsAsSinlgeDocument, lvFiltered.CheckedItems.Count, PrintEmployee Or PrintTot > 0) Then
                        If PObj.LoadTemplate(P60FLT, XOffSet("P60"), YOffSet("P60")) Then
                            ' A combined document is used only when the printer is in that mode
                            ' and more than one row is ticked; otherwise each P60 is handled on
                            ' its own.
                            If PObj.SingleDoc And lvFiltered.CheckedItems.Count > 1 Then
                                'multiple
                                If PrintEmployee Or PrintTot > 0 Then
                                    ' The page count is the unflagged rows, or every ticked row
                                    ' when No was chosen. pos advances only for printed rows, so
                                    ' with 5 ticked, 2 flagged and Yes chosen, the 3 printed P60s
                                    ' take positions 0, 1 and 2.
                                    Dim tot As Long = PrintTot
                                    If PrintEmployee Then tot = lvFiltered.CheckedItems.Count
                                    PObj.SingleDocPrintP60Init(tot, PayrollNameForMulti)
                                    Dim pos As Long = 0
                                    For itm As Integer = 0 To lvFiltered.CheckedItems.Count - 1
                                        Dim thisitm As ListViewItem = lvFiltered.CheckedItems.Item(itm)
                                        ' Tag holds the payroll ID and the P60 ID, separated by a
                                        ' comma.
                                        Dim rec() As String = CStr(thisitm.Tag).Split(",")
                                        If PrintEmployee Or Not RTI.SToB(thisitm.SubItems(4).Text) Then
                                            PrintP60singleDoc(PObj, CDecI(rec(0)), CDecL(rec(1)), EndDate, pos)
                                            pos += 1
                                        End If
                                        thisitm = Nothing
                                    Next
                                    PObj.SingleDocPrintP60End()
                                End If
                                ' Emails go out in a second pass after the combined document is
                                ' finished, with the full template loaded once for all of them.
                                If Not PrintEmployee And EmailTot > 0 Then
                                    PObj.LoadTemplate(P60FULLEXCL, XOffSet("P60"), YOffSet("P60"))
                                    For itm As Integer = 0 To lvFiltered.CheckedItems.Count - 1
                                        Dim thisitm As ListViewItem = lvFiltered.CheckedItems.Item(itm)
                                        Dim rec() As String = CStr(thisitm.Tag).Split(",")
                                        If RTI.SToB(thisitm.SubItems(4).Text) Then
                                            Emailing.EmailP60(EObj, PObj, CDecI(rec(0)), CDecL(rec(1)), EndDate)
                                        End If
                                        thisitm = Nothing
                                    Next
                                End If
                            Else
                                ' The template is reloaded for each row because printed and
                                ' emailed rows can alternate between the normal and full
                                ' templates.
                                For itm As Integer = 0 To lvFiltered.CheckedItems.Count - 1
                                    Dim thisitm As ListViewItem = lvFiltered.CheckedItems.Item(itm)
                                    Dim rec() As String = CStr(lvFiltered.CheckedItems.Item(itm).Tag).Split(",")
                                    If PrintEmployee Or Not RTI.SToB(thisitm.SubItems(4).Text) Then
                                        PObj.LoadTemplate(P60FLT, XOffSet("P60"), YOffSet("P60"))
                                        PrintP60(PObj, CDecI(rec(0)), CDecL(rec(1)), EndDate)
                                    Else
                                        PObj.LoadTemplate(P60FULLEXCL, XOffSet("P60"), YOffSet("P60"))
                                        Emailing.EmailP60(EObj, PObj, CDecI(rec(0)), CDecL(rec(1)), EndDate)
                                    End If
                                    thisitm = Nothing
                                Next
                            End If
                        End If
                        ' The same cleanup also runs in the Catch block, so the email session is
                        ' closed and printer progress is reset after an error too.
                        Emailing.CloseObj(EObj)
                        PObj.ResetProg()
                    End If
                End If
            End If
        Catch ex As Exception
            Emailing.CloseObj(EObj)
            If Not PObj Is Nothing Then PObj.ResetProg()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, ex.Source)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the name passed to SingleDocPrintP60Init, taken from the payroll of the first ticked
    ''' row. It is filled only when the list came from a single payroll; for All payroll listings it
    ''' is empty.
    ''' </summary>
    Private Function PayrollNameForMulti() As String
        Dim result As String = ""
        If Not AllPayrolls AndAlso lvFiltered.CheckedItems.Count > 0 Then
            Dim Rc() As String = CStr(lvFiltered.CheckedItems.Item(0).Tag).Split(",")
            result = My.Application.DataCon.GetPayroll(CDecI(Rc(0)), Nothing).payrollName
        End If
        Return result
    End Function
    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Close()
    End Sub
End Class
