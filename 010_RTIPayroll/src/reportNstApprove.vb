' Lists NEST contribution schedules for a chosen employer and date range. From that list the user
' can tick schedules and submit them for payment approval, change one schedule's status by hand,
' or export the rows to Excel. lvRpt holds the full query result and the tick state. FilterLV
' copies lvRpt into lvRptF, which the buttons and the export act on, and can keep only the ticked
' rows. Each row is linked between the two lists by its Tag string, which also serves as the row
' key in lvRpt. Submission builds approval rows from the ticked lvRpt items, generates files
' through cNESTUpdContImport, sends them through cNESTSubmit, and then reloads both lists.
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports VELROLIXGen

Public Class reportNstApprove
    ''' <summary>
    ''' When True, FilterLV copies only ticked rows into lvRptF. Change it through ShowSelected so
    ''' the button caption stays in step.
    ''' </summary>
    Dim m_ShowSelected As Boolean = False

    ''' <summary>
    ''' Holds the tax year that contains a given date, running from 6 April to the following 5
    ''' April.
    ''' </summary>
    Private Class TaxYr
        Protected m_TYS As Date
        Protected m_TYE As Date

        ReadOnly Property Start As Date
            Get
                Return m_TYS
            End Get
        End Property
        ReadOnly Property [End] As Date
            Get
                Return m_TYE
            End Get
        End Property
        Public Sub New()
            SetDate(Now)
        End Sub
        Public Sub New(D As Date)
            SetDate(D)
        End Sub
        Public Sub SetDate(D As Date)
            ' Starts from 6 April of the date's year and steps back a year if the date, ignoring
            ' its time, falls before that. For 1 March 2021 the start becomes 6 April 2020, while
            ' 6 April 2021 itself stays in its own year.
            m_TYS = New Date(D.Year, 4, 6)
            If m_TYS > D.Date Then
                m_TYS = m_TYS.AddYears(-1)
            End If
            ' The end is the day before the next start, so a start of 6 April 2020 gives an end of
            ' 5 April 2021.
            m_TYE = m_TYS.AddYears(1).AddDays(-1)
        End Sub
        Public Shared Function GetTaxYear(Dt As Date) As TaxYr
            Return New TaxYr(Dt)
        End Function
    End Class

    ''' <summary>
    ''' Setting this also relabels ShowBtn with the opposite action, so the caption names what the
    ''' next click will do. Callers still have to run FilterLV to refresh the rows.
    ''' </summary>
    Private Property ShowSelected As Boolean
        Get
            Return m_ShowSelected
        End Get
        Set(value As Boolean)
            m_ShowSelected = value
            If value Then
                ShowBtn.Text = "Show All"
            Else
                ShowBtn.Text = "Show Selected"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Status filter passed to the schedule query: AWAITING_APPROVAL when the awaiting-approval
    ''' option is ticked, otherwise an empty string.
    ''' </summary>
    Private ReadOnly Property NESTStat As String
        Get
            ' Do we want to approve Payments or Collect
            If optAll.Checked Then
                Return ""
            ElseIf optAA.Checked Then
                Return "AWAITING_APPROVAL"
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reloads lvRpt using the current status, employer and date text, then rebuilds lvRptF so the
    ''' show-selected filter applies to the new rows.
    ''' </summary>
    Private Sub listBtn_Click(sender As Object, e As EventArgs) Handles listBtn.Click
        My.Application.DataCon.ListContSchedules(lvRpt, NESTStat, EmpID, fromDt.Text, toDt.Text)
        FilterLV()
    End Sub
    ''' <summary>
    ''' The button stays disabled for the whole run so a second click cannot start another
    ''' submission. The Finally block re-enables it even after an error.
    ''' </summary>
    Private Sub genBtn_Click(sender As Object, e As EventArgs) Handles genBtn.Click
        ' Make sure we have some contribution schedules
        genBtn.Enabled = False
        Try
        If lvRpt.CheckedItems.Count = 0 Then
            MsgBox("Please select at lease one contribution schedule", MsgBoxStyle.Exclamation, "Approved Schedule")
        ElseIf My.Application.AdvSetting.AllowSubmissionWithOutSenderDetails() Then
            ' Check sender details
            Dim ReqSenderID As Boolean = My.Application.AdvSetting.ReqSenderID, SenderID As String = ""
            Dim ReqSPW As Boolean = My.Application.AdvSetting.ReqSenderPassword, SPW As String = ""
            ' If sender details are required they can only be used when we prompt for them
            If Not (ReqSPW Or ReqSenderID) OrElse My.Application.AdvSetting.PromptForNESTDetails() Then
                If ReqSenderID Then SenderID = My.Application.AdvSetting.NESTSenderID
                If ReqSPW Then SPW = My.Application.AdvSetting.NESTSenderPassword
                ' Add data to list
                Dim Nel As New List(Of cNESTBase.AprRows)
                ' Reads the ticks from lvRpt, which lvRptF_ItemChecked keeps in step with the
                ' ticks made in lvRptF.
                For Each lvi As ListViewItem In lvRpt.CheckedItems
                    ' Each row takes the item text, column 2, the column 3 amount, an empty
                    ' string, the Tag and column 1. The amount is parsed through CDecS and turned
                    ' back into text, so a normalised number is passed rather than the displayed
                    ' string.
                    Nel.Add(New cNESTBase.AprRows(lvi.Text, lvi.SubItems(2).Text, CStr(Converters.CDecS(lvi.SubItems(3).Text)), "", CStr(lvi.Tag), lvi.SubItems(1).Text))
                Next
                Dim gen As New cNESTUpdContImport
                gen.SetProgress(ProgressBar1, Label2)
                ' The generator must be given its callbacks, paths and data connection before
                ' GenerateFile runs.
                SetImporter(gen)
                ' Form the File and return
                Dim FNs() As String = Nothing
                Dim NIX() As Long = Nothing
                Dim EmpNames() As String = Nothing
                Dim SubSIDs() As String = Nothing
                Dim TYRNames() As String = Nothing
                Dim SubSTs() As String = Nothing
                Dim ValFldSts() As String = Nothing
                Dim ValFlds() As String = Nothing
                Dim ValFldSIDs() As String = Nothing
                Dim Amounts() As Long = Nothing
                Dim MustReadValStatus() As Boolean = Nothing
                Dim SchIDs() As Long = Nothing

                ' The arrays declared above start as Nothing and are handed on to SubmitFile after
                ' GenerateFile. The same variable names feed both calls.
                Dim GenFNs() As String = gen.GenerateFile(My.Application.DataCon, Nel.ToArray, FNs, NIX, EmpNames, ValFlds, ValFldSIDs, Amounts, "NstApprPyt", SchIDs, SubSIDs, ReqSenderID, SenderID, ReqSPW, SPW)
                ' Do we have to check Vista - for file location etc
                Dim IsVista As Boolean = Properties.IsVista
                Dim FromCDG As Boolean = True
                Dim BaseSize As Integer = Converters.CDecI(NESTMods.NESTBatchSize)
                Dim ErList As List(Of ListViewItem) = Nothing

                ' Do the work 
                Dim PFW As New NESTMods.ProcessFileWrapper
                ' The upper bound of SchIDs sizes the nine blank string arrays given to
                ' SubmitFile. For example, an upper bound of 2 yields arrays of three elements
                ' each, so SchIDs must already hold values at this point.
                Dim UBS As Long = UBound(SchIDs)

                VELROLIXSubmitter.cNESTSubmit.SubmitFile(NESTMods.NESTSERVER, NESTMods.NESTApprovePayment, FNs, ValFlds, ValFldSIDs, Properties.PRODNM, Properties.PRODVER, GenFNs, IsVista, FromCDG, BaseSize, NIX, Licensing.LicNo, Licensing.SerNo, My.Application.AppRef(), Properties.SERVSTAT = "1", Properties.StatServer, Properties.xmlPath, EmpNames, TYRNames, "NstApprPyt", AddressOf PFW.ProcessNESTFileOwner, MustReadValStatus, True, Amounts, AddressOf PFW.ProcessExceptions, SchIDs, SubSTs, ValFldSts, SubSIDs, ErList, Properties.UserSettingsFile, New String(UBS) {}, New String(UBS) {}, New String(UBS) {}, New String(UBS) {}, New String(UBS) {}, New String(UBS) {}, New String(UBS) {}, New String(UBS) {}, New String(UBS) {})
                ' Exceptions collected during submission are shown in a modal list before the
                ' schedules are reloaded.
                If ErList IsNot Nothing AndAlso ErList.Count > 0 Then
                    Dim Exc As New frmNestExc
                    Exc.lvExcs.Items.AddRange(ErList.ToArray)
                    Exc.ShowDialog(Me)
                    Exc.Dispose()
                End If
                ' Reloads the schedules so both lists show the statuses as they stand after
                ' submission.
                My.Application.DataCon.ListContSchedules(lvRpt, NESTStat, EmpID, fromDt.Text, toDt.Text)
                FilterLV()
            End If
        End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Occurred")
        Finally
            genBtn.Enabled = True
        End Try
    End Sub

    Private Sub UpdStatusBtn_Click(sender As Object, e As EventArgs) Handles UpdStatusBtn.Click
        ' Show the update screen and if a status is selected update the database and then update the table
        Dim DataCon As AlveNia.DataConnection = Nothing
        Try
            ' Only the first selected row of lvRptF is edited; with nothing selected the click
            ' does nothing.
            If lvRptF.SelectedItems.Count > 0 Then
                Using unss As New NESTUpdateStatus
                Dim sli As ListViewItem = lvRptF.SelectedItems(0)
                unss.Loaddata(sli.Text, sli.SubItems(1).Text, sli.SubItems(2).Text, sli.SubItems(4).Text)
                If unss.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' A separate connection to the payrolls file is opened just for this update
                    ' and closed straight after it.
                    DataCon = New AlveNia.DataConnection(Properties.PayrollsFile, "<DATABASE_PASSWORD>")
                    DataCon.OpenNestDBCon()
                    DataCon.NESTSetSchedstat(CStr(sli.Tag), unss.Status)
                    DataCon.CloseNestDBCon()
                    ' If the new status still fits the awaiting-approval view, or all statuses are
                    ' shown, column 5 is updated in both lists. Otherwise the row is removed from
                    ' both lists so the view still matches its filter. lvRpt is searched by the
                    ' Tag string used as the row key.
                    If unss.Status = "AWAITING_APPROVAL" Or optAll.Checked Then
                        sli.SubItems(5).Text = unss.Status
                        lvRpt.Items(sli.Tag.ToString).SubItems(5).Text = unss.Status
                    Else
                        lvRpt.Items(sli.Tag.ToString).Remove()
                        sli.Remove()
                    End If

                End If
                End Using
            End If
        Catch ex As Exception
            ' Tidy up and tell them what went wrong
            If DataCon IsNot Nothing Then DataCon.CloseNestDBCon()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Occurred")
        End Try
    End Sub

    ''' <summary>
    ''' Connects the generator to this application's file-moving and statistics callbacks, its
    ''' folder and product settings, and the shared data connection.
    ''' </summary>
    Private Sub SetImporter(ByVal obj As VELROLIXGen.cNESTUpdContImport)
        obj.CDGOpen = My.Forms.PRMenu.CDGOpen
        obj.MoveNESTAE = AddressOf MoveXSL.MoveNESTAE
        obj.SubmitStatistics = AddressOf SubStats.SubmitStatistics
        obj.MoveReceipt = AddressOf MoveXSL.MoveReceipt
        obj.AppDataPath = Properties.AppDataPath
        obj.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        obj.IsVista = Properties.IsVista
        obj.SubTyp = Properties.SubTyp
        obj.NESTAEFolder = Properties.NESTAEFolder
        obj.PRODNM = Properties.PRODNM
        obj.PRODVER = Properties.PRODVER
        obj.DataCon = My.Application.DataCon
    End Sub
    Private Sub expBtn_Click(sender As Object, e As EventArgs) Handles expBtn.Click
        exportToExcel(lvRptF)
    End Sub
    ''' <summary>
    ''' Opens a new single-sheet Excel workbook and writes the headers in row 1 with one row per
    ''' list item below. It then leaves Excel visible to the user. It also rewrites CRLF line breaks
    ''' as CR in the list view's own header and cell texts.
    ''' </summary>
    Public Sub exportToExcel(ByVal lstvw As ListView)
        Dim rowCount, colCount As Integer
        Dim colName As String = ""
        'Start a new workbook in Excel.
        Dim ExcelApp As Excel.Application
        ExcelApp = New Excel.Application
        ExcelApp.SheetsInNewWorkbook = 1
        Dim newWorkBook As Excel.Workbook
        newWorkBook = ExcelApp.Workbooks.Add
        Dim newSheet As Excel.Worksheet
        newSheet = CType(newWorkBook.Worksheets(1),
                          Excel.Worksheet)
        newSheet.Activate()

        'Add Column Headers to Excel.
        For colCount = 0 To lstvw.Columns.Count - 1
            lstvw.Columns(colCount).Text = lstvw.Columns(colCount).Text.Replace(vbCrLf, vbCr)
            newSheet.Cells(1, colCount + 1) = lstvw.Columns(colCount).Text
            ' Address returns text such as $C$1, so the piece after the first $ is the column
            ' letter. After the loop it holds the last column, which the AutoFit range uses.
            colName = Split(CStr(newSheet.Cells(1, colCount + 1).Address), "$")(1)
        Next

        'Add list view items to Excel work sheet.
        For rowCount = 0 To lstvw.Items.Count - 1
            lstvw.Items(rowCount).Text = lstvw.Items(rowCount).Text.Replace(vbCrLf, vbCr)
            ' The leading apostrophe makes Excel store the first column as text instead of
            ' converting it to a number or date.
            newSheet.Cells(rowCount + 2, 1) = "'" & lstvw.Items(rowCount).Text
            For colCount = 1 To lstvw.Items(rowCount).SubItems.Count - 1
                lstvw.Items(rowCount).SubItems(colCount).Text = lstvw.Items(rowCount).SubItems(colCount).Text.Replace(vbCrLf, vbCr)
                newSheet.Cells(rowCount + 2, colCount + 1) = lstvw.Items(rowCount).SubItems(colCount).Text
            Next
        Next

        newSheet.Rows(1).Font.Bold = True
        newSheet.Columns("A:" & colName).EntireColumn.AutoFit()
        newWorkBook.Activate()
        ExcelApp.Visible = True
    End Sub

    ''' <summary>
    ''' Each change raises lvRptF_ItemChecked, so the ticks reach lvRpt as well.
    ''' </summary>
    Private Sub CheckAllBtn_Click(sender As Object, e As EventArgs) Handles CheckAllBtn.Click
        For Each lvi As ListViewItem In lvRptF.Items
            lvi.Checked = True
        Next
    End Sub
    Private Sub UnchkAllBtn_Click(sender As Object, e As EventArgs) Handles UnchkAllBtn.Click
        For Each lvi As ListViewItem In lvRptF.Items
            lvi.Checked = False
        Next
    End Sub
    Private Sub ShowBtn_Click(sender As Object, e As EventArgs) Handles ShowBtn.Click
        ShowSelected = Not ShowSelected
        FilterLV()
    End Sub
    ''' <summary>
    ''' Rebuilds lvRptF from lvRpt, giving each kept row the same text, column texts, Tag and tick
    ''' state. Its key is set to the Tag string so the status update and other code can find
    ''' matching rows.
    ''' </summary>
    Private Sub FilterLV()
        Dim SLvi As ListViewItem, li As New List(Of ListViewItem), y As Integer
        lvRptF.Items.Clear()
        For x As Integer = 0 To lvRpt.Items.Count - 1
            ' With ShowSelected on, unticked rows are skipped; otherwise every row is copied.
            If m_ShowSelected And (Not lvRpt.Items(x).Checked) Then
                ' Wrong selection state
            Else
                SLvi = New ListViewItem
                SLvi.Text = lvRpt.Items(x).Text
                For y = 1 To lvRpt.Items(x).SubItems.Count - 1
                    SLvi.SubItems.Add(lvRpt.Items(x).SubItems(y))
                Next
                SLvi.Tag = lvRpt.Items(x).Tag
                SLvi.Name = CStr(SLvi.Tag)
                SLvi.Checked = lvRpt.Items(x).Checked
                li.Add(SLvi)
            End If
        Next
        lvRptF.Items.AddRange(li.ToArray)
    End Sub
    Private Sub lvRptF_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvRptF.ItemChecked
        ' Copies each tick back to the lvRpt row with the same key, which lets genBtn and FilterLV
        ' see ticks made in lvRptF.
        lvRpt.Items(e.Item.Tag.ToString).Checked = e.Item.Checked
    End Sub


    ''' <summary>
    ''' Defaults to the awaiting-approval view before the employer list is filled.
    ''' </summary>
    Private Sub reportNstApprove_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        optAll.Checked = False
        optAA.Checked = True
        ListEmployers()
    End Sub
    ''' <summary>
    ''' Refills the employer list using the name and reference search text. A single match is
    ''' selected automatically; any other count leaves nothing selected.
    ''' </summary>
    Private Sub ListEmployers()
        ' Fill in the names of all employers
        My.Application.DataCon.PopulateNestList(lstEmps, findEmpName.Text, findEmpref.Text)
        If lstEmps.Items.Count = 1 Then
            lstEmps.SelectedIndex = 0
        Else
            lstEmps.SelectedIndex = -1
        End If
    End Sub

    Private Sub findPName_TextChanged(sender As Object, e As EventArgs) Handles findEmpName.TextChanged, findEmpref.TextChanged
        ListEmployers()
    End Sub

    ''' <summary>
    ''' Returns an empty string when no employer is selected; otherwise the item data stored against
    ''' the selected entry.
    ''' </summary>
    Private ReadOnly Property EmpID As String
        Get
            ' Find the ID of the selected employer (if any)
            EmpID = ""
            If lstEmps.SelectedIndex >= 0 Then EmpID = CStr(Support.GetItemData(lstEmps, lstEmps.SelectedIndex))
        End Get
    End Property
    '' Control the date selection criteria
    Private Sub DateTB_Validated(sender As Object, e As EventArgs) Handles fromDt.Validated, toDt.Validated
        ' A valid entry is rewritten as dd/MM/yyyy, so 2021-04-03 becomes 03/04/2021. Text that is
        ' not a date is cleared, and an empty box is left alone.
        Dim TB As TextBox = DirectCast(sender, TextBox)
        If TB.Text <> "" Then
            If IsDate(TB.Text) Then
                TB.Text = Format(CDate(TB.Text), "dd/MM/yyyy")
            Else
                TB.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the dates, the status option and the search boxes. Clearing a search box that holds
    ''' text already refills the employers through TextChanged; the explicit call covers boxes that
    ''' were empty already.
    ''' </summary>
    Private Sub ClrSelCritBtn_Click(sender As Object, e As EventArgs) Handles ClrSelCritBtn.Click
        fromDt.Text = ""
        toDt.Text = ""
        optAA.Checked = True
        findEmpName.Text = ""
        findEmpref.Text = ""
        ListEmployers()
    End Sub
    Private Sub closeBtn_Click(sender As Object, e As EventArgs) Handles closeBtn.Click
        Me.Close()
    End Sub
    Private Sub lvRptF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvRptF.SelectedIndexChanged

    End Sub
End Class
