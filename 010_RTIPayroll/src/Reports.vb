' Drives a form where the user picks a report type and a payroll, gives either a date range or a
' tax month, and then prints, makes a PDF of, or exports to Excel one of three payroll reports.
' The load handler fills the printer, report and payroll lists. The report selection decides
' whether the date boxes or the tax-month combo is shown, and that in turn decides which checks
' GenReport_Click applies. GenReport_Click fetches the report object from the application's data
' connection. It passes that object either to a template printer built by InitPrintTemplate with
' settings from getPrintSet, or to one of the Excel export routines. The tax-month combo is
' rebuilt whenever the payroll or the report selection changes.
Imports VELROLIXGen
Imports FensaVio
Imports SolveTo
Imports AlveNia
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class Reports
  ''' <summary>
  ''' Payroll ID to select once the form has loaded. The caller sets it before showing the form, and
  ''' -1, the default, leaves the payroll list unselected.
  ''' </summary>
  Public AutosetPR As Integer = -1
  ''' <summary>
  ''' Source for ListBox1. Each entry is read back as a Lists.ListFld, and its Ref picks the report
  ''' branch in GenReport_Click.
  ''' </summary>
  Dim _RPTLIST As New Lists.Reports 'All the reports that can be generated

  Private Sub Reports_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    _LoadPrinters()
    Lists.InitList(ListBox1, _RPTLIST)
    ' The payroll list must be filled here before AutosetPR is matched against it at the end of
    ' the handler.
    PopLV()
    chkViewPDF.Checked = True
    EnabControls()

    'Autoset the PR if specified
    If AutosetPR > -1 Then
      ' Selects the list entry whose item data matches the given ID, which works only because
      ' PopLV has already filled the list.
      LiteFunctions.SetLstOnID(lstPayroll, AutosetPR)
    End If

  End Sub

  ''' <summary>
  ''' Despite its name, this handler is wired to the include-ceased checkbox, so toggling that box
  ''' rebuilds the payroll list with or without ceased payrolls.
  ''' </summary>
  Private Sub findPName_TextChanged(sender As Object, e As EventArgs) Handles chkIncCeased.CheckedChanged
    '**********************************************************************************
    'Purpose: To call PopLV
    '**********************************************************************************

    PopLV()
  End Sub

  Private Sub Date_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles toDate.KeyPress, fromDate.KeyPress
    '**********************************************************************************
    'Purpose: When creating dates, restrict the characters that can be entered into any date
    'Inputs: As normal
    'Returns: As normal
    '**********************************************************************************
    With eventArgs
      ' The typed character goes through RTI.fNbrD as a character code, and the code it returns
      ' replaces the key. A zero return marks the key handled, so nothing is inserted.
      Dim KeyAscii As Short = Asc(.KeyChar)
      KeyAscii = RTI.fNbrD(KeyAscii)
      .KeyChar = Chr(KeyAscii)
      If KeyAscii = 0 Then
        .Handled = True
      End If
    End With
  End Sub

  Private Sub Date_Validated(sender As Object, e As EventArgs) Handles toDate.Validated, fromDate.Validated
    '**********************************************************************************
    'Purpose: Validate the date entered, formatting it as dd/MM/yyyy or clearing it
    'if it is not a valid date
    'Inputs: Sender - The date field
    '        e - Standard
    'Returns: As normal
    '**********************************************************************************

    If sender.Text <> "" Then
      ' sender is late-bound, so Text is resolved at run time. An empty box is left alone, a
      ' parsable date is rewritten day-first with a four-digit year, and anything else is blanked
      ' so the IsDate checks in GenReport_Click later refuse it with a message.
      If IsDate(sender.Text) Then
        sender.text = Format(CDate(sender.Text), "dd/MM/yyyy")
      Else
        sender.text = ""
      End If
    End If

  End Sub

  Private Sub PopLV()
    '**********************************************************************************
    'Purpose: To populate the list of payrolls, excluding ceased schemes unless requested
    'Inputs: None
    'Returns: A list box of PRs
    '**********************************************************************************
    Dim Exc As Boolean = True
    ' Exc is passed through as the exclude-ceased flag, so ticking the checkbox turns exclusion
    ' off.
    If chkIncCeased.Checked Then
      Exc = False
    End If
    My.Application.DataCon.PopulatePRLst(lstPayroll, "", "", Exc, True)

  End Sub

  Private Sub optPrinter_CheckedChanged(sender As Object, e As EventArgs) Handles optPrinter.CheckedChanged, optPDF.CheckedChanged, optExcel.CheckedChanged
    '**********************************************************************************
    'Purpose: To enable controls based on the printing method
    'Inputs: None
    'Returns: As normal
    '**********************************************************************************
    EnabControls()
  End Sub

  Private Sub EnabControls()
    '**********************************************************************************
    'Purpose: To enable/disable controls based on method
    'Inputs: None
    'Returns: As normal
    '**********************************************************************************

    If optPrinter.Checked Then
      ' The printer combo can be used, and reached by Tab, only when direct printing is chosen,
      ' and getPrintSet reads it only in that case.
      cboPrinter.Enabled = True
      cboPrinter.TabStop = True
    Else
      cboPrinter.Enabled = False
      cboPrinter.TabStop = False
    End If

    If optPDF.Checked Then
      ' The view-PDF box matters only for PDF output, because getPrintSet copies it only when
      ' IsPDF is set.
      chkViewPDF.Enabled = True
    Else
      chkViewPDF.Enabled = False
    End If

  End Sub

  Public Sub _LoadPrinters()
    '******************************************************************
    'Purpose: Loads the current system printers and selects the default
    'Inputs:  None
    'Returns: Printers loaded
    '******************************************************************

    Dim sDefault As String
    ' A new PrinterSettings starts out on the system default printer, so its PrinterName gives the
    ' name to preselect.
    Dim ps As New Printing.PrinterSettings
    sDefault = ps.PrinterName

    cboPrinter.Items.Clear()
    Dim printer As String
    ' Stays -1 if no installed printer matches the default name, and that leaves the combo with no
    ' selection.
    Dim i As Integer = -1
    ' Items.Add returns the new item's index, which is kept only for the default printer. Example:
    ' printers A, B (default) and C give i = 1.
    For Each printer In Printing.PrinterSettings.InstalledPrinters
      If printer = sDefault Then
        'Select the default printer in the combo list
        i = cboPrinter.Items.Add(printer)
      Else
        'Not the default printer add this one too
        cboPrinter.Items.Add(printer)
      End If
    Next
    'Select the item in the combobox corresponding to the default printer.
    cboPrinter.SelectedIndex = i

  End Sub

  Private Sub FindBtn_Click(sender As Object, e As EventArgs) Handles FindBtn.Click
    '**********************************************************************************
    'Purpose: To open the select a payroll form
    'Inputs: None
    'Returns: Selected payroll
    '**********************************************************************************
    Dim SelFrm As New SelectPayroll
    ' The dialog opens with the form's current include-ceased setting and shares the application's
    ' data connection.
    SelFrm.InitForm(chkIncCeased.Checked, My.Application.DataCon)
    SelFrm.ShowDialog()
    If SelFrm.IsOK Then
      ' The dialog may change the include-ceased choice. Copying it back raises the checkbox's
      ' CheckedChanged handler, and PopLV then rebuilds the list before the chosen payroll ID is
      ' looked up in it.
      chkIncCeased.Checked = SelFrm.IncCeased
      PopLV()
      LiteFunctions.SetLstOnID(lstPayroll, SelFrm.prID)
    End If
  End Sub
  Private Sub GenReport_Click(sender As Object, e As EventArgs) Handles GenReport.Click
    '**********************************************************************************
    'Purpose: To generate the report
    'Inputs: None
    'Returns: As normal
    '**********************************************************************************

    Dim FD As DateTime
    ' Set only when every check for the chosen report passes; otherwise nothing is generated.
    Dim ValPassed As Boolean = False

    If ListBox1.SelectedIndex < 0 Then
      MsgBox("Please select a report", MsgBoxStyle.Exclamation, "Invalid Value")
    Else
      If lstPayroll.SelectedIndex < 0 Then
        MsgBox("Please select a payroll", MsgBoxStyle.Exclamation, "Invalid Value")
      Else
        ' The tax-month report needs a selected month and every other report needs from and to
        ' dates, matching the inputs that ListBox1_SelectedIndexChanged shows.
        If CType(ListBox1.SelectedItem, Lists.ListFld).Ref = "EPSCHED" Then
          If cboTaxMonth.SelectedIndex = -1 Then
            MsgBox("Please select a tax month", MsgBoxStyle.Exclamation, "Invalid Value")
          Else
            ValPassed = True
          End If
        Else
          ' If parsing fails, FD keeps its default value, but the IsDate test just below catches
          ' that case before FD is compared.
          DateTime.TryParse(fromDate.Text, FD)
          If Not IsDate(fromDate.Text) Then
            MsgBox("Please enter a valid from date", MsgBoxStyle.Exclamation, "Invalid Value")
          ElseIf FD < #4/6/2017# Then
            ' The date literal in the comparison is read month first, so it is the same day this
            ' message shows day first. Earlier from dates are refused.
            MsgBox("Please enter a valid from date that is on or after 06/04/2017", MsgBoxStyle.Exclamation, "Invalid Value")
          ElseIf Not IsDate(toDate.Text) Then
            MsgBox("Please enter a valid to date", MsgBoxStyle.Exclamation, "Invalid Value")
          Else
            ValPassed = True
          End If
        End If
      End If
    End If

    If ValPassed Then

      Cursor = Cursors.WaitCursor
      ' The payroll ID comes from the selected list entry's item data and is used by every report
      ' branch.
      Dim PayID As Long = Support.GetItemData(lstPayroll, lstPayroll.SelectedIndex)
      ' Only these three Ref values produce output. Any other report selection passes validation
      ' but generates nothing.
      Select Case CType(ListBox1.SelectedItem, Lists.ListFld).Ref
        Case "TXNISUM"
          ' The from and to texts are passed as entered, after Date_Validated has normalised them.
          ' A Nothing result skips output without a message.
          Dim Rpt As SolveTo.PaytSumRpt = My.Application.DataCon.PaymentSummaryReport(PayID, fromDate.Text, toDate.Text)
          If Rpt IsNot Nothing Then
            ' Excel export bypasses the template printer and print settings. The PDF and printer
            ' choices both go through PrintSet.
            If optExcel.Checked Then
              exportToExcelTandNI(Rpt)
            Else
              Dim tpr As FensaVio.TemplatePrinter = InitPrintTemplate("RPTTXNI")
              Dim PrintSet As cPrintSettings = getPrintSet()
              tpr.PrintTxAndNISum(PrintSet, Rpt)
            End If
          End If

        Case "PENCSUM"
          Dim Rpt As SolveTo.NestSumRpt = My.Application.DataCon.NESTSummaryReport(PayID, fromDate.Text, toDate.Text)
          If Rpt IsNot Nothing Then
            If optExcel.Checked Then
              exportToExcelNest(Rpt)
            Else
              Dim tpr As FensaVio.TemplatePrinter = InitPrintTemplate("RPTNEST")
              Dim PrintSet As cPrintSettings = getPrintSet()
              tpr.PrintNESTSum(PrintSet, Rpt)
            End If
          End If

        Case "EPSCHED"
          Dim LI As Lists.ListFld = CType(cboTaxMonth.SelectedItem, Lists.ListFld)
          If LI IsNot Nothing Then
            ' Ref holds the month start as a string and is converted implicitly to Date. The month
            ' ends the day before the same day next month, so a start on day 10 gives an end on
            ' day 9 of the following month.
            Dim TMStart As Date = LI.Ref
            Dim TMEnd As Date = TMStart.AddMonths(1).AddDays(-1)
            ' The list item's ID is passed on as the tax month number.
            Dim TMNo As Integer = LI.ID
            ' The tax-year start is derived from the month start and formatted once, because both
            ' the recalculation and the report call take it as a string.
            Dim TYStartStr As String = SolveTo.GlobalProcs.FormatXD(SolveTo.GlobalProcs.GetTaxYrStartDate(TMStart))
            'Now recalc for the tax year
            P32Calc.Recalc(PayID, TYStartStr)
            ' The recalculation for the whole tax year runs just before this fetch, so the
            ' schedule is read after it has finished.
            Dim Rpt As EmpPaytSchedRpt = My.Application.DataCon.EmpPaymentSchedReport(PayID, SolveTo.GlobalProcs.FormatXD(TMStart), SolveTo.GlobalProcs.FormatXD(TMEnd), TYStartStr, TMNo)
            If optExcel.Checked Then
              exportToExcelEPS(Rpt)
            Else
              Dim tpr As FensaVio.TemplatePrinter = InitPrintTemplate("EPSCHED")
              Dim PrintSet As cPrintSettings = getPrintSet()
              tpr.PrintEPSched(PrintSet, Rpt)
            End If
          End If

      End Select

      ' Restored on the same path that set the wait cursor, once generation has run.
      Cursor = Cursors.Default
    End If
  End Sub

  Private Function InitPrintTemplate(Typ As String) As TemplatePrinter
    '****************************
    'Purpose: To create a template printer and load the given template
    '****************************
    Dim tpr As New FensaVio.TemplatePrinter
    ' The template is loaded from the application data folder, so this path must be set before
    ' LoadTemplate.
    tpr.AppDataPathString = Properties.AppDataPath
    tpr.LoadTemplate(Typ, 0D, 0D)
    Return tpr
  End Function

  Private Function getPrintSet() As cPrintSettings
    '****************************
    'Purpose: To build the print settings from the output options
    '****************************
    Dim PrintSet As New cPrintSettings
    PrintSet.IsPDF = optPDF.Checked
    ' Every report is output as a single document.
    PrintSet.SingleDoc = True
    If PrintSet.IsPDF Then
      PrintSet.VieWPDF = chkViewPDF.Checked
    Else
      ' Read only when not producing a PDF. The combo's selected object is converted to the
      ' printer name string.
      PrintSet.PrinterName = cboPrinter.SelectedItem
    End If
    Return PrintSet
  End Function

  ''' <summary>
  ''' Builds a new one-sheet workbook with a title merged across row 1 and headers on row 3. Each
  ''' section's employee rows follow, then a bordered totals row and a blank row, and a grand-totals
  ''' row comes last. Example: two sections of 2 and 1 rows fill rows 4-5, totals on 6, row 8,
  ''' totals on 9, and grand totals on 11.
  ''' </summary>
  Public Sub exportToExcelTandNI(Rpt As PaytSumRpt)
    ' Held as Object, so SheetsInNewWorkbook and Visible are late-bound calls on the Excel
    ' application.
    Dim app As Object
    app = New Microsoft.Office.Interop.Excel.Application
    ' Set before Workbooks.Add so the new workbook has just one sheet, which is then fetched as
    ' Worksheets(1).
    app.SheetsInNewWorkbook = 1
    Dim Bk As Microsoft.Office.Interop.Excel.Workbook = app.Workbooks.Add
    Dim Sht As Microsoft.Office.Interop.Excel.Worksheet = Bk.Worksheets(1)
    Dim RIdx As Integer
    Dim Bdr As Microsoft.Office.Interop.Excel.Border

    Sht.Activate()

    Sht.Range("A1:L1").MergeCells = True
    Sht.Cells(1, 1) = "Pay and Tax Summary for the period " & Rpt.FromDate_ddMMyyyy & " to " & Rpt.ToDate_ddMMyyyy
    Sht.Columns("B:L").HorizontalAlignment = -4108
    ' Columns C to L hold the amounts, so only they get the two-decimal, thousands-separated
    ' format.
    Sht.Columns("C:L").NumberFormat = "#,##0.00"

    'Put in the column headers
    Sht.Cells(3, 1) = "Employee"
    Sht.Cells(3, 2) = "Pay Date"
    Sht.Cells(3, 3) = "Gross"
    Sht.Cells(3, 4) = "Tax"
    Sht.Cells(3, 5) = "NI"
    Sht.Cells(3, 6) = "Emp NI"
    Sht.Cells(3, 7) = "Total NI"
    Sht.Cells(3, 8) = "Pension"
    Sht.Cells(3, 9) = "Emp Pen"
    Sht.Cells(3, 10) = "Total Pen"
    Sht.Cells(3, 11) = "Student Ln"
    Sht.Cells(3, 12) = "Total to HMRC"

    RIdx = 4
    ' Sections come out in the order the Sects collection yields its keys. Each section's payment
    ' date is repeated on every one of its rows.
    For Each SKey As String In Rpt.Sects.Keys
      Dim Sect As PaytSumRpt.Sect = Rpt.Sects.Item(SKey)

      For Each Rw As PaytSumRpt.Row In Sect.Rows
        Sht.Cells(RIdx, 1) = Rw.Employee
        Sht.Cells(RIdx, 2) = Sect.PmtDate
        Sht.Cells(RIdx, 3) = Format(Rw.Gross, "#,##0.00")
        Sht.Cells(RIdx, 4) = Format(Rw.Tax, "#,##0.00")
        Sht.Cells(RIdx, 5) = Format(Rw.NI, "#,##0.00")
        Sht.Cells(RIdx, 6) = Format(Rw.EmpNI, "#,##0.00")
        Sht.Cells(RIdx, 7) = Format(Rw.TotalNI, "#,##0.00")
        Sht.Cells(RIdx, 8) = Format(Rw.Pension, "#,##0.00")
        Sht.Cells(RIdx, 9) = Format(Rw.EmpPen, "#,##0.00")
        Sht.Cells(RIdx, 10) = Format(Rw.TotalPen, "#,##0.00")
        Sht.Cells(RIdx, 11) = Format(Rw.StudentLn, "#,##0.00")
        Sht.Cells(RIdx, 12) = Format(Rw.TaxAndNI, "#,##0.00")
        RIdx += 1
      Next

      ' The border goes on the row about to hold the section totals, drawing a line above them
      ' across the amount columns only.
      Bdr = Sht.Range("C" & RIdx & ":L" & RIdx).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
      Bdr.LineStyle = 1
      Bdr.Weight = 2

      Sht.Cells(RIdx, 1) = "Totals"
      Sht.Cells(RIdx, 2) = ""
      Sht.Cells(RIdx, 3) = Format(Sect.Gross, "#,##0.00")
      Sht.Cells(RIdx, 4) = Format(Sect.Tax, "#,##0.00")
      Sht.Cells(RIdx, 5) = Format(Sect.NI, "#,##0.00")
      Sht.Cells(RIdx, 6) = Format(Sect.EmpNI, "#,##0.00")
      Sht.Cells(RIdx, 7) = Format(Sect.TotalNI, "#,##0.00")
      Sht.Cells(RIdx, 8) = Format(Sect.Pension, "#,##0.00")
      Sht.Cells(RIdx, 9) = Format(Sect.EmpPen, "#,##0.00")
      Sht.Cells(RIdx, 10) = Format(Sect.TotalPen, "#,##0.00")
      Sht.Cells(RIdx, 11) = Format(Sect.StudentLn, "#,##0.00")
      Sht.Cells(RIdx, 12) = Format(Sect.TaxAndNI, "#,##0.00")
      ' Skips one empty row between a section's totals and the next section.
      RIdx += 2
    Next

    'Grand total
    Sht.Cells(RIdx, 1) = "Grand Totals"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.Gross, "#,##0.00")
    Sht.Cells(RIdx, 4) = Format(Rpt.Tax, "#,##0.00")
    Sht.Cells(RIdx, 5) = Format(Rpt.NI, "#,##0.00")
    Sht.Cells(RIdx, 6) = Format(Rpt.EmpNI, "#,##0.00")
    Sht.Cells(RIdx, 7) = Format(Rpt.TotalNI, "#,##0.00")
    Sht.Cells(RIdx, 8) = Format(Rpt.Pension, "#,##0.00")
    Sht.Cells(RIdx, 9) = Format(Rpt.EmpPen, "#,##0.00")
    Sht.Cells(RIdx, 10) = Format(Rpt.TotalPen, "#,##0.00")
    Sht.Cells(RIdx, 11) = Format(Rpt.StudentLn, "#,##0.00")
    Sht.Cells(RIdx, 12) = Format(Rpt.TaxAndNI, "#,##0.00")

    'Autofit the columns
    Sht.Columns("A:L").EntireColumn.AutoFit
    
    'Now make the new workbook the active workbook
    Bk.Activate
    ' Made visible only after everything is written. The Excel instance is left running for the
    ' user to save or close.
    app.Visible = True
    
  End Sub

  ''' <summary>
  ''' Same layout and row stepping as exportToExcelTandNI, but with six columns for pension earnings
  ''' and contributions.
  ''' </summary>
  Public Sub exportToExcelNest(Rpt As NestSumRpt)
    Dim app As Object
    app = New Microsoft.Office.Interop.Excel.Application
    app.SheetsInNewWorkbook = 1
    Dim Bk As Microsoft.Office.Interop.Excel.Workbook = app.Workbooks.Add
    Dim Sht As Microsoft.Office.Interop.Excel.Worksheet = Bk.Worksheets(1)
    Dim RIdx As Integer
    Dim Bdr As Microsoft.Office.Interop.Excel.Border

    Sht.Activate()

    Sht.Range("A1:F1").MergeCells = True
    Sht.Cells(1, 1) = "Pension contribution summary for the period " & Rpt.FromDate_ddMMyyyy & " to " & Rpt.ToDate_ddMMyyyy
    Sht.Columns("B:F").HorizontalAlignment = -4108
    Sht.Columns("C:F").NumberFormat = "#,##0.00"

    'Put in the column headers
    Sht.Cells(3, 1) = "Employee"
    Sht.Cells(3, 2) = "Pay Date"
    Sht.Cells(3, 3) = "Pensionable Earnings"
    Sht.Cells(3, 4) = "Employee Contribution"
    Sht.Cells(3, 5) = "Employer Contribution"
    Sht.Cells(3, 6) = "Total Contribution"

    RIdx = 4
    For Each SKey As String In Rpt.Sects.Keys
      Dim Sect As NestSumRpt.Sect = Rpt.Sects.Item(SKey)

      For Each Rw As NestSumRpt.Row In Sect.Rows
        Sht.Cells(RIdx, 1) = Rw.Employee
        Sht.Cells(RIdx, 2) = Sect.PmtDate
        Sht.Cells(RIdx, 3) = Format(Rw.PenEarn, "#,##0.00")
        Sht.Cells(RIdx, 4) = Format(Rw.EmployeeCont, "#,##0.00")
        Sht.Cells(RIdx, 5) = Format(Rw.EmployerCont, "#,##0.00")
        Sht.Cells(RIdx, 6) = Format(Rw.TotalCont, "#,##0.00")
        RIdx += 1
      Next

      Bdr = Sht.Range("C" & RIdx & ":F" & RIdx).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
      Bdr.LineStyle = 1
      Bdr.Weight = 2

      Sht.Cells(RIdx, 1) = "Totals"
      Sht.Cells(RIdx, 2) = ""
      Sht.Cells(RIdx, 3) = Format(Sect.PenEarn, "#,##0.00")
      Sht.Cells(RIdx, 4) = Format(Sect.EmployeeCont, "#,##0.00")
      Sht.Cells(RIdx, 5) = Format(Sect.EmployerCont, "#,##0.00")
      Sht.Cells(RIdx, 6) = Format(Sect.TotalCont, "#,##0.00")
      RIdx += 2
    Next

    'Grand total
    Sht.Cells(RIdx, 1) = "Grand Totals"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.PenEarn, "#,##0.00")
    Sht.Cells(RIdx, 4) = Format(Rpt.EmployeeCont, "#,##0.00")
    Sht.Cells(RIdx, 5) = Format(Rpt.EmployerCont, "#,##0.00")
    Sht.Cells(RIdx, 6) = Format(Rpt.TotalCont, "#,##0.00")

    'Autofit the columns
    Sht.Columns("A:F").EntireColumn.AutoFit
    
    'Now make the new workbook the active workbook
    Bk.Activate
    app.Visible = True
  End Sub

  
  ''' <summary>
  ''' Unlike the other exports, the schedule has no per-section totals. All employee rows run on
  ''' from row 7, then one grand-total row, then blocks for the pension provider payment, the HMRC
  ''' lines, the deductions and the net amount due, spaced by fixed row steps.
  ''' </summary>
  Public Sub exportToExcelEPS(Rpt As EmpPaytSchedRpt)
    Dim app As Object
    app = New Microsoft.Office.Interop.Excel.Application
    app.SheetsInNewWorkbook = 1
    Dim Bk As Microsoft.Office.Interop.Excel.Workbook = app.Workbooks.Add
    Dim Sht As Microsoft.Office.Interop.Excel.Worksheet = Bk.Worksheets(1)
    Dim RIdx As Integer
    Dim Bdr As Microsoft.Office.Interop.Excel.Border

    Sht.Activate()

    Sht.Range("A1:H1").MergeCells = True
    Sht.Range("A2:H2").MergeCells = True
    Sht.Cells(1, 1) = "Employer Payment Schedule for the period " & Rpt.FromDate_ddMMyyyy & " to " & Rpt.ToDate_ddMMyyyy
    Sht.Cells(1, 1).Font.Bold = True
    Sht.Cells(2, 1) = "Date report run: " & Format(Now, "dd/MM/yyyy HH:mm")
    Sht.Cells(2, 1).Font.Bold = True
    Sht.Cells(4, 1) = "Payment to Employees"
    Sht.Cells(4, 1).Font.Bold = True
    Sht.Columns("b:b").HorizontalAlignment = -4108
    Sht.Columns("c:I").HorizontalAlignment = -4152
    Sht.Columns("C:I").NumberFormat = "#,##0.00"
    Sht.Range("B6:I6").HorizontalAlignment = -4108

    'Put in the column headers
    Sht.Cells(6, 1) = "Employee"
    Sht.Cells(6, 2) = "Pay Date"
    Sht.Cells(6, 3) = "Net Pay Amount"
    ' Column D is left blank as a spacer, which is why the total borders below skip it.
    Sht.Cells(6, 4) = ""
    Sht.Cells(6, 5) = "PAYE Tax"
    Sht.Cells(6, 6) = "EME NI"
    Sht.Cells(6, 7) = "EMR NI"
    Sht.Cells(6, 8) = "EME Pen"
    Sht.Cells(6, 9) = "EMR Pen"
    Sht.Cells(6, 10) = "Student Ln"

    ' Example: three employee rows fill rows 7-9 and the totals go on row 10. The first full-row
    ' border falls on 13 and the pension provider line on 15. The HMRC heading goes on 21 with its
    ' lines on 23-27, the deduction lines on 31-32 and the net payment due on 34.
    RIdx = 7
    For Each SKey As String In Rpt.Sects.Keys
      Dim Sect As EmpPaytSchedRpt.Sect = Rpt.Sects.Item(SKey)

      For Each Rw As EmpPaytSchedRpt.Row In Sect.Rows
        Sht.Cells(RIdx, 1) = Rw.Employee
        Sht.Cells(RIdx, 2) = Sect.PmtDate
        Sht.Cells(RIdx, 3) = Format(Rw.NetAmt, "#,##0.00")
        Sht.Cells(RIdx, 4) = ""
        Sht.Cells(RIdx, 5) = Format(Rw.Tax, "#,##0.00")
        Sht.Cells(RIdx, 6) = Format(Rw.NIEme, "#,##0.00")
        Sht.Cells(RIdx, 7) = Format(Rw.NIEmr, "#,##0.00")
        Sht.Cells(RIdx, 8) = Format(Rw.PensionEme, "#,##0.00")
        Sht.Cells(RIdx, 9) = Format(Rw.PensionEmr, "#,##0.00")
        Sht.Cells(RIdx, 10) = Format(Rw.StudentLn, "#,##0.00")
        RIdx += 1
      Next
    Next

    ' Two borders over the totals row, one on column C and one from E to J, leave the spacer
    ' column unlined.
    Bdr = Sht.Range("C" & RIdx & ":C" & RIdx).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
    Bdr.LineStyle = 1
    Bdr.Weight = 2
    Bdr = Sht.Range("e" & RIdx & ":j" & RIdx).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
    Bdr.LineStyle = 1
    Bdr.Weight = 2

    'Grand total
    Sht.Cells(RIdx, 1) = "Totals"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.GTNet, "#,##0.00")
    Sht.Cells(RIdx, 4) = ""
    Sht.Cells(RIdx, 5) = Format(Rpt.GTTax, "#,##0.00")
    Sht.Cells(RIdx, 6) = Format(Rpt.GTNIEme, "#,##0.00")
    Sht.Cells(RIdx, 7) = Format(Rpt.GTNIEmr, "#,##0.00")
    Sht.Cells(RIdx, 8) = Format(Rpt.GTPensionEme, "#,##0.00")
    Sht.Cells(RIdx, 9) = Format(Rpt.GTPensionEmr, "#,##0.00")
    Sht.Cells(RIdx, 10) = Format(Rpt.GTStudentLn, "#,##0.00")
    RIdx += 3

    ' A range given as a pair of row numbers spans the whole worksheet row, giving a full-width
    ' separator line.
    Bdr = Sht.Range(RIdx & ":" & RIdx).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
    Bdr.LineStyle = 1
    Bdr.Weight = 2
    RIdx += 2
    Sht.Cells(RIdx, 1) = "Payment to Pension Provider"
    Sht.Cells(RIdx, 1).Font.Bold = True
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.PenProv, "#,##0.00")
    Sht.Cells(RIdx, 3).Font.Bold = True
    RIdx += 4

    Bdr = Sht.Range(RIdx & ":" & RIdx).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
    Bdr.LineStyle = 1
    Bdr.Weight = 2
    RIdx += 2
    Sht.Cells(RIdx, 1) = "Payment to HMRC"
    Sht.Cells(RIdx, 1).Font.Bold = True
    RIdx += 2
    ' Each HMRC line sets its label cell's alignment before writing the label, and puts its amount
    ' in column C.
    Sht.Cells(RIdx, 1).HorizontalAlignment = -4152
    Sht.Cells(RIdx, 1) = "PAYE tax"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.Tax, "#,##0.00")
    RIdx += 1
    Sht.Cells(RIdx, 1).HorizontalAlignment = -4152
    Sht.Cells(RIdx, 1) = "National Insurance Contributions"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.NI, "#,##0.00")
    RIdx += 1
    Sht.Cells(RIdx, 1).HorizontalAlignment = -4152
    Sht.Cells(RIdx, 1) = "Student Loan Deductions"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.StudentLn, "#,##0.00")
    RIdx += 1
    Sht.Cells(RIdx, 1).HorizontalAlignment = -4152
    Sht.Cells(RIdx, 1) = "Apprenticeship Levy Due"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.AppLevy, "#,##0.00")
    RIdx += 1
    Sht.Cells(RIdx, 1).HorizontalAlignment = -4152
    Sht.Cells(RIdx, 1) = "Net CIS Deductions"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.NetCIS, "#,##0.00")
    RIdx += 2
    Sht.Cells(RIdx, 1) = "Deductions"
    Sht.Cells(RIdx, 1).Font.Bold = True
    RIdx += 2
    Sht.Cells(RIdx, 1).HorizontalAlignment = -4152
    Sht.Cells(RIdx, 1) = "Statutory Payments Recovered"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.StatPaytRec, "#,##0.00")
    RIdx += 1
    Sht.Cells(RIdx, 1).HorizontalAlignment = -4152
    Sht.Cells(RIdx, 1) = "Less Employment Allowance"
    Sht.Cells(RIdx, 2) = ""
    Sht.Cells(RIdx, 3) = Format(Rpt.EmpAll, "#,##0.00")
    RIdx += 2
    ' Rpt.AmtDue is written as supplied; none of the lines above are summed here.
    Sht.Cells(RIdx, 1) = "Net Payment Due to HMRC"
    Sht.Cells(RIdx, 1).Font.Bold = True
    Sht.Cells(RIdx, 3) = Format(Rpt.AmtDue, "#,##0.00")
    Sht.Cells(RIdx, 3).Font.Bold = True
    RIdx += 4
    Bdr = Sht.Range(RIdx & ":" & RIdx).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
    Bdr.LineStyle = 1
    Bdr.Weight = 2

    'Autofit the columns
    Sht.Columns("A:I").EntireColumn.AutoFit

    'Now make the new workbook the active workbook
    Bk.Activate
    app.Visible = True
  End Sub

  Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
    Dim LI As Lists.ListFld = CType(ListBox1.SelectedItem, Lists.ListFld)
    ' The tax-month report swaps the date boxes for the tax-month combo and reloads its months,
    ' while every other report shows the date boxes. LI is Nothing when the selection is cleared.
    If LI IsNot Nothing AndAlso LI.Ref = "EPSCHED" Then
      lblFD.Visible = False
      fromDate.Visible = False
      lblTD.Visible = False
      toDate.Visible = False
      lblTM.Visible = True
      cboTaxMonth.Visible = True
      LoadTaxMonths()
    Else
      lblFD.Visible = True
      fromDate.Visible = True
      lblTD.Visible = True
      toDate.Visible = True
      lblTM.Visible = False
      cboTaxMonth.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Builds twelve consecutive monthly periods from a tax-year start and selects the last one whose
  ''' end has passed.
  ''' </summary>
  Public Sub LoadTaxMonths()
    '****************************
    'Purpose: To load the tax months of the payroll's current tax year and select the latest completed one
    '****************************
    cboTaxMonth.Items.Clear()
    Dim TD As String = ""
    ' With no payroll selected, or an empty tax-year end, the months are based on today's tax year
    ' instead.
    If lstPayroll.SelectedIndex > -1 Then
      Dim PayID As Long = Support.GetItemData(lstPayroll, lstPayroll.SelectedIndex)
      TD = My.Application.DataCon.GetPayroll(PayID, Nothing).CurrTaxYrEndDate
    End If
    Dim TStart As Date
    Dim TD2 As Date

    Dim TToday As Date = Now
    TStart = TalviVio.GeneralCalcs.GetTaxYrStartDate(TToday.Date)
    If TD <> "" Then
      TStart = TalviVio.GeneralCalcs.GetTaxYrStartDate(TD)
    End If

    Dim CurMth As Long
    Dim MthDgt As Long = 0
    ' Each pass covers one month, running from TStart to the day before the same day a month
    ' later, and then TStart moves on a month.
    For MthDgt = 1 To 12

      TD2 = TStart.AddMonths(1)
      Dim TE = TD2.AddDays(-1)

      ' CurMth ends as the zero-based index of the last month that ended before today. Example: if
      ' only months 1 to 3 have ended, the pass for month 3 sets CurMth to 2 and the third item is
      ' selected. If none has ended, CurMth stays 0 and the first month is selected.
      If TE < Now.Date Then
        CurMth = MthDgt - 1
      End If

      ' The display text shows the period's start and end. The formatted start, the formatted end
      ' and the month number are also stored in the item, for GenReport_Click to read back.
      Dim li As New Lists.ListFld(Converters.FormatD(TStart) & "-" & Converters.FormatD(TE), SolveTo.GlobalProcs.FormatXD(TStart), SolveTo.GlobalProcs.FormatXD(TE), MthDgt)

      TStart = TStart.AddMonths(1)

      'Add it to the combo
      cboTaxMonth.Items.Add(li)

    Next

    cboTaxMonth.SelectedIndex = CurMth

  End Sub

  Private Sub lstPayroll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPayroll.SelectedIndexChanged
    ' Every payroll change rebuilds the months, even while the combo is hidden, because the tax
    ' year is taken from the selected payroll.
    LoadTaxMonths()
  End Sub

End Class
