' Lists payments in SortedLV1, filtered by payroll and date range, then exports every listed row
' to a new Excel workbook or a quoted CSV file. LoadData prepares the payroll choice and options.
' ListPaymentsBtn rebuilds the columns through InitCols and refills the list. Both exporters map
' list columns onto the CSVCols headers through the parallel Cols array and advance one shared
' progress bar through SetPB. chkLock stops the checkbox handler from reacting to its own changes,
' and YTDListview records whether YTD was ticked when the list was last filled.
Imports VELROLIXGen.Converters
Imports VELROLIXGen.LiteFunctions
Imports VELROLIXGen.WizardValidation
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices

Public Class ExportPayData
    Public AutoSelectPayrollID As Long
    Public Importer As cPayImport

    Private chkLock As Boolean = False
    Private YTDListview As Boolean = False
    Private YTD As Boolean = False

    ''' <summary>
    ''' A positive aspID preselects that payroll with the single option; zero or less selects id 0
    ''' with the all option.
    ''' </summary>
    Public Sub LoadData(ByVal aspID As Long)
        AutoSelectPayrollID = aspID

        My.Application.DataCon.PopulatePRCB(cboPayrolls, True)
        If aspID > 0 Then

            SetComboOnID(cboPayrolls, aspID)
            optSingle.Checked = True
        Else
            SetComboOnID(cboPayrolls, 0)
            optAll.Checked = True
        End If
        chkAll.Checked = False
        chkYTD.Checked = False
        ' Unticking a box that is already clear raises no event, so the handler is called directly
        ' to apply the read-only date state.
        Call chk_checkedchanged(chkAll, New EventArgs())
        FromDate.Text = FormatD(Now)
    End Sub

    ''' <summary>
    ''' Zero means every payroll; otherwise it is the item data stored against the chosen combo
    ''' entry, or zero when nothing is selected.
    ''' </summary>
    Private ReadOnly Property SelectedPayrollID() As Integer
        Get
            Dim ret As Integer = 0
            If optAll.Checked Then
                ret = 0
            Else
                If cboPayrolls.SelectedIndex >= 0 Then ret = CInt(GetItemData(cboPayrolls, cboPayrolls.SelectedIndex))
            End If
            Return ret
        End Get

    End Property


    Private Sub CloseBTn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' opt 0 (or any value besides 1 and 2) initialises with Maximum o, and 1 replaces a zero count
    ''' so an empty list still gives a valid bar. opt 1 adds o and clamps at Maximum: with Maximum
    ''' 45 and Value 44, a step of 3 gives 45. opt 2 fills the bar.
    ''' </summary>
    Private Sub SetPB(ByVal PB As ProgressBar, ByVal opt As Byte, Optional ByVal o As UInteger = 1)
        If PB Is Nothing Then Exit Sub
        Select Case opt
            Case 1 '' Step only
                Dim step1 As UInteger = o
                If o = 0 Then step1 = 1
                If PB.Value + step1 >= PB.Maximum Then
                    PB.Value = PB.Maximum
                Else
                    PB.Value += step1
                End If
                ' The UI is pumped only when Value lands on a multiple of 20, which keeps the form
                ' responsive without paying for DoEvents on every row.
                If PB.Value Mod 20 = 0 Then
                    My.Application.DoEvents()
                End If

            Case 2 '' Complete
                My.Application.DoEvents()
                PB.Value = PB.Maximum

            Case Else '' Initialise
                My.Application.DoEvents()
                PB.Minimum = 0
                Dim max As UInteger = o
                If o = 0 Then max = 1
                PB.Maximum = max
                PB.Value = 0
        End Select
    End Sub

    ''' <summary>
    ''' Writes the headers in row 1 and list rows from row 2, then leaves Excel visible with the
    ''' workbook unsaved for the user to handle.
    ''' </summary>
    Public Sub _exportToExcel(ByVal lstvw As ListView, Optional ByVal PB As ProgressBar = Nothing, Optional ByVal Show0Wid As Boolean = True)
        Dim xlApp As Excel.Application

        Dim xlWbk As Excel.Workbook
        Dim xlSht As Excel.Worksheet
        Dim strLetter As String = ""
        Dim myRow As Integer
        Dim myCol As Integer
        Dim myx As Integer
        Dim mys As Integer
        xlApp = New Excel.Application

        xlApp.SheetsInNewWorkbook = 1
        xlWbk = xlApp.Workbooks.Add
        xlSht = xlWbk.Worksheets(1)
        xlSht.Activate()
        SetPB(PB, 0, CUInt(lstvw.Items.Count))
        myCol = 1
        For mys = 0 To UBound(CSVCols)
            xlSht.Cells(1, myCol) = CSVCols(mys)
            ' The address of the last header cell, such as "$AL$1" for column 38, splits on "$"
            ' into the column letter, which sets the AutoFit range A to AL.
            strLetter = Split(xlSht.Cells(1, myCol).Address, "$")(1)
            myCol += 1
        Next

        For myRow = 0 To lstvw.Items.Count - 1
            myCol = 1
            For myx = 0 To UBound(Cols)
                ' Cols holds one-based list column numbers in header order: 1 gives index 0, the
                ' item's own text, and 9 gives SubItems(8). CSVCols and Cols both hold 38 entries,
                ' so header i pairs with Cols(i).
                Dim cidx As Object = Cols(myx) - 1
                Dim tmpx As String = ""
                If cidx > 0 Then
                    tmpx = lstvw.Items(myRow).SubItems.Item(cidx).Text
                Else
                    tmpx = lstvw.Items(myRow).Text
                End If
                ' Line breaks inside a value become a lone carriage return so each record stays in
                ' a single cell or line.
                tmpx = Replace(tmpx, vbCrLf, Chr(13))
                xlSht.Cells(myRow + 2, myCol) = tmpx
                myCol += 1
            Next
            SetPB(PB, 1)
        Next
        xlSht.Rows(1).Font.Bold = True
        xlSht.Columns("A:" & strLetter).EntireColumn.AutoFit()
        xlWbk.Activate()
        SetPB(PB, 2)
        xlApp.Visible = True
    End Sub


    ''' <summary>
    ''' The file is overwritten, not appended to. Every field is quoted, and a value such as a"b is
    ''' written as "a""b".
    ''' </summary>
    Public Sub _exportToCSV(ByVal Pth As String, ByVal lstvw As ListView, Optional ByVal PB As ProgressBar = Nothing, Optional ByVal Show0Wid As Boolean = True)
        Dim strOutput As StreamWriter = Nothing
        Try
            Dim myRow As Integer
            Dim myx As Integer
            Dim myEL As Integer
            strOutput = New StreamWriter(Pth, False)
            SetPB(PB, 0, CUInt(lstvw.Items.Count))

            Dim CSVline As String = ""
            For myEL = 0 To UBound(CSVCols)
                If myEL > 0 Then
                    CSVline &= ","

                End If
                CSVline &= """" & CSVCols(myEL) & """"
            Next
            strOutput.WriteLine(CSVline)

            For myRow = 0 To lstvw.Items.Count - 1
                CSVline = ""
                For myx = 0 To UBound(Cols)
                    Dim cidx As Object = Cols(myx) - 1
                    Dim tmpx As String = ""
                    If cidx > 0 Then
                        tmpx = lstvw.Items(myRow).SubItems.Item(cidx).Text
                    Else
                        tmpx = lstvw.Items(myRow).Text
                    End If
                    tmpx = Replace(tmpx, vbCrLf, Chr(13))
                    If myx > 0 Then CSVline &= ","
                    CSVline &= """" & Replace(tmpx, """", """""") & """"

                Next
                strOutput.WriteLine(CSVline)
                SetPB(PB, 1)
            Next
            strOutput.Close()
            SetPB(PB, 2)
        Catch ex As Exception
            ' On any failure the writer is closed, the export stops and the error is shown.
            If strOutput IsNot Nothing Then strOutput.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    Private Sub ExportToExcelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelBtn.Click
        Dim tmpCur As Cursor = Cursor
        Cursor = Cursors.WaitCursor
        ' The bar is sized here as well as inside the exporter, and the cursor is saved so it can
        ' be restored afterwards.
        SetPB(ProgressBar1, 0, CUInt(SortedLV1.Items.Count))
        ProgressBar1.Visible = True

        _exportToExcel(SortedLV1, ProgressBar1, Not YTDListview)
        SetPB(ProgressBar1, 2)
        ProgressBar1.Visible = False
        Cursor = tmpCur
    End Sub

    Private Sub Date_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToDate.KeyPress, FromDate.KeyPress
        WizardValidation.ValidateDate(sender, e)
    End Sub

    ''' <summary>
    ''' Valid dates are rewritten as dd/MM/yyyy. Invalid text is cleared rather than cancelling
    ''' validation, so focus can still leave the box.
    ''' </summary>
    Private Sub Date_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ToDate.Validating, FromDate.Validating
        If sender.Text <> "" Then
            If IsDate(sender.Text) Then
                sender.Text = Format(CDate(sender.Text), "dd/MM/yyyy")
            Else
                sender.Text = ""
            End If
        End If
    End Sub

    Private Sub ListPaymentsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListPaymentsBtn.Click
        ' InitCols runs before YTDListview is updated because it compares the current YTD tick
        ' with the value from the last fill to decide whether to rebuild the columns.
        Call InitCols()
        YTDListview = chkYTD.Checked
        If chkYTD.Checked Then
            ' The list is filled using the all flag, the date texts, which are empty when either
            ' box is ticked, and the payroll id, where 0 means all.
            My.Application.DataCon.PopulatePaymentToExpLv(SortedLV1, chkAll.Checked, FromDate.Text, ToDate.Text, SelectedPayrollID)
        Else
            My.Application.DataCon.PopulatePaymentToExpLv(SortedLV1, chkAll.Checked, FromDate.Text, ToDate.Text, SelectedPayrollID)
        End If
    End Sub

    Private Sub ProgressBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgressBar1.Click

    End Sub


    ''' <summary>
    ''' The date boxes become read-only and are cleared while either box is ticked, and ticking YTD
    ''' disables and clears All.
    ''' </summary>
    Private Sub chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged, chkYTD.CheckedChanged
        If chkLock Then Exit Sub
        chkLock = True
        FromDate.ReadOnly = (chkYTD.Checked Or chkAll.Checked)
        ToDate.ReadOnly = (chkYTD.Checked Or chkAll.Checked)
        chkAll.Enabled = Not chkYTD.Checked
        If chkYTD.Checked Or chkAll.Checked Then
            FromDate.Text = ""
            ToDate.Text = ""
        End If
        If chkYTD.Checked Then
            ' This assignment raises CheckedChanged again, and chkLock makes that nested call
            ' return at once.
            chkAll.Checked = False

        End If
        Call Application.DoEvents()
        chkLock = False
    End Sub


    ''' <summary>
    ''' Columns are cleared and re-added only when forced or when the YTD tick differs from the last
    ''' fill, so an unchanged layout keeps any user resizing.
    ''' </summary>
    Private Sub InitCols(Optional ByVal Forced As Boolean = False)
        If Forced OrElse chkYTD.Checked <> YTDListview Then
            With SortedLV1.Columns
                .Clear()
                .Add("colPR", "PAYE Ref", 100, HorizontalAlignment.Left, "")
                .Add("colEmpName", "Employee Name", 100, HorizontalAlignment.Left, "")
                .Add("colWksNo", "Works No", 100, HorizontalAlignment.Left, "")
                .Add("colPmtDate", "Payment Date", 100, HorizontalAlignment.Left, "")
                .Add("colGross", "Gross For Tax", 100, HorizontalAlignment.Right, "")
                .Add("colTax", "PAYE Tax", 100, HorizontalAlignment.Right, "")
                .Add("colNI", "EME NI Contributions", 100, HorizontalAlignment.Right, "")
                .Add("colNet", "Net Pay", 100, HorizontalAlignment.Right, "")
            End With
        End If
    End Sub

    Private Sub ExportPayData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Forced so the list has its columns before anything has been listed.
        Call InitCols(True)

    End Sub

    ''' <summary>
    ''' Headers in output order; position i is filled from the list column given by Cols(i).
    ''' </summary>
    Private CSVCols() As String = {"PAYE Ref", "External Payment Ref", "External Employee Ref", "Employee Name", "NI Number", "Works Number", "Payment Date", "Basic Pay", "Overtime Pay",
                  "Bonus", "SSP", "SMP", "SAP", "SPP", "ShPP", "Benefits Taxed via Payroll", "Non Taxable Payment", "PAYE Tax", "EME NI Contributions",
                  "EMR NI Contributions", "Student Loan Deductions", "EME Pension Contributions", "EMR Pension Contributions", "Direct Earnings Attachments", "Other Deductions", "Gross for Tax", "Total Gross Pay", "Earnings for NI",
                  "Net Pay", "Gross for Tax YTD", "Total Gross Pay YTD", "PAYE Tax Paid YTD", "EME NI Contributions YTD", "Student Loan Deductions YTD", "EME Pension Contributions YTD",
                  "BACS Random String", "Originator Sort Code", "Recipient Sort Code"}

    Private Cols() As Integer = {1, 9, 10, 2, 11, 3, 4, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 6, 7, 22, 23, 24, 25, 26, 27, 5, 28, 29, 8, 30, 31, 32, 33, 34, 35, 36, 37, 38}

    ''' <summary>
    ''' Nothing is written if the save dialog is cancelled; the cursor and bar are restored after
    ''' the export whether or not it reported an error.
    ''' </summary>
    Private Sub csvBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csvBtn.Click
        If expCSVdlg.ShowDialog() = DialogResult.OK Then
            Dim csvFile As String = expCSVdlg.FileName
            Dim tmpCur As Cursor = Cursor
            Cursor = Cursors.WaitCursor
            SetPB(ProgressBar1, 0, CUInt(SortedLV1.Items.Count))
            ProgressBar1.Visible = True

            _exportToCSV(csvFile, SortedLV1, ProgressBar1, Not YTDListview)
            SetPB(ProgressBar1, 2)
            ProgressBar1.Visible = False
            Cursor = tmpCur
        End If
    End Sub
End Class
