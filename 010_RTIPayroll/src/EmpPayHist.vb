' Implements a window for finding employees on one payroll and working with their pay history:
' entering new pay, opening payment details, marking payments, and issuing payslips by print or
' email. LoadData must run first, because it sets PayrollID, which every data call uses. It then
' fills the employee list. Selecting an employee loads that employee's payments into lvAll, the
' master list. FilterLV then copies either every row or only the checked rows into lvFilter, which
' the user sees. Check marks set in lvFilter are copied back to lvAll by item Name, so they
' survive each rebuild.
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class EmpPayHist
    ''' <summary>
    ''' Set only by LoadData and stays zero until then.
    ''' </summary>
    Protected PayrollID As Int64 = 0
    ''' <summary>
    ''' True makes FilterLV copy every row, false only checked rows. Change it through ShowAll so
    ''' the button caption stays in step.
    ''' </summary>
    Protected m_ShowAll As Boolean = True
    Protected m_loading As Boolean = False
    ''' <summary>
    ''' FreqLookUp uses this to turn the code in a row's second column into display text.
    ''' </summary>
    Protected PayFreq_Lookup As New TalviVio.PayPerLUList2

    Protected Property ShowAll() As Boolean
        Get
            Return m_ShowAll
        End Get
        Set(ByVal value As Boolean)
            m_ShowAll = value
            ' The caption names the mode the next click switches to, so while all rows are shown
            ' the button offers "Show Selected".
            If m_ShowAll Then
                FilterListBtn.Text = "Show Selected"
            Else
                FilterListBtn.Text = "Show All"
            End If
        End Set
    End Property

    ''' <summary>
    ''' One handler serves the three search boxes and the leavers check box. Each change rebuilds
    ''' the employee list, except while LoadData is filling the fields.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles findEmpSurn.TextChanged, findEmpWkNo.TextChanged, findEmpNINO.TextChanged, chkIncLeft.CheckedChanged
        If m_loading = False Then ListEmp()
    End Sub

    Private Sub lstEmployees_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEmployees.SelectedIndexChanged
        ListPayHistory()
    End Sub

    Protected m_filterX As Integer
    Protected m_filterY As Integer

    ''' <summary>
    ''' DoubleClick gives no mouse position, so the last position over the list is kept here for the
    ''' hit test in lvFilter_DoubleClick.
    ''' </summary>
    Private Sub lvFilter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvFilter.MouseMove
        m_filterX = e.X
        m_filterY = e.Y
    End Sub

    Private Sub lvFilter_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvFilter.DoubleClick
        Dim lvhit As ListViewHitTestInfo
        lvhit = lvFilter.HitTest(m_filterX, m_filterY)
        ' A double-click on empty space hits no item and does nothing.
        If Not lvhit.Item Is Nothing Then
            If lvhit.Item.Checked Then
                lvhit.Item.Checked = False
            Else
                lvhit.Item.Checked = True
            End If
            lvhit.Item.Selected = True
            ' Lets the list repaint the check and selection before the modal details window opens.
            Application.DoEvents()
            ShowPayDetsScreen(lvhit.Item)
        End If
    End Sub

    Private Sub lvFilter_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvFilter.ItemChecked
        ' Copies the check state to the lvAll item with the same Name, so the checked set survives
        ' FilterLV rebuilds and "Show Selected" filtering.
        lvAll.Items(e.Item.Name).Checked = e.Item.Checked
    End Sub

    Private Sub EnterPayDetailsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterPayDetailsBtn.Click
        Dim empID As Int64 = 0
        Dim PayID As Int64

        If lstEmployees.SelectedIndex >= 0 Then
            empID = GetItemData(lstEmployees, lstEmployees.SelectedIndex)
        End If
        ' empID stays 0 when no employee is selected, which leads to this message.
        If empID <= 0 Then
            MsgBox("Please select the " & LEmpText & " to which the pay details belong.", MsgBoxStyle.Exclamation, "   Enter Pay Details")
        ElseIf HasNonSubmittedPayments(PayrollID, empID) Then
            MsgBox("There is already a payment attached to this " & LEmpText & " that has not been include in a Full Payment Submission.", MsgBoxStyle.Exclamation, "   Enter Pay Details")
        Else
            Dim npObj As cNewPay
            npObj = New cNewPay
            ' The wizard is passed both ids reduced by one. A result above zero is treated as a
            ' new payment: it is opened, then the history is reloaded. Any other result leaves the
            ' window unchanged.
            PayID = npObj.BeginWizard(PayrollID - 1, empID - 1)
            If PayID > 0 Then
                ShowPayDetsScreen(PayrollID, empID, PayID)
                ListPayHistory()
            End If
        End If
    End Sub

    Private Sub ViewPayDetailsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewPayDetailsBtn.Click
        If lvFilter.SelectedItems.Count = 0 Then
            MsgBox("Please select a payment to view.", MsgBoxStyle.Exclamation, "   view Pay Details")
        Else
            ShowPayDetsScreen(lvFilter.SelectedItems(0))
        End If
    End Sub

    ''' <summary>
    ''' Setting Checked raises ItemChecked for each item, so lvAll is updated too.
    ''' </summary>
    Private Sub SelectAllBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllBtn.Click
        Dim iCnt As Int32
        For iCnt = 0 To lvFilter.Items.Count - 1 Step 1
            lvFilter.Items.Item(iCnt).Checked = True
        Next
    End Sub

    Private Sub ClearSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearSelection.Click
        Dim iCnt As Int32
        For iCnt = 0 To lvFilter.Items.Count - 1 Step 1
            lvFilter.Items.Item(iCnt).Checked = False
        Next
    End Sub

    Private Sub FilterListBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterListBtn.Click
        ' The property setter updates the caption, then FilterLV rebuilds the list in the new
        ' mode. In "Show Selected" mode an unchecked row stays visible until the next rebuild.
        ShowAll = Not ShowAll
        FilterLV()
    End Sub

    Private Sub PrtSelPSBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrtSelPSBtn.Click
        Dim oPrtObj As FensaVio.TemplatePrinter = Nothing
        Dim oEmailObj As Emailing.EmailObj = Nothing 'must be keep outside the try/catch
        Try
            Dim PrintPSlips As Boolean = False
            Dim PSettings As Printing.PrinterSettings = Nothing
            Dim empID As Int64 = 0

            If lvFilter.CheckedItems.Count = 0 Then
                MsgBox("Please select the payslips to be issued.", MsgBoxStyle.Exclamation, "   Issue Payslips")
                ' Nothing has been opened yet, so leaving the Try needs no cleanup.
                Exit Try
            End If

            empID = GetItemData(lstEmployees, lstEmployees.SelectedIndex)
            Dim ArrayPaySlipIDs(lvFilter.CheckedItems.Count - 1) As Int64
            Dim PayName As String = ""
            Dim PayYearEnd As Int64
            For iLoop As Int32 = 0 To lvFilter.CheckedItems.Count - 1 Step 1
                ' Each checked row's Tag holds its payment id as text, for example "1042" becomes
                ' 1042. The ids keep the order of the checked items.
                ArrayPaySlipIDs(iLoop) = CDecL(CStr(lvFilter.CheckedItems(iLoop).Tag))
            Next iLoop

            Dim PaySlips() As SolveTo.PayslipData
            Dim NoOfSlips As Int32 = 0
            Dim Prnt As Boolean

            ' The payroll supplies the name printed on single-document output and the year end
            ' that picks the template.
            Dim Payroll As SolveTo.Payroll = My.Application.DataCon.GetPayroll(PayrollID)
            PayName = Payroll.payrollName
            PayYearEnd = GetYearEnd(Payroll)


            PaySlips = My.Application.DataCon.GetPaySlips(ArrayPaySlipIDs)
            If PaySlips Is Nothing Then
                MsgBox("No payslips to be issued.", MsgBoxStyle.Information, "   Issue Payslips")
                PrintPSlips = False
            Else
                ' The per-slip loop pairs PaySlips(i) with ArrayPaySlipIDs(i) by index, so the
                ' slips are expected to come back in the requested order.
                NoOfSlips = UBound(PaySlips) + 1
                PrintPSlips = True
            End If
            Prnt = True
            If PrintPSlips Then
                ' Only the first slip's email flag decides whether email is offered for the whole
                ' batch. Cancel is the default button. If OpenObj fails on Yes, nothing is issued.
                If PaySlips(0).EmailPayslip Then
                    Select Case MsgBox("Do you wish to have these payslips emailed to the employee instead of being printed?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3, "Issue Payslip")
                        Case MsgBoxResult.Yes
                            PrintPSlips = Emailing.OpenObj(oEmailObj, True)
                            Prnt = False
                        Case MsgBoxResult.No
                            PrintPSlips = True
                        Case MsgBoxResult.Cancel
                            PrintPSlips = False
                    End Select
                End If
            End If

            If PrintPSlips Then
                oPrtObj = New FensaVio.TemplatePrinter
                oPrtObj.AppDataPathString = Properties.AppDataPath

                oPrtObj.CurrentTaxYearStartDate = RTI.CurrentTaxYearStartDate
                ' PrepPrinter's result gates all output. The PSettings it produces are reused for
                ' every slip, including the ones sent by email.
                PrintPSlips = oPrtObj.PrepPrinter(Properties.PRINTPAYSLIPSASSINLGEDOCUMENT, NoOfSlips, Prnt)
                If PrintPSlips Then
                    PSettings = oPrtObj.PSettings
                    Dim PaySlipFormName As String = "PAYSLIP"
                    ' A tax year ending in 2023 or later, such as 2024, uses the newer template.
                    ' Both templates take their offsets from the "PAYSLIP" key.
                    If PayYearEnd >= 2023 Then
                        PaySlipFormName = "PAYSLIP2023"
                    End If
                    ' A single combined document is used only when printing, when the printer was
                    ' set up for one document, and when there is more than one slip. Every
                    ' requested id is then marked printed after one call.
                    If Prnt AndAlso oPrtObj.SingleDoc AndAlso NoOfSlips > 1 Then
                        If oPrtObj.LoadTemplate(PaySlipFormName, Properties.XOffSet("PAYSLIP"), _
                                                    Properties.YOffSet("PAYSLIP")) Then
                            oPrtObj.PrintPaySlip(PaySlips, PayName, False, NoOfSlips)
                            For iLoop As Int32 = 0 To UBound(ArrayPaySlipIDs) Step 1
                                My.Application.DataCon.SetPayslipPrinted(PayrollID, empID, ArrayPaySlipIDs(iLoop))
                            Next
                        End If
                    Else
                        ' Emailing always takes this path, because Prnt is False. Each slip gets a
                        ' fresh template printer.
                        For iLoop As Int32 = 0 To NoOfSlips - 1 Step 1
                            Dim oPrt As FensaVio.TemplatePrinter
                            oPrt = New FensaVio.TemplatePrinter
                            oPrt.AppDataPathString = Properties.AppDataPath
                            oPrt.CurrentTaxYearStartDate = RTI.CurrentTaxYearStartDate
                            If oPrt.LoadTemplate(PaySlipFormName, Properties.XOffSet("PAYSLIP"), _
                                                    Properties.YOffSet("PAYSLIP")) Then
                                If Prnt Then
                                    oPrt.PrintPaySlip(PSettings, PaySlips(iLoop))
                                    ' A slip is marked only after it is printed or emailed, so a
                                    ' slip whose template fails to load stays unmarked.
                                    My.Application.DataCon.SetPayslipPrinted(PayrollID, empID, ArrayPaySlipIDs(iLoop))
                                Else
                                    Emailing.EmailPayslip(oEmailObj, PSettings, oPrt, PaySlips(iLoop))
                                    My.Application.DataCon.SetPayslipPrinted(PayrollID, empID, ArrayPaySlipIDs(iLoop))
                                End If
                            End If
                        Next
                    End If
                    oPrtObj.ResetProg()
                    Dim str As String = CStr(NoOfSlips) & " payslips where issued"
                    If NoOfSlips = 1 Then str = "1 payslip was issued"
                    MsgBox(str, MsgBoxStyle.Information, "Issue Payslips")
                    ' Reloads the history so the new printed state shows.
                    ListPayHistory()
                End If
                Emailing.CloseObj(oEmailObj)
            End If
        Catch ex As Exception
            ' On any failure, the email object is closed and the progress display is reset before
            ' the error is shown.
            Emailing.CloseObj(oEmailObj)
            If Not oPrtObj Is Nothing Then
                oPrtObj.ResetProg()
            End If
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Issue Payslips")
        End Try
    End Sub

    Private Sub ExportBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportBtn.Click
        ' Exports only the rows currently shown in lvFilter, so "Show Selected" mode limits the
        ' export.
        exportToExcel(lvFilter)
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub ListPayHistory()
        Dim empID As Int64
        ' With no employee selected, lvAll stays empty, and FilterLV then empties lvFilter too.
        lvAll.Items.Clear()
        If Me.lstEmployees.SelectedIndex >= 0 Then
            empID = GetItemData(Me.lstEmployees, Me.lstEmployees.SelectedIndex)
            My.Application.DataCon.ListPayHistory(Me.lvAll, empID)
        End If
        FilterLV()
    End Sub

    Private Sub FilterLV()
        Dim ShowAll As Boolean = Me.ShowAll
        Me.lvFilter.Items.Clear()
        Dim lvis As New List(Of ListViewItem)
        ' New items are built rather than reusing lvAll's, because a ListViewItem can belong to
        ' only one ListView at a time.
        For Loop1 As Int32 = 0 To Me.lvAll.Items.Count - 1 Step 1
            Dim lvi As ListViewItem
            Dim lviNew As ListViewItem
            lvi = Me.lvAll.Items(Loop1)
            If ShowAll OrElse lvi.Checked Then
                lviNew = New ListViewItem()
                lviNew.Checked = lvi.Checked
                lviNew.Name = lvi.Name
                lviNew.Tag = lvi.Tag
                lviNew.Text = lvi.Text
                ' SubItems(1) is replaced by its frequency display text, and columns from index 2
                ' onward are copied unchanged. Each source row therefore needs at least two
                ' subitems.
                lviNew.SubItems.Add(FreqLookUp(lvi.SubItems(1).Text))
                For Loop2 As Int32 = 2 To lvi.SubItems.Count - 1 Step 1
                    lviNew.SubItems.Add(lvi.SubItems(Loop2).Text)
                Next
                lvis.Add(lviNew)
            End If
        Next
        ' Adds all rows in one call instead of one per row.
        Me.lvFilter.Items.AddRange(lvis.ToArray)
    End Sub

    Private Function FreqLookUp(ByVal txt As String) As String
        If PayFreq_Lookup.ContainsKey(txt) Then
            Return PayFreq_Lookup.Item(txt)
        Else
            ' A code not in the lookup is shown as it is.
            Return txt
        End If
    End Function

    Public Sub LoadData(ByVal PRID As Int64, ByVal EmpSur As String, ByVal EmpNINO As String, ByVal EmpWkNo As String, ByVal InitEmpId As Int64, ByVal IncLeft As Boolean)
        ' Stops the four field changes below from each rebuilding the employee list. Instead there
        ' is one ListEmp call, which can also preselect InitEmpId.
        m_loading = True
        PayrollID = PRID
        findEmpSurn.Text = EmpSur
        findEmpWkNo.Text = EmpWkNo
        findEmpNINO.Text = EmpNINO
        chkIncLeft.Checked = IncLeft
        ListEmp(InitEmpId)
        m_loading = False
    End Sub

    Protected Sub ListEmp(Optional ByVal InitEmpId As Int64 = -1)
        Dim RTIID As Int64 = PayrollID
        My.Application.DataCon.PopulatePREmpList(Me.lstEmployees, RTIID, findEmpSurn.Text, findEmpNINO.Text, findEmpWkNo.Text, chkIncLeft.Checked)
        ' A positive id selects that employee. Otherwise a single match is selected automatically.
        ' Either way, the selection change then loads the history through
        ' lstEmployees_SelectedIndexChanged.
        If InitEmpId > 0 Then
            SetLstOnID(lstEmployees, InitEmpId)
        Else
            If Me.lstEmployees.Items.Count = 1 Then
                lstEmployees.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub ShowPayDetsScreen(ByVal prID As Int64, ByVal peID As Int64, ByVal payID As Int64)
        Dim PayDetScreen As New PayDetails
        PayDetScreen.LoadRec(prID, peID, payID)
        ' Modal: returns only when the details window closes.
        PayDetScreen.ShowDialog()
    End Sub
    Private Sub ShowPayDetsScreen(ByVal prID As Int64, ByVal peID As Int64, ByVal payID As Int64, ByVal SBD As Boolean)
        Dim PayDetScreen As New PayDetails
        PayDetScreen.LoadRec(prID, peID, payID, SBD)
        PayDetScreen.ShowDialog()
    End Sub

    ''' <summary>
    ''' The employee comes from the current list selection and the payment id from the row's Tag.
    ''' The history is reloaded after the dialog closes so any edits appear.
    ''' </summary>
    Private Sub ShowPayDetsScreen(ByVal itm As ListViewItem)
        Dim empID As Int64
        empID = GetItemData(lstEmployees, lstEmployees.SelectedIndex)
        Dim PayID As Int64 = CDecL(CStr(itm.Tag))
        ShowPayDetsScreen(PayrollID, empID, PayID, True)
        ListPayHistory()
    End Sub

    Private Function HasNonSubmittedPayments(ByVal prID As Int32, ByVal empID As Int32) As Boolean
        Return My.Application.DataCon.HasNonSubmittedNonRefPayments(prID, empID)
    End Function

    Private Sub lvFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvFilter.SelectedIndexChanged

    End Sub
End Class
