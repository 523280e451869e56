' Lets the user review the rows held by a payment importer, choose a target payroll and pass the
' rows to the payroll run wizard. LoadData must be called first: it stores the importer and uses
' UsePAYERefFromSS to pick one of two modes, either a list of payrolls grouped from the importer
' rows or a combo of payrolls from the data connection. Selecting a payroll in either control
' calls PopulateListView, which fills SortedLV1 with that payroll's rows. In combo mode it also
' looks up each row's employee and writes MatchToID back into the importer rows. ProcBtn hands the
' selected payroll and the rows to cRunPayroll and copies its IsOK result before closing.
Imports System
Imports System.Collections.Generic
Imports SolveTo
Imports TalviVio
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class ImportPayData
    Public AutoSelectPayrollID As Long
    Public Importer As cPayImport
    ''' <summary>
    ''' Set only from the wizard's result in ProcBtn_Click, so it keeps its default False when the
    ''' form is closed with Cancel.
    ''' </summary>
    Public IsOK As Boolean
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Holds a works number and an NI number so that FindWN and FindNI can be used as predicates,
    ''' comparing an Employee's PayId or NINO with the stored value.
    ''' </summary>
    Private Class Finder
        Public WN As String
        Public NI As String
        Public Sub New(ByVal fWN As String, ByVal fNI As String)
            WN = fWN
            NI = fNI
        End Sub
        Public Function FindWN(ByVal R As Employee) As Boolean
            Return R.PayId = WN
        End Function
        Public Function FindNI(ByVal R As Employee) As Boolean
            Return R.NINO = NI
        End Function
    End Class
    ''' <summary>
    ''' Per-payroll tally built by populatePayrollList, with one entry for each distinct PRID found
    ''' among the importer rows.
    ''' </summary>
    Private Structure PayrollDetails
        Public prID As Long
        Public payeRef As String
        Public payrollName As String
        Public NoRecs As Long
        Public NoRecsToBeUpdated As Long
        Public NoRecsToBeInserted As Long
        Public Msg As String
    End Structure

    ''' <summary>
    ''' Returns 0 when nothing is selected. In list mode a value is read only when exactly one item
    ''' is selected, taken from the Tag set in populatePayrollList. In combo mode it comes from the
    ''' combo's item data.
    ''' </summary>
    Private ReadOnly Property SelectedPayrollID() As Long
        Get
            Dim res As Long = 0
            If UsePAYERefFromSS Then
                If lvPayrolls.SelectedItems.Count = 1 Then res = CDecL(CStr(lvPayrolls.SelectedItems(0).Tag))
            Else
                If cboPayrolls.SelectedIndex >= 0 Then res = GetItemData(cboPayrolls, cboPayrolls.SelectedIndex)
            End If
            Return res
        End Get
    End Property

    Private Sub ImportEmpData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "   Import Payments"
    End Sub

    ''' <summary>
    ''' Shows the control for the chosen mode and resizes SortedLV1 to fill the space left by the
    ''' hidden control.
    ''' </summary>
    Public Sub LoadData(ByVal ASP As Long, ByVal Imp As cPayImport)
        AutoSelectPayrollID = ASP
        Importer = Imp
        If UsePAYERefFromSS Then
            lvPayrolls.Visible = True
            cboPayrolls.Visible = False
            Label1.Visible = False
            SortedLV1.Top = 129
            SortedLV1.Height = 316
            populatePayrollList()
        Else
            lvPayrolls.Visible = False
            cboPayrolls.Visible = True
            Label1.Visible = True
            SortedLV1.Top = 33
            SortedLV1.Height = 412
            My.Application.DataCon.PopulatePRCB(cboPayrolls, True)
            If ASP >= 0 Then SetComboOnID(cboPayrolls, ASP)
            ' If no payroll is selected, the rows are still listed, each with an empty status
            ' column.
            If SelectedPayrollID <= 0 Then PopulateListView()
        End If
    End Sub

    Private Sub cboPayrolls_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPayrolls.SelectedIndexChanged
        PopulateListView()
    End Sub

    Private Sub populatePayrollList()
        lvPayrolls.Items.Clear()
        Dim PRA() As PayrollDetails = Nothing
        Dim PRNoRecs As Integer = 0
        Dim Dict As New Dictionary(Of String, Integer)
        Dim ind As Integer
        If UsePAYERefFromSS Then
            ' Each distinct PRID gets one PRA slot, and Dict maps it to that slot. For example,
            ' rows with PRIDs 5, 7, 5 give two entries, and payroll 5 ends with NoRecs = 2.
            For i As Integer = 0 To Importer.RC - 1
                With Importer.Rows(i)
                    ind = PRNoRecs

                    Dim _PRID As Long = CDecL(.PRID)
                    Dim key As String = "K" & _PRID
                    If Dict.ContainsKey(key) Then
                        ind = Dict(key)
                    Else
                        ' Grows the array by one slot for each new payroll; Dict stores the slot
                        ' index so later rows reuse it.
                        ReDim Preserve PRA(PRNoRecs)
                        ind = PRNoRecs
                        Dict.Add(key, ind)

                        Dim R As Payroll = My.Application.DataCon.GetPayroll(_PRID, Nothing)
                        Dim offNo As String = R.HMRCOfficeNo
                        Dim offRef As String = R.HMRCOfficeRef

                        ' Joins the HMRC office number and reference, adding the slash only when
                        ' both are non-empty, so "123" and "AB456" give "123/AB456".
                        If offNo <> "" And offRef <> "" Then offNo &= "/"
                        offNo &= offRef

                        PRA(ind).prID = _PRID
                        PRA(ind).payeRef = offNo
                        PRA(ind).payrollName = R.payrollName
                        PRNoRecs = PRNoRecs + 1
                    End If
                End With
                PRA(ind).NoRecs += 1

                ' Only rows with EmpID > 0 go into the insert or update counts: an empty MatchToID
                ' counts as an update and a non-empty one as an insert. Every row adds to NoRecs.
                If CDecL(Importer.Rows(i).EmpID) > 0 Then
                    If Importer.Rows(i).MatchToID = "" Then
                        PRA(ind).NoRecsToBeUpdated += 1
                    Else
                        PRA(ind).NoRecsToBeInserted += 1
                    End If
                End If
            Next

            Dim prlv As New List(Of ListViewItem)
            For j As Integer = 0 To PRNoRecs - 1
                Dim i As ListViewItem = New ListViewItem
                i.Name = CStr(PRA(j).prID)
                ' SelectedPayrollID reads this Tag back when the item is selected.
                i.Tag = PRA(j).prID
                i.Text = PRA(j).payeRef
                i.SubItems.Add(PRA(j).payrollName)
                i.SubItems.Add(CStr(PRA(j).NoRecs))
                i.SubItems.Add(CStr(PRA(j).NoRecsToBeInserted))
                i.SubItems.Add(CStr(PRA(j).NoRecsToBeUpdated))

                lvPayrolls.Items.Add(i)
            Next

        End If
    End Sub

    Private Sub PopulateListView()
        SortedLV1.Items.Clear()
        ' The payroll ID is narrowed to Integer here, and rows are compared with CDecI(.PRID)
        ' below.
        Dim PrID As Integer = SelectedPayrollID
        Dim EmpNotFoundField As String = "Pensioner not found"
        Dim LItms As List(Of ListViewItem) = New List(Of ListViewItem)
        If UsePAYERefFromSS Then
            If PrID > 0 Then
                For i As Integer = 0 To Importer.RC - 1
                    With Importer.Rows(i)
                        If PrID = CDecI(.PRID) Then
                            Dim li As ListViewItem = New ListViewItem
                            ' The Tag keeps the row's index into Importer.Rows.
                            li.Tag = i
                            li.Text = .Name
                            li.SubItems.Add(.NINO)
                            li.SubItems.Add(.WorksNo)
                            li.SubItems.Add(.Msg).Tag = ""
                            LItms.Add(li)
                        End If
                    End With
                Next
            End If
        Else
            Dim Conx As AlveNia.DataConnection.ConnectionObj = My.Application.DataCon.Opencon
            For i As Integer = 0 To Importer.RC - 1
                ' Clears any match left over from a previously selected payroll before the new
                ' lookup.
                Importer.Rows(i).MatchToID = ""
                Dim Li As New ListViewItem
                With Importer.Rows(i)
                    Li.Tag = i
                    Li.Text = .Name
                    Li.SubItems.Add(.NINO)
                    Li.SubItems.Add(.WorksNo)
                    Dim EmpID As Long = 0
                    If PrID > 0 Then
                        ' Looks up the employee by external reference, works number and NINO on
                        ' one connection, which is shared by every row and closed after the loop.
                        EmpID = My.Application.DataCon.GetEmployeeID(PrID, .ExternalEmployeeRef, .WorksNo, .NINO, Conx)
                        If EmpID > 0 Then
                            ' An employee who already has non-submitted, non-ref payments is shown
                            ' as such, and their MatchToID stays empty.
                            If My.Application.DataCon.HasNonSubmittedNonRefPayments(PrID, CInt(EmpID)) Then
                                Li.SubItems.Add("Payment Already Exists").Tag = ""
                            Else
                                Li.SubItems.Add("Match was found").Tag = ""
                                Importer.Rows(i).MatchToID = CStr(EmpID)
                            End If
                        Else
                            Li.SubItems.Add(EmpNotFoundField).Tag = ""
                        End If
                    Else
                        Li.SubItems.Add("").Tag = ""
                    End If
                End With
                LItms.Add(Li)
            Next
            Conx.Close()
        End If

        SortedLV1.Items.AddRange(LItms.ToArray)
    End Sub

    Private Sub CancelBTn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBTn.Click
        Me.Close()
    End Sub

''' <summary>
''' Writes the column headers to row 1 and each item to the rows below it. It rewrites CRLF as CR in
''' the ListView's own header and cell text, so the on-screen list is changed too.
''' </summary>
Public Sub exportToExcel(ByVal lstvw As ListView)
    With lstvw
        Dim col1 As String = ""

        Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application()
        xlApp.SheetsInNewWorkbook = 1
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Add(System.Reflection.Missing.Value)
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = CType(xlWorkBook.Worksheets.Item(1), Microsoft.Office.Interop.Excel.Worksheet)

        ' Add the Excel stuff
        xlWorkSheet.Activate()

        ' Excel's Rows and Columns start at 1, not 0
        Dim ColNum, rowNum As Integer

        ' First, the columns
        For ColNum = 0 To .Columns.Count - 1
            .Columns(ColNum).Text = .Columns(ColNum).Text.Replace(vbCrLf, vbCr)
            xlWorkSheet.Cells(1, ColNum + 1) = .Columns(ColNum).Text     ' Add the Col header to each column's 1st row
            ' An address such as "$C$1" splits on "$" into "", "C", "1", so col1 ends up as the
            ' last header's column letter, which sets the AutoFit range "A:C".
            col1 = Split(CStr(xlWorkSheet.Cells(1, ColNum + 1).Address), "$")(1)
        Next

        ' Now, add the ListView Data
        For rowNum = 0 To .Items.Count - 1
            .Items(rowNum).Text = .Items(rowNum).Text.Replace(vbCrLf, vbCr)
            ' The leading apostrophe makes Excel store the first column as text rather than
            ' converting it.
            xlWorkSheet.Cells(rowNum + 2, 1) = "'" & .Items(rowNum).Text       ' 1st column is  the listitem
            For ColNum = 1 To .Items(rowNum).SubItems.Count - 1  ' Get the sub-items
                ' add the data to the right Excel Cell
                .Items(rowNum).SubItems(ColNum).Text = .Items(rowNum).SubItems(ColNum).Text.Replace(vbCrLf, vbCr)
                xlWorkSheet.Cells(rowNum + 2, ColNum + 1) = .Items(rowNum).SubItems(ColNum).Text
            Next
        Next

        ' Bold the first column names
        xlWorkSheet.Rows(1).Font.Bold = True


        ' Now autofit each column width based on content width
        xlWorkSheet.Columns("A:" & col1).EntireColumn.AutoFit()

        ' Show Excel
        xlWorkBook.Activate()
        ' Excel stays open and visible for the user; the workbook is neither saved nor closed
        ' here.
        xlApp.Visible = True

    End With
End Sub

    Private Sub ExportToExcelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelBtn.Click
        exportToExcel(SortedLV1)
    End Sub

    Private Sub ProcBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcBtn.Click
        ' The selection check applies only in combo mode.
        If Not UsePAYERefFromSS And cboPayrolls.SelectedIndex < 0 Then
            MsgBox("Please select a payroll", MsgBoxStyle.Exclamation, "   Missing Value")
            cboPayrolls.Focus()
            Exit Sub
        End If
        Me.Visible = True
        ' The wizard receives the screen and tax-code callbacks, and SetASIncBACSCrossRef lets it
        ' switch on the BACS cross-reference setting.
        Dim Wiz As New cRunPayroll(My.Application.DataCon, RatesFile, EmpText, AddressOf LoadPaymentScreen, True, CurrentTaxYearStartDate, AddressOf AddPaymentScreen)
        Wiz.ShowBACSXRefBtn = My.Application.AdvSetting.ShowBACSXRefBtn
        Wiz.EmergencyTaxCode = AddressOf EmergencyTaxCodeW
        Wiz.UseSSRef = UsePAYERefFromSS
        Wiz.SetASIBCR = AddressOf SetASIncBACSCrossRef
        ' The wizard gets every importer row, including the MatchToID values set by
        ' PopulateListView, together with the current SelectedPayrollID.
        Wiz.BeginWizard(SelectedPayrollID, Importer.Rows, False)
        IsOK = Wiz.IsOK
        Me.Close()
    End Sub

    Public Sub SetASIncBACSCrossRef()
        My.Application.AdvSetting.ShowBACSXRefBtn = True
    End Sub

    Private Sub lvPayrolls_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvPayrolls.SelectedIndexChanged
        PopulateListView()
    End Sub

End Class
