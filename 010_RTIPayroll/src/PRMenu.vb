' Runs the main payroll menu: a payroll list and an employee list, filtered by the search boxes,
' drive every other screen. Most actions read SelectedPayrollID and SelectedpayrollEmployeeID,
' where 0 means nothing is selected. They then configure and show a dialog, passing it the shared
' data connection, settings values and callbacks from this form. PopCombo refills the payroll list
' and then calls ListEmp, so the employee list always follows the current payroll. Handlers that
' close and reopen the data connection (settings change, backup, restore) reopen it afterwards
' and, when the data changed, refill both lists.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Public Class PRMenu
    ''' <summary>
    ''' Reference collections kept as form-level fields so each import screen gets the same
    ''' collection every time it is opened from this form.
    ''' </summary>
    Private EmpDataRefs As New RefsCol

    Private PayDataRefs As New RefsCol
    Private EYURefs As New RefsCol
    ''' <summary>
    ''' Tax year last used by the earlier-year-update screen. It is fed back into the next
    ''' EYUCtrl.LoadList call so that screen reopens on the same year.
    ''' </summary>
    Private EYU_YR As String
    ''' <summary>
    ''' Built in PRMenu_Load rather than at declaration because it needs the application settings
    ''' paths and the open data connection. ImportPayrolls depends on it being set first.
    ''' </summary>
    Private PRRefs As HSDPayrollImport.RefsCol
    ''' <summary>
    ''' Gets the item data of the selected payroll entry, or 0 when no entry is selected. The setter
    ''' ignores zero and negative values, so the -1 used to mean "no preference" leaves the current
    ''' selection alone.
    ''' </summary>
    Private Property SelectedPayrollID() As Long
        Get
            Dim MyPayID As Long
            MyPayID = 0
            If lstPayroll.SelectedIndex >= 0 Then
                MyPayID = VB6.GetItemData(lstPayroll, lstPayroll.SelectedIndex)
            End If
            Return MyPayID
        End Get
        Set(ByVal Value As Long)
            If Value > 0 Then
                LiteFunctions.SetLstOnID(lstPayroll, Value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets the item data of the selected employee entry, or 0 when no employee is selected.
    ''' Callers test for a value &lt;= 0 to decide whether to show a "please select" message.
    ''' </summary>
    Private ReadOnly Property SelectedpayrollEmployeeID() As Long
        Get
            Dim MyPEID As Long
            MyPEID = 0
            If lstEmployees.SelectedIndex >= 0 Then
                MyPEID = VB6.GetItemData(lstEmployees, lstEmployees.SelectedIndex)
            End If
            Return MyPEID
        End Get
    End Property

    ''' <summary>
    ''' Refills the payroll list from the name and reference filters. The "include inactive" box is
    ''' inverted into the active-only argument. ID is selected afterwards when positive. With
    ''' EnableBtns the filter controls are only enabled when the connection reports at least 3
    ''' payrolls, so for 1 or 2 payrolls they stay disabled. The employee list is always refreshed
    ''' at the end.
    ''' </summary>
    Private Sub PopCombo(ID As Long, Optional EnableBtns As Boolean = False)
        Call My.Application.DataCon.PopulatePRLst(lstPayroll, findPName.Text, findPRef.Text, Not chkIncInactPR.Checked, True)
        If EnableBtns Then
            If My.Application.DataCon.GetNumberOfPayrolls >= 3 Then
                Label15.ForeColor = SystemColors.ControlText
                Label15.Enabled = True
                Label16.Enabled = True
                RTI.EnabTB(findPName, True)
                RTI.EnabTB(findPRef, True)
                chkIncInactPR.Enabled = True
            Else
                Label15.Enabled = False
                Label16.Enabled = False
                RTI.EnabTB(findPName, False)
                RTI.EnabTB(findPRef, False)
                chkIncInactPR.Enabled = False
            End If
        End If
        ' Selecting a payroll can raise lstPayroll_SelectedIndexChanged, which lists employees
        ' too. The explicit ListEmp below covers the case where the selection does not change.
        If ID > 0 Then
            SelectedPayrollID = ID
        End If
        ListEmp()
    End Sub

    ''' <summary>
    ''' The payroll list is filled before PRRefs is built. Any payroll import started from this form
    ''' relies on PRRefs, so it must not be used before Load has run.
    ''' </summary>
    Private Sub PRMenu_Load(sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PopCombo(-1, EnableBtns:=True)
        PRRefs = New HSDPayrollImport.RefsCol(Properties.AppSettingsPath, Properties.UserSettingsFile, My.Application.AdvSetting, Properties.PAYROLLFolder, My.Application.DataCon, Properties.xmlPath, My.Application.AppRef)
    End Sub

    Private Sub AddPRBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddPRBtn.Click
        ShowPayrollScreen(-1)
    End Sub

    Private Sub ViewEditEmloyerDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewEditEmloyerDetailsToolStripMenuItem.Click
        ShowPayrollScreen(SelectedPayrollID)
    End Sub

    ''' <summary>
    ''' Opens the payroll maintenance dialog only when admin access is allowed; otherwise it returns
    ''' silently. A positive ID opens that payroll, and any other value opens the dialog with no
    ''' payroll preselected. After the dialog closes, the list is rebuilt and the dialog's Last_prID
    ''' is selected, so a payroll just added or edited stays highlighted.
    ''' </summary>
    Private Sub ShowPayrollScreen(ID As Long)
        If Not My.Application.AdvSetting.AllowAdminAccess Then Exit Sub

        Dim PRs As HSDPayrollUser.Payrolls = New HSDPayrollUser.Payrolls
        PRs.ShowCeased = True
        ' The allowance lookup is passed through Wrp_ALAllowance because that wrapper takes the
        ' date as a string and converts it with CDateS before calling Properties.ALAllowance.
        PRs.ShowHideAL(True, AddressOf Wrp_ALAllowance)
        PRs.DataCon = My.Application.DataCon
        PRs.AppDataPath = Properties.AppDataPath
        PRs.TestMode = TestMode
        PRs.RE_ECON = Properties.RE_ECON
        PRs.CurrentTaxYearStartDate = CurrentTaxYearStartDate
        PRs.AdvSetting = My.Application.AdvSetting
        PRs.IsPayroll = True
        PRs.ImportPRBtn.Visible = True
        ' Lets the payroll dialog start an import through this form's ImportPayrolls, which uses
        ' the PRRefs built on Load.
        PRs.ImpPayroll = AddressOf ImportPayrolls

        PRs.MoveCeasedDown()
        PRs.PrepForm()
        If ID > 0 Then
            PRs.ShowPayroll(ID)
        Else
            PRs.ShowPayroll()
        End If
        PRs.ShowDialog(Me)
        PopCombo(PRs.Last_prID, EnableBtns:=True)
    End Sub

    ''' <summary>
    ''' Ensures the payrolls folder exists, then shows the import dialog with RefreshList preset to
    ''' False. The dialog's final RefreshList value is returned, and callers use it to decide
    ''' whether the payroll list must be reloaded.
    ''' </summary>
    Private Function ImportPayrolls() As Boolean
        Call My.Application.createPayrollsFolder()
        Dim PRDataImp As New HSDPayrollImport.PRDataMenu
        PRDataImp.Refs = PRRefs
        PRDataImp.RefreshList = False
        PRDataImp.ShowDialog()
        Return PRDataImp.RefreshList
    End Function

    Private Function Wrp_ALAllowance(Dt As String) As Decimal
        Return Properties.ALAllowance(CDateS(Dt))
    End Function

    ''' <summary>
    ''' A new employee needs a target payroll, so the wizard is only started once one is selected. A
    ''' non-negative ID returned by the wizard is reselected in the refreshed employee list.
    ''' </summary>
    Private Sub AddEmpBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEmpBtn.Click
        Dim PRID As Long = SelectedPayrollID
        If PRID <= 0 Then
            MsgBox("Please select the payroll to which this new " & LEmpText & " is to be added.", MsgBoxStyle.Exclamation, "   Add New Employee")
        Else
            Dim EmpID As Long = 0
            Dim WizObj As New cNewEmp
            EmpID = WizObj.BeginWizard(PRID)
            If EmpID >= 0 Then ListEmp(EmpID)
        End If
    End Sub

    Private Sub lstPayroll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPayroll.SelectedIndexChanged
        ListEmp()
    End Sub

    ''' <summary>
    ''' Lists the employees of the selected payroll, filtered by surname, NI number, works number
    ''' and the "include leavers" box. When exactly one employee matches, it is selected
    ''' automatically so the employee buttons can act on it straight away.
    ''' </summary>
    Sub ListEmp()
        Dim PRID As Long = SelectedPayrollID
        Call My.Application.DataCon.PopulatePREmpList(lstEmployees, PRID, findEmpSurn.Text, findEmpNINO.Text, findEmpWkNo.Text, chkIncLeft.Checked)
        If lstEmployees.Items.Count = 1 Then lstEmployees.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Refreshes the employee list and then reselects eID. It is used after an employee is added or
    ''' edited so the same row stays selected.
    ''' </summary>
    Private Sub ListEmp(eID As Long)
        Dim PRID As Long = SelectedPayrollID
        Call My.Application.DataCon.PopulatePREmpList(lstEmployees, PRID, findEmpSurn.Text, chkIncLeft.Checked)
        LiteFunctions.SetLstOnID(lstEmployees, eID)
    End Sub

    ''' <summary>
    ''' Opens the employee details dialog for the selected employee. The list is refreshed
    ''' afterwards and the employee reselected, so edits to name or filter fields show up at once.
    ''' </summary>
    Private Sub EditEmpBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditEmpBtn.Click
        Dim prID As Long = SelectedPayrollID
        Dim pempID As Long = SelectedpayrollEmployeeID
        If pempID <= 0 Then
            MsgBox("Please select " & PEmpText, MsgBoxStyle.Exclamation, "   View / Edit Employee Details")
        Else
            Dim Emp12 As New employeeDetails
            Emp12.LoadRec(prID, pempID)
            Emp12.ShowDialog(Me)
            ListEmp(pempID)
        End If
    End Sub

    ''' <summary>
    ''' Both IDs are reduced by 1 here, so "none selected" (0) becomes -1 and is caught by the test
    ''' below. HasNonSubmittedPayments adds the 1 back before querying. The wizard receives the
    ''' reduced values, while the pay details screen is opened with the unreduced selected IDs.
    ''' </summary>
    Private Sub EnterPayDetsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterPayDetsBtn.Click
        Dim prID As Long = SelectedPayrollID - 1
        Dim pempID As Long = SelectedpayrollEmployeeID - 1
        If pempID < 0 Then
            MsgBox("Please select the " & LEmpText & " to which the pay details belong.", MsgBoxStyle.Exclamation, "   Enter Pay Details")
            Exit Sub
        End If

        ' A second payment is refused while the employee still has a payment that has not been
        ' included in a Full Payment Submission.
        If HasNonSubmittedPayments(prID, pempID) Then
            MsgBox("There is already a payment attached to this " & LEmpText & " that has not been included in a Full Payment Submission.", MsgBoxStyle.Exclamation, "   Enter Pay Details")
            Exit Sub
        End If
        Dim WizObj As New cNewPay
        Dim payID As Long = WizObj.BeginWizard(prID, pempID)
        If payID > 0 Then
            ShowPayDetsScreen(SelectedPayrollID, SelectedpayrollEmployeeID, payID)
        End If
    End Sub

    ''' <summary>
    ''' Loads one pay record into the pay details dialog and shows it. The overload below also
    ''' passes the SDB flag to LoadRec.
    ''' </summary>
    Private Sub ShowPayDetsScreen(prID As Long, peID As Long, payID As Long)
        Dim PayDet As New PayDetails
        PayDet.LoadRec(prID, peID, payID)
        PayDet.ShowDialog()
    End Sub

    Private Sub ShowPayDetsScreen(prID As Long, peID As Long, payID As Long, SDB As Boolean)
        Dim PayDet As New PayDetails
        PayDet.LoadRec(prID, peID, payID, SDB)
        PayDet.ShowDialog()
    End Sub

    ''' <summary>
    ''' Handles the view-last-pay-period button. LastPPID returns the latest pay record ID for the
    ''' employee, and a value &lt;= 0 means there is nothing to show. The record is opened through
    ''' the overload that passes True as SDB.
    ''' </summary>
    Private Sub DelLPPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLPPBtn.Click
        Dim prID As Long = SelectedPayrollID
        Dim pempID As Long = SelectedpayrollEmployeeID

        If pempID <= 0 Then
            MsgBox("Please select " & PEmpText, MsgBoxStyle.Exclamation, "   View Last Pay Period")
            Exit Sub
        End If
        If (pempID) > 0 Then
            Dim PayID As Long = My.Application.DataCon.LastPPID(prID, pempID)
            If PayID > 0 Then
                ShowPayDetsScreen(prID, pempID, PayID, True)
            Else
                MsgBox("There are no pay periods to be viewed for this " & LEmpText, MsgBoxStyle.Information, "   View Last Pay Period")
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the settings dialog, a changed payroll file path is adopted only if LockPRFile
    ''' succeeds. The order matters: the connection is closed, the old file unlocked, the path
    ''' switched, the database upgraded, and only then is the connection reopened and both lists
    ''' refilled. With an unchanged path or a failed lock, the current file stays in use.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        If Not My.Application.AdvSetting.AllowAdminAccess Then Exit Sub


        Dim OldPRFile As String = Properties.PayrollsFile
        Dim SettingsScreen As New AllaTix.frmSetup
        SettingsScreen.RefreshExpDate = AddressOf RefreshExpDateFromServer
        SettingsScreen.AdvSetting = My.Application.AdvSetting
        SettingsScreen.AppRef = My.Application.AppRef
        SettingsScreen.AppDataPath = Properties.AppDataPath
        SettingsScreen.EmailSettingsBTn.Visible = True
        SettingsScreen.TestCon = AddressOf TestEmail
        SettingsScreen.ShowDialog()
        If OldPRFile <> Properties.PayrollsFile And LockPRFile() Then
            My.Application.DataCon.Close()
            UnlockPRFile(OldPRFile)
            My.Application.DataCon.Path = Properties.PayrollsFile
            My.Application.UpgradeDB(False)
            My.Application.DataCon.Open()
            PopCombo(-1)
            ListEmp()
        End If
    End Sub

    ''' <summary>
    ''' Serves both the button and the menu item. In single-payroll mode, a selected payroll that
    ''' passes CanSubmit is required. In multi-FPS mode no selection is needed because the
    ''' submission covers every payroll that needs one. The tax year used for the submission is
    ''' chosen before the importer is built.
    ''' </summary>
    Private Sub FPSBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FPSBtn.Click, FullPaymentSubmissionToolStripMenuItem.Click
        Dim MltyFPS As Boolean = Properties.MultiFPS
        If My.Application.AdvSetting.AllowSubmission Then
            Dim PRID As Long = SelectedPayrollID
            If Not MltyFPS And PRID <= 0 Then
                MsgBox("Please select a payroll.", MsgBoxStyle.Exclamation, "   Full Payment Submission")
                Exit Sub
            End If
            If Not MltyFPS And Not CanSubmit(PRID) Then
                MsgBox("Please check the payroll details.", MsgBoxStyle.Exclamation, "   Full Payment Submission - Missing Payroll Information")
                Exit Sub
            End If
            ' The default year is that of the current tax year start plus one year, i.e. the year
            ' in which the current tax year ends. Later branches may override it with a payroll's
            ' own stored end date or a year picked by the user.
            Dim UseTaxYrEndDate As Boolean = True
            Dim TaxYearEndDate As Date = GetCurrentTaxYearStartDate()
            Dim UseTaxYearEndDateYr As Integer
            TaxYearEndDate = TaxYearEndDate.AddYears(1)
            UseTaxYearEndDateYr = TaxYearEndDate.Year
            If MltyFPS Then
                Dim TaxYearEndDateStr As String = ""
                ' Counts the payrolls with submissions due and returns a date string by reference.
                ' With 0 nothing is submitted. With more than 1 the user picks the year, and
                ' cancelling aborts. With exactly 1 the returned end date is used when non-empty.
                Dim NoPayrolls = My.Application.DataCon.GetNoPayrollsTaxYearsThatReqSubs(TaxYearEndDateStr)
                If NoPayrolls = 0 Then
                    MsgBox("There are no submissions to be made.", MsgBoxStyle.Exclamation, "   Full Payment Submission")
                    UseTaxYrEndDate = False
                ElseIf NoPayrolls > 1 Then
                    Dim FPSTaxYrScr As New frmFPSTaxYr
                    FPSTaxYrScr.ShowDialog()
                    If FPSTaxYrScr.IsOK Then
                        UseTaxYearEndDateYr = FPSTaxYrScr.TaxYearEndDate.Year
                    Else
                        UseTaxYrEndDate = False
                    End If
                Else
                    If TaxYearEndDateStr <> "" Then
                        TaxYearEndDate = CDate(TaxYearEndDateStr)
                        UseTaxYearEndDateYr = TaxYearEndDate.Year
                    End If
                End If
            Else
                ' In single mode the selected payroll's own current tax year end date takes
                ' precedence over the default when it is not empty.
                Dim TaxYearEndDateStr As String = My.Application.DataCon.GetPayroll(PRID, Nothing).CurrTaxYrEndDate
                If TaxYearEndDateStr <> "" Then
                    TaxYearEndDate = CDate(TaxYearEndDateStr)
                    UseTaxYearEndDateYr = TaxYearEndDate.Year
                End If
            End If
            If UseTaxYrEndDate Then
                Dim PRImp As New VELROLIXGen.cFPSImport()
                PRImp.PRFileGenBACSHash = My.Application.AdvSetting.ShowBACSXRefBtn
                Call SetImporter(PRImp, UseTaxYearEndDateYr)
                PRImp.MultiFPS = MltyFPS
                ' The submission dialog opens only if the importer managed to load the payroll
                ' data for PRID. The multi-payroll or single-payroll dialog is then chosen by the
                ' same MultiFPS setting.
                If PRImp.LoadPayrollFile(My.Application.DataCon, PRID) Then
                    If MltyFPS Then
                        MSubFPS(PRImp, UseTaxYearEndDateYr)
                    Else
                        SubFPS(PRImp, UseTaxYearEndDateYr, PRID)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Configures the single-payroll FPS dialog with the importer, the data connection and this
    ''' form's callbacks for folder checks, sender checks, file moves, statistics and receipts, then
    ''' shows it. The payroll is preselected through AutosetPR, and the "include ceased" box mirrors
    ''' this form's inactive-payroll filter.
    ''' </summary>
    Private Sub SubFPS(FPSImporter As VELROLIXGen.cFPSImport, UseTaxYearEndDate As Integer, prID As Long)
        Dim FPSSub As New VELROLIXGen.FPS13
        FPSSub.ExtImporter = FPSImporter
        FPSSub.ValidateIRMark = True
        FPSSub.ValidateFolder = AddressOf ValidateFolder
        FPSSub.DataCon = My.Application.DataCon
        FPSSub.ValidSenderDetails = AddressOf ValidSenderDetails
        FPSSub.MoveFPS = AddressOf MoveFPS
        FPSSub.SubmitStatistics = AddressOf SubStats.SubmitStatistics
        FPSSub.MoveReceipt = AddressOf MoveReceipt
        FPSSub.NextFileName = AddressOf Properties.NextFileName
        FPSSub.LoadPRData = AddressOf PayrollsData.LoadPRData
        FPSSub.MoveReceipt2 = AddressOf MoveReceipt
        FPSSub.UpdStats = AddressOf SubStats.UpdateStatus
        FPSSub.ClearSubOnError = True
        FPSSub.ClearSub = AddressOf My.Application.DataCon.ClearSubmitted
        FPSSub.SubServer = Properties.SubServer
        FPSSub.SERVSTAT = Properties.SERVSTAT
        FPSSub.AppRef = "PRBASIC1"
        FPSSub.AppDataPath = Properties.AppDataPath
        FPSSub.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        FPSSub.IsVista = Properties.IsVista
        FPSSub.SubTyp = Properties.SubTyp
        FPSSub.FPSFolder = Properties.FPSFolder
        FPSSub.PRODNM = Properties.PRODNM
        FPSSub.PRODVER = Properties.PRODVER
        FPSSub.SetYearFlag = False
        FPSSub.CurrentTaxYearStartDate = CurrentTaxYearStartDate
        FPSSub.chkIncCeased.Checked = chkIncInactPR.Checked
        FPSSub.AutosetPR = prID
        FPSSub.TaxYear = UseTaxYearEndDate
        ' SetSub is turned off when the TESTINLIVE setting converts to True through StoB, and
        ' turned on otherwise.
        If StoB(Properties.TESTINLIVE) Then
            FPSSub.SetSub = False
        Else
            FPSSub.SetSub = True
        End If
        FPSSub.SetMissingLateReason = True
        FPSSub.ShowDialog()
        Dim Submitted As Boolean = FPSSub.Submitted
    End Sub

    ''' <summary>
    ''' Same set-up as SubFPS for the multi-payroll FPS dialog, without a preselected payroll or the
    ''' "include ceased" checkbox.
    ''' </summary>
    Private Sub MSubFPS(FPSImporter As VELROLIXGen.cFPSImport, UseTaxYearEndDate As Integer)
        Dim FPSSub As New VELROLIXGen.MPFPS13
        FPSSub.ExtImporter = FPSImporter
        FPSSub.ValidateIRMark = True
        FPSSub.ValidateFolder = AddressOf ValidateFolder
        FPSSub.DataCon = My.Application.DataCon
        FPSSub.ValidSenderDetails = AddressOf ValidSenderDetails
        FPSSub.MoveFPS = AddressOf MoveFPS
        FPSSub.SubmitStatistics = AddressOf SubStats.SubmitStatistics
        FPSSub.MoveReceipt = AddressOf MoveReceipt
        FPSSub.NextFileName = AddressOf Properties.NextFileName
        FPSSub.LoadPRData = AddressOf PayrollsData.LoadPRData
        FPSSub.AppDataPath = Properties.AppDataPath
        FPSSub.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        FPSSub.IsVista = Properties.IsVista
        FPSSub.SubTyp = Properties.SubTyp
        FPSSub.FPSFolder = Properties.FPSFolder
        FPSSub.PRODNM = Properties.PRODNM
        FPSSub.PRODVER = Properties.PRODVER
        FPSSub.SetYearFlag = False
        FPSSub.CurrentTaxYearStartDate = CurrentTaxYearStartDate
        FPSSub.MoveReceipt2 = AddressOf MoveReceipt
        FPSSub.UpdStats = AddressOf SubStats.UpdateStatus
        FPSSub.ClearSubOnError = True
        FPSSub.ClearSub = AddressOf My.Application.DataCon.ClearSubmitted
        FPSSub.SubServer = Properties.SubServer
        FPSSub.SERVSTAT = Properties.SERVSTAT
        FPSSub.AppRef = "PRBASIC1"
        FPSSub.TaxYear = UseTaxYearEndDate

        If StoB(Properties.TESTINLIVE) Then
            FPSSub.SetSub = False
        Else
            FPSSub.SetSub = True
        End If
        FPSSub.SetMissingLateReason = True
        FPSSub.ShowDialog()
        Dim Submitted As Boolean = FPSSub.Submitted
    End Sub

    ''' <summary>
    ''' Needs a selected payroll that passes CanSubmit. In the standard edition the payroll's P32
    ''' figures are recalculated for its tax year before the EPS dialog opens, so the summary uses
    ''' current totals.
    ''' </summary>
    Private Sub EPSBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EPSBtn.Click, EmployerPaymentSummaryToolStripMenuItem.Click
        If My.Application.AdvSetting.AllowSubmission Then
            Dim PRID As Long = SelectedPayrollID
            If PRID <= 0 Then
                MsgBox("Please select a payroll.", MsgBoxStyle.Exclamation, "   Employer Payment Summary")
                Exit Sub
            End If
            If Not CanSubmit(PRID) Then
                MsgBox("Please check the payroll details.", MsgBoxStyle.Exclamation, "   Employer Payment Summary - Missing Payroll Information")
                Exit Sub
            End If
            If IsStandard Then
                Dim TaxYearEndDateStr As String = My.Application.DataCon.GetPayroll(PRID, Nothing).CurrTaxYrEndDate
                ' An empty stored end date falls back to a fixed tax year end. The start is the
                ' end minus one year plus one day, so an end on the 5th gives a start on the 6th
                ' of the same month a year earlier, formatted yyyy-MM-dd for Recalc.
                If TaxYearEndDateStr = "" Then TaxYearEndDateStr = "2014-04-05"
                Dim TaxYearEndDate As Date = CDate(TaxYearEndDateStr)
                Dim TaxYearStartDate As Date = TaxYearEndDate.AddYears(-1)
                Dim TaxYear As String = Format(TaxYearStartDate.AddDays(1), "yyyy-MM-dd")
                P32Calc.Recalc(PRID, TaxYear)
            End If
            Dim EPS As New VELROLIXGen.EPS
            Call SetEPSFormDetails(EPS, PRID)
            EPS.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Wires the EPS dialog to the shared data connection, folders and callbacks. AutoLoadData is
    ''' only set when a payroll ID of 0 or more is supplied, so the default of -1 opens the dialog
    ''' without loading any payroll.
    ''' </summary>
    Private Sub SetEPSFormDetails(frm As VELROLIXGen.EPS, Optional prID As Long = -1)
        frm.GetALDetails = AddressOf PayrollsData.LoadALData
        frm.IsALNotRequired = AddressOf PayrollsData.IsALNotReq
        frm.ValidateFolder = AddressOf ValidateFolder
        frm.DataCon = My.Application.DataCon
        frm.ValidSenderDetails = AddressOf ValidSenderDetails
        frm.ValidateIRMark = True
        frm.chkIncCeased.Checked = chkIncInactPR.Checked
        frm.AutoLoadData = prID >= 0
        frm.AutosetPR = prID
        frm.AppDataPath = Properties.AppDataPath
        frm.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        frm.IsVista = Properties.IsVista
        frm.SubTyp = Properties.SubTyp
        frm.AppRef = My.Application.AppRef
        frm.EPSFolder = Properties.EPSFolder
        frm.PRODNM = Properties.PRODNM
        frm.PRODVER = Properties.PRODVER
        frm.SetYearFlag = False
        frm.CurrentTaxYearStartDate = CurrentTaxYearStartDate
        frm.MoveEPS = AddressOf MoveEPS
        frm.SubmitStatistics = AddressOf SubStats.SubmitStatistics
        frm.MoveReceipt = AddressOf MoveReceipt
        frm.NextFileName = AddressOf Properties.NextFileName
        frm.LoadPRData = AddressOf PayrollsData.LoadPRData
    End Sub

    ''' <summary>
    ''' Loads the sender ID and password for the payroll, then checks them in order. A missing ID,
    ''' then a missing password, each show a message and return False. Otherwise the result is True
    ''' only when AdvSetting.PromptForDetails is set.
    ''' </summary>
    Private Function ValidSenderDetails(ByVal prID As Integer) As Boolean
        Dim SenderID As String = ""
        Dim SenderPassword As String = ""
        LoadSender(prID, SenderID, SenderPassword)
        Dim canSub As Boolean = False
        If Not My.Application.AdvSetting.ReqSenderID And SenderID = "" Then
            MsgBox("The selected payroll is missing a sender ID.", MsgBoxStyle.Exclamation, "   Missing File")
        ElseIf Not My.Application.AdvSetting.ReqSenderPassword And SenderPassword = "" Then
            MsgBox("The selected payroll is missing a sender password.", MsgBoxStyle.Exclamation, "   Missing File")
        ElseIf My.Application.AdvSetting.PromptForDetails Then
            canSub = True
        End If
        Return canSub
    End Function

    ''' <summary>
    ''' Fills SN and SP with the sender credentials for payroll i, or leaves both empty when i &lt;=
    ''' 0. Values held in the application settings take precedence. When either is empty, test mode
    ''' uses fixed placeholder text, while live mode uses the payroll's stored value passed through
    ''' AdvSetting.StringDec.
    ''' </summary>
    Private Sub LoadSender(ByRef i As Integer, ByRef SN As String, ByRef SP As String)
        Dim PayDB As SolveTo.Payroll
        SN = ""
        SP = ""
        If i > 0 Then
            PayDB = My.Application.DataCon.GetPayroll(i, Nothing)
            SN = My.Application.AdvSetting.SenderID
            SP = My.Application.AdvSetting.SenderPassword
            If TestMode Then
                If SN = "" Then SN = "YOUR_TEST_SENDER_ID"
                If SP = "" Then SP = "YOUR_TEST_SENDER_PASSWORD"
            Else
                If SN = "" Then SN = My.Application.AdvSetting.StringDec(PayDB.SenderID)
                If SP = "" Then SP = My.Application.AdvSetting.StringDec(PayDB.SenderPassword)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The selected ID is reduced by 1, so "none selected" becomes -1 and triggers the message. The
    ''' reduced value is what P32 entry Init receives.
    ''' </summary>
    Private Sub AEP32Btn_Click(sender As System.Object, e As EventArgs) Handles AEP32Btn.Click
        Dim prID As Long = SelectedPayrollID - 1
        If prID < 0 Then
            MsgBox("Please select a payroll", MsgBoxStyle.Exclamation, "   P32 Entry")
        Else
            Dim P32Scr As New P32
            P32Scr.Init(prID)
            P32Scr.ShowDialog()
        End If
    End Sub

    Private Sub PrintP32Btn_Click(sender As Object, e As EventArgs) Handles PrintP32Btn.Click
        Dim prID As Long = SelectedPayrollID
        If prID <= 0 Then
            MsgBox("Please select a payroll", MsgBoxStyle.Exclamation, "   Print P32")
        Else
            PrintP32(prID)
        End If
    End Sub

    Private Sub PrintPaySlipsBtn_Click(sender As Object, e As EventArgs) Handles PrintPaySlipsBtn.Click
        Dim prID As Long = SelectedPayrollID
        If prID <= 0 Then
            MsgBox("Please select a payroll", MsgBoxStyle.Exclamation, "   Issue Payslips")
        Else
            ' Using disposes the payslip dialog once it is closed.
            Using PS1 As Payslips = New Payslips
                PS1.LoadRec(prID)
                PS1.ShowDialog()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Prints the P11 for the selected employee. IDs are reduced by 1 for the "none selected" test
    ''' and increased again for each lookup. Any exception resets the printer progress, when a
    ''' printer object exists, and is shown as a message instead of being raised.
    ''' </summary>
    Private Sub PrintP11Button_Click(sender As System.Object, e As System.EventArgs) Handles PrintP11Button.Click
        Dim TmpPrinting As FensaVio.TemplatePrinter = Nothing
        Try
            Dim prID As Long = SelectedPayrollID - 1
            Dim peID As Long = SelectedpayrollEmployeeID - 1
            If peID < 0 Then
                MsgBox("Please select " & PEmpText, MsgBoxStyle.Exclamation, "   Print P11")
            Else
                Dim TaxYearEndDateStr As String = My.Application.DataCon.GetPayroll(prID + 1, Nothing).CurrTaxYrEndDate
                ' An empty stored end date falls back to a fixed tax year end. The start is one
                ' year earlier plus one day, and both dates bound the payments collected by
                ' GetP11Data.
                If TaxYearEndDateStr = "" Then TaxYearEndDateStr = "2014-04-05"
                Dim TaxYearEndDate As Date = CDate(TaxYearEndDateStr)
                Dim TaxYearStartDate As Date = TaxYearEndDate.AddYears(-1).AddDays(1)
                Dim P11 As SolveTo.P11HdrData = GetP11Data(prID + 1, peID + 1, TaxYearStartDate, TaxYearEndDate)
                TmpPrinting = New FensaVio.TemplatePrinter
                TmpPrinting.AppDataPathString = Properties.AppDataPath
                TmpPrinting.CurrentTaxYearStartDate = TaxYearStartDate
                ' Printing happens only when the printer is prepared and the P11 template loads
                ' with its configured offsets. Progress is reset after printing succeeds.
                If TmpPrinting.PrepPrinter(PRINTPAYSLIPSASSINLGEDOCUMENT, 1, True) AndAlso TmpPrinting.LoadTemplate("P11", Properties.XOffSet("P11"), Properties.YOffSet("P11")) Then
                    Dim Emp As SolveTo.Employee = My.Application.DataCon.GetEmployee(prID + 1, peID + 1)
                    ' Forenames are joined with a space and trimmed, so a missing second forename
                    ' leaves no trailing space.
                    TmpPrinting.PrintP11(P11, False, Emp.PayId, Emp.NINO, Emp.Ttl, Emp.Sur, Trim(Emp.Fore1 & " " & Emp.Fore2), Emp.Initials, StoB(Emp.PaymentToNonInd))
                    TmpPrinting.ResetProg()
                End If
            End If
        Catch ex As Exception
            If TmpPrinting IsNot Nothing Then TmpPrinting.ResetProg()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Print P11")
        End Try
    End Sub


    ''' <summary>
    ''' Any change to an employee filter box or the leavers checkbox re-runs the employee listing at
    ''' once.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles findEmpSurn.TextChanged, chkIncLeft.CheckedChanged, findEmpNINO.TextChanged, findEmpWkNo.TextChanged
        ListEmp()
    End Sub

    ''' <summary>
    ''' Refills the checklist and shows it modelessly, level with this form's top edge and
    ''' immediately to its right.
    ''' </summary>
    Private Sub ProcCheckListBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcCheckListBtn.Click
        ProcCheckList.CheckedListBox1.Items.Clear()
        ProcCheckList.CheckedListBox1.Items.Add("Select payroll")
        ProcCheckList.CheckedListBox1.Items.Add("Check all required employees included")
        ProcCheckList.CheckedListBox1.Items.Add("Enter Pay")

        ProcCheckList.Top = Top
        ProcCheckList.Left = Left + Width
        ProcCheckList.Show()
    End Sub

    Private Sub AboutToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        aboutVELROLIX.ShowDialog()
    End Sub


    Private Sub HMRWebsiteRTIGuidanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HMRWebsiteRTIGuidanceToolStripMenuItem.Click
        System.Diagnostics.Process.Start(RTIGuide)
    End Sub

    Private Sub ContactUsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactUsToolStripMenuItem.Click
        System.Diagnostics.Process.Start(ContactUs)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Needs submission rights and a selected payroll. The notifications dialog gets the data
    ''' connection, the folder for each notification type and callbacks for file naming, folder
    ''' validation, moving files, loading payroll data and tax code updates.
    ''' </summary>
    Private Sub NotificationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NotificationsToolStripMenuItem.Click
        If Not My.Application.AdvSetting.AllowSubmission Then Exit Sub
        Dim PRID As Long = SelectedPayrollID
        If PRID <= 0 Then
            MsgBox("Please select a payroll", MsgBoxStyle.Exclamation, "   Notifications")
            Exit Sub
        End If
        Dim DPSs As New HSDDPS.frmDPS
        DPSs.AppSettingsFile = Properties.SettingsFile
        DPSs.SettingsFile = Properties.UserSettingsFile
        DPSs._DataCon = My.Application.DataCon
        DPSs.TestMode = TestMode
        DPSs.RTINOTFolder = Properties.RTINOTFolder
        DPSs.P9NOTFolder = Properties.P9NOTFolder
        DPSs.P6NOTFolder = Properties.P6NOTFolder
        DPSs.SL1NOTFolder = Properties.SL1NOTFolder
        DPSs.SL2NOTFolder = Properties.SL2NOTFolder
        DPSs.PGL1NOTFolder = Properties.PGL1NOTFolder
        DPSs.PGL2NOTFolder = Properties.PGL2NOTFolder
        DPSs.ARNOTFolder = Properties.ARNOTFolder
        DPSs.NOTNOTFolder = Properties.NOTNOTFolder
        DPSs.SERVSTAT = Properties.SERVSTAT
        DPSs.VENDORID = Properties.VENDORID
        DPSs.DPSNextFileName = AddressOf Properties.DPSNextFileName
        DPSs.ValidateFolder = AddressOf ValidateFolder
        DPSs.MenuForm = Me
        DPSs.MoveDPS = AddressOf MoveDPS
        DPSs.LoadPRDataForDPS = AddressOf PayrollsData.LoadPRDataForDPS
        DPSs.TaxCodeUpd = AddressOf DPS_Updates.TaxCodesUpd
        DPSs.AutosetPR = PRID
        DPSs.ShowDialog()
    End Sub


    ''' <summary>
    ''' Reads node S from N, using Value for attributes and InnerText otherwise. A missing node, a
    ''' null N or non-numeric text leaves the textbox empty. Numeric text is shown through FormatC
    ''' after conversion to Decimal.
    ''' </summary>
    Private Sub getVal(ByVal N As Xml.XmlNode, ByRef TB As TextBox, ByVal S As String)
        Dim N1 As Xml.XmlNode = Nothing
        If Not N Is Nothing Then N1 = N.SelectSingleNode(S)
        Dim TmpStr As String
        If N1 Is Nothing Then
            TmpStr = ""
        ElseIf N1.NodeType = Xml.XmlNodeType.Attribute Then
            TmpStr = N1.Value
        Else
            TmpStr = N1.InnerText
        End If
        If IsNumeric(TmpStr) Then TmpStr = FormatC(CDec(TmpStr)) Else TmpStr = ""
        TB.Text = TmpStr
    End Sub


    ''' <summary>
    ''' Expects zero-based IDs and adds 1 to each before the query. EnterPayDetsBtn_Click passes its
    ''' selected IDs already reduced by 1.
    ''' </summary>
    Private Function HasNonSubmittedPayments(prID As Integer, empID As Integer) As Boolean
        Return My.Application.DataCon.HasNonSubmittedNonRefPayments(prID + 1, empID + 1)
    End Function

    ''' <summary>
    ''' When either the sender ID or the sender password is required by settings, every contact and
    ''' credential field must be filled (ProvideValid). Otherwise only the payroll's DoNotSubmit
    ''' flag decides.
    ''' </summary>
    Private Function CanSubmit(ByVal prID As Integer) As Boolean
        Dim SNEnabled As Boolean = My.Application.AdvSetting.ReqSenderID
        Dim SPEnabled As Boolean = My.Application.AdvSetting.ReqSenderPassword
        If SNEnabled Or SPEnabled Then
            Return ProvideValid(prID)
        Else
            Return Not My.Application.DataCon.GetPayroll(prID, Nothing).DoNotSubmit
        End If
    End Function

    ''' <summary>
    ''' Loads all payroll contact, address and credential fields by reference, then returns False if
    ''' any of six are empty: telephone, sender email, PAYE reference, contact name, sender ID and
    ''' sender password. Address fields are loaded but not checked.
    ''' </summary>
    Private Function ProvideValid(ByVal prID As Integer) As Boolean
        Dim SubYes As Boolean = True
        Dim SenderID As String = ""
        Dim SenderPassword As String = ""
        Dim EmployerPAYEref As String = ""
        Dim SenderEmailAddress As String = ""
        Dim EmployerTelephonenumber As String = ""
        Dim EmployerContactName As String = ""
        Dim EmployerAOref As String = ""
        Dim HMRCofficenumber As String = ""
        Dim EmployerAccountsOfficeRef As String = ""
        Dim AOCode As String = ""
        Dim OtherName As String = ""
        Dim Company As String = ""
        Dim Department As String = ""
        Dim BuildingName As String = ""
        Dim BuildingNumber As String = ""
        Dim StreetName1 As String = ""
        Dim StreetName2 As String = ""
        Dim TownName As String = ""
        Dim CountyName As String = ""
        Dim Postcode As String = ""

        PayrollsData.LoadPRData(prID, SenderID, SenderPassword, EmployerPAYEref, SenderEmailAddress, EmployerTelephonenumber, EmployerContactName, EmployerAOref, HMRCofficenumber, EmployerAccountsOfficeRef, AOCode, OtherName, Company, Department, BuildingName, BuildingNumber, StreetName1, StreetName2, TownName, CountyName, Postcode)

        If EmployerTelephonenumber = "" Then SubYes = False
        If SenderEmailAddress = "" Then SubYes = False
        If EmployerPAYEref = "" Then SubYes = False
        If EmployerContactName = "" Then SubYes = False
        If SenderID = "" Then SubYes = False
        If SenderPassword = "" Then SubYes = False
        Return SubYes
    End Function

    ''' <summary>
    ''' Works out the payroll's tax year start from its stored end date, falling back to a fixed end
    ''' date when none is stored. That start picks the template, and the yyyy-MM-dd string of the
    ''' start is passed to P32Calc.Recalc. Starts from a fixed threshold onward use the P32NOSSP
    ''' template, while the printer offsets are always read under the "P32" key.
    ''' </summary>
    Private Sub PrintP32(m_pr As Integer)
        Dim TaxYearEndDateStr As String = My.Application.DataCon.GetPayroll(m_pr, Nothing).CurrTaxYrEndDate
        If TaxYearEndDateStr = "" Then TaxYearEndDateStr = "2014-04-05"
        Dim TaxYearEndDate As Date = CDate(TaxYearEndDateStr)
        Dim TaxYearStartDate As Date = TaxYearEndDate.AddYears(-1).AddDays(1)
        Dim asa As String = Format(TaxYearStartDate, "yyyy-MM-dd")
        Dim YearChoice As MsgBoxResult
        If YearChoice = MsgBoxResult.No Then
            TaxYearStartDate = TaxYearStartDate.AddYears(-1)
        End If
        Dim TmpPrinting As New FensaVio.TemplatePrinter
        TmpPrinting.AppDataPathString = Properties.AppDataPath
        TmpPrinting.CurrentTaxYearStartDate = TaxYearStartDate
        Dim P32Template As String = "P32"
        If TaxYearStartDate >= #4/6/2014# Then P32Template = "P32NOSSP"
        ' Progress is reset whenever the printer was prepared, even if the template then failed to
        ' load.
        If TmpPrinting.PrepPrinter(PRINTPAYSLIPSASSINLGEDOCUMENT, 1, True) Then
            If TmpPrinting.LoadTemplate(P32Template, Properties.XOffSet("P32"), Properties.YOffSet("P32")) Then
                Dim PayDB As SolveTo.Payroll = My.Application.DataCon.GetPayroll(m_pr, Nothing)
                Dim P32Rcds As SolveTo.P32Rec() = P32Calc.Recalc(m_pr, asa)
                Dim P32Vals As FensaVio.TemplatePrinter.P32Vals() = GetP32Vals(P32Rcds)
                TmpPrinting.PrintP32(TaxYearStartDate, PayDB.payrollName, PayDB.TaxRef, PayDB.HMRCPAYERef, PayDB.empName, P32Vals)
            End If
            TmpPrinting.ResetProg()
        End If
    End Sub


    ''' <summary>
    ''' Turns the 12 monthly P32 records into 17 printable rows: slots 0 to 15 hold four quarters of
    ''' three months each followed by that quarter's total, and slot 16 holds the grand total. P is
    ''' read from index 1 to 12, so element 0 is never used.
    ''' </summary>
    Private Function GetP32Vals(P As SolveTo.P32Rec()) As FensaVio.TemplatePrinter.P32Vals()
        Dim P32Vals(16) As FensaVio.TemplatePrinter.P32Vals
        Const TLUp As Integer = 12
        Const TLDwn As Integer = 1
        ' Maps month i to its row slot, skipping the quarter slots 3, 7, 11 and 15. For example,
        ' month 4 goes to slot 4, labelled "4" in T, and month 7 goes to slot 8, labelled "7".
        ' Entry 0 is a placeholder because the loop starts at 1.
        Dim tLAct() As Integer = New Integer() {-1, 0, 1, 2, 4, 5, 6, 8, 9, 10, 12, 13, 14}
        Dim T() As String = New String() {"1", "2", "3", "Q1", "4", "5", "6", "Q2", "7", "8", "9", "Q3", "10", "11", "12", "Q4", "GT"}

        For i = TLDwn To TLUp
            Dim tL As Integer = tLAct(i)
            P32Vals(tL) = New FensaVio.TemplatePrinter.P32Vals(T(tL))
            P32Vals(tL).FullIncTax = ""
            ' Full income tax is left blank unless either tax component is non-empty. In that case
            ' it is their sum, so 100 and 20.50 give FormatC(120.50).
            If P(i).IncTaxSubCont <> "" Or P(i).PAYEIncTax <> "" Then P32Vals(tL).FullIncTax = FormatC(CDecS(P(i).IncTaxSubCont) + CDecS(P(i).PAYEIncTax))
            P32Vals(tL).NetIncTax = ""
            ' Net income tax adds student loan deductions to the full figure and is left blank
            ' only when both are empty.
            If P32Vals(tL).FullIncTax <> "" Or P(i).StudLoanDeds <> "" Then P32Vals(tL).NetIncTax = FormatC(CDecS(P32Vals(tL).FullIncTax) + CDecS(P(i).StudLoanDeds))
            P32Vals(tL).REF = T(tL)
            P32Vals(tL).IncTax = FormatC(P(i).IncTaxSubCont)
            P32Vals(tL).StudLoanDedns = FormatC(P(i).StudLoanDeds)
            P32Vals(tL).IncTaxSCDeds = FormatC(P(i).PAYEIncTax)
            P32Vals(tL).GrossNICs = FormatC(P(i).GrossNICs)
            P32Vals(tL).SSPRec = FormatC(P(i).SSPRec)
            P32Vals(tL).SMPRec = FormatC(P(i).SMPRec)
            P32Vals(tL).SMPNIC = FormatC(P(i).SMPNIComp)
            P32Vals(tL).OSPPRec = FormatC(P(i).OSPPRec)
            P32Vals(tL).OSPPNIC = FormatC(P(i).OSPPNIComp)
            P32Vals(tL).ASPPRec = FormatC(P(i).ASPPRec)
            P32Vals(tL).ASPPNIC = FormatC(P(i).ASPPNIComp)
            P32Vals(tL).SAPRec = FormatC(P(i).SAPRec)
            P32Vals(tL).SAPNIC = FormatC(P(i).SAPNIComp)
            P32Vals(tL).SPBPRec = FormatC(P(i).SPBPRec)
            P32Vals(tL).SPBPNIC = FormatC(P(i).SPBPNIComp)
            ' The shared-parental row combines three record fields, ASPP, SPBP and SNCP, and the
            ' NIC compensation row combines their three NIC counterparts.
            P32Vals(tL).ShPAndPBPRec = FormatC(CDecS(P(i).ASPPRec) + CDecS(P(i).SPBPRec) + CDecS(P(i).SNCPRec))
            P32Vals(tL).ShPAndPBPNIC = FormatC(CDecS(P(i).ASPPNIComp) + CDecS(P(i).SPBPNIComp) + CDecS(P(i).SNCPNIComp))
            P32Vals(tL).TotDedns = FormatC(P(i).TotDedsFromNICs)
            P32Vals(tL).NetNICs = FormatC(P(i).NetNICs)
            P32Vals(tL).AmountDue = FormatC(P(i).AmountDue)
        Next
        ' Builds each quarter row from the three month rows just before it: slot 3 from 0 to 2,
        ' slot 7 from 4 to 6, slot 11 from 8 to 10 and slot 15 from 12 to 14.
        For tL = 3 To 15 Step 4
            P32Vals(tL) = New FensaVio.TemplatePrinter.P32Vals(T(tL), P32Vals(tL - 3), P32Vals(tL - 2), P32Vals(tL - 1))
        Next
        ' The grand total row is built from the four quarter rows, not from the twelve months.
        P32Vals(16) = New FensaVio.TemplatePrinter.P32Vals(T(16), P32Vals(3), P32Vals(7), P32Vals(11), P32Vals(15))
        Return P32Vals
    End Function

    ''' <summary>
    ''' The prompt shows where the backup will go and defaults to Cancel. The data connection is
    ''' closed for the copy and reopened whether or not the backup succeeded.
    ''' </summary>
    Private Sub BackUpMenuItem_Click(sender As Object, e As EventArgs) Handles BackUpMenuItem.Click
        Dim cB As New HSDRTIBackUp.cBackUp()
        cB.AppDataPath = Properties.AppDataPath
        cB.UserSettings = Properties.UserSettingsFile
        cB.AppName = My.Application.Info.ProductName

        If MsgBox("This will create a copy of the payroll data and submission files in [" & cB.NextLocation & "].", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, "   Create Backup") = MsgBoxResult.Ok Then
            My.Application.DataCon.Close()
            If cB.BackUpProcess() Then
                MsgBox("Backup [" & cB.Location & "] has successfully been created", MsgBoxStyle.Exclamation, "   Create Backup")
            Else
                MsgBox("Failed to create Backup.", MsgBoxStyle.Exclamation, "   Create Backup")
            End If
            My.Application.DataCon.Open()
        End If
    End Sub

    Private Sub RunPayrolToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RunPRBtn.Click, RunPayrollToolStripMenuItem.Click
        RunPayroll()
    End Sub

    ''' <summary>
    ''' A payroll must be selected. The run-payroll wizard receives the data connection, the rates
    ''' file, the current tax year start and two callbacks for showing and adding payment screens.
    ''' </summary>
    Private Sub RunPayroll()
        Dim PRID As Long = SelectedPayrollID
        If PRID <= 0 Then
            MsgBox("Please select the payroll that is to be ran.", MsgBoxStyle.Exclamation, "   Run Payroll")
            Exit Sub
        End If

        Dim RunPR As New TalviVio.cRunPayroll(My.Application.DataCon, Properties.RatesFile, EmpText, AddressOf LoadPaymentScreen, IsPension, CurrentTaxYearStartDate, AddressOf AddPaymentScreen)
        RunPR.BeginWizard(PRID)
    End Sub


    ''' <summary>
    ''' Shows the submission history with the data connection's payroll-list populator and the
    ''' shared receipt, file-naming, status-update and clear-on-error callbacks.
    ''' </summary>
    Private Sub SubmissionHistoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SubmissionHistoryToolStripMenuItem.Click
        Dim SubHistory As New VELROLIXSubmitter.SubHist
        SubHistory.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        SubHistory.AppRef = My.Application.AppRef
        SubHistory.AppDataPath = Properties.AppDataPath
        SubHistory.SubServer = Properties.SubServer
        SubHistory.SERVSTAT = Properties.SERVSTAT
        SubHistory.PopulatePRCB = AddressOf My.Application.DataCon.PopulatePRCB
        SubHistory.LoadPRDataForDPS = AddressOf PayrollsData.LoadPRDataForDPS

        SubHistory.MoveReceipt = AddressOf MoveXSL.MoveReceipt
        SubHistory.NextFileName = AddressOf Properties.NextFileName
        SubHistory.ClearSubOnError = True
        SubHistory.ClearSub = AddressOf My.Application.DataCon.ClearSubmitted
        SubHistory.UpdStats = AddressOf SubStats.UpdateStatus
        SubHistory.ShowDialog()
    End Sub

    ''' <summary>
    ''' Gives the FPS importer a fresh file-open dialog, the folder and file callbacks, and the tax
    ''' year to use. It must run before LoadPayrollFile in FPSBtn_Click.
    ''' </summary>
    Private Sub SetImporter(obj As VELROLIXGen.cFPSImport, UseTaxYearEndDate As Integer)
        Dim CDGOpen As OpenFileDialog = New OpenFileDialog
        obj.CDGOpen = CDGOpen
        obj.IsPensions = IsPensions
        obj.MoveFPS = AddressOf MoveFPS
        obj.SubmitStatistics = AddressOf SubStats.SubmitStatistics
        obj.MoveReceipt = AddressOf MoveReceipt
        obj.NextFileName = AddressOf Properties.NextFileName
        obj.LoadPRData = AddressOf PayrollsData.LoadPRData
        obj.AppDataPath = Properties.AppDataPath
        obj.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        obj.IsVista = Properties.IsVista
        obj.SubTyp = Properties.SubTyp
        obj.FPSFolder = Properties.FPSFolder
        obj.PRODNM = Properties.PRODNM
        obj.PRODVER = Properties.PRODVER
        obj.SetYearFlag = False
        obj.UseTaxYearEnd = UseTaxYearEndDate
        obj.CurrentTaxYearStartDate = CurrentTaxYearStartDate
    End Sub

    Private Sub ProcessYearEndMenuItem_Click(sender As Object, e As EventArgs) Handles ProcessYearEndMenuItem.Click
        Dim PY As New ProcYrEnd
        PY.ShowDialog(Me)
    End Sub

    Private Sub PrintP6osToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintP6osToolStripMenuItem.Click
        Dim Pr60Data As New PrintP60s
        Pr60Data.ShowDialog()
    End Sub


    ''' <summary>
    ''' Requires submission rights. The selected payroll ID, or 0 when none is selected, is passed
    ''' as AutoSelPRID, along with the sender requirement flags and file callbacks.
    ''' </summary>
    Private Sub NINumberVerificationRequestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NINumberVerificationRequestToolStripMenuItem.Click
        If Not My.Application.AdvSetting.AllowSubmission Then Exit Sub
        Dim prID As Long = SelectedPayrollID
        Dim NVR As New VELROLIXGen.NVREmp
        NVR.ReqPwd = My.Application.AdvSetting.ReqSenderPassword
        NVR.ReqSndrID = My.Application.AdvSetting.ReqSenderID
        NVR.ValidateFolder = AddressOf ValidateFolder
        NVR.DataCon = My.Application.DataCon
        NVR.ValidSenderDetails = AddressOf ValidSenderDetails
        NVR.MoveNVR = AddressOf MoveNVR
        NVR.SubmitStatistics = AddressOf SubStats.SubmitStatistics
        NVR.MoveReceipt = AddressOf MoveReceipt
        NVR.NextFileName = AddressOf Properties.NextFileName
        NVR.LoadPRData = AddressOf PayrollsData.LoadPRData
        NVR.AppDataPath = Properties.AppDataPath
        NVR.APP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        NVR.IsVista = Properties.IsVista
        NVR.SubTyp = Properties.SubTyp
        NVR.NVRFolder = Properties.NVRFolder
        NVR.PRODNM = Properties.PRODNM
        NVR.PRODVER = Properties.PRODVER
        NVR.CurrentTaxYearStartDate = CurrentTaxYearStartDate
        NVR.AutoSelPRID = prID
        NVR.ShowDialog()
    End Sub


    ''' <summary>
    ''' Collects the P11 header from the payroll and employee records. It then adds each employment
    ''' payment whose date lies within the tax year bounds, inclusive, and finally sorts the rows.
    ''' An exception during the loop is caught and discarded, so the header is still returned with
    ''' whatever rows were added.
    ''' </summary>
    Private Function GetP11Data(prID As Long, empID As Long, TYSD As Date, TYED As Date) As SolveTo.P11HdrData
        Dim PayDB As SolveTo.Payroll = My.Application.DataCon.GetPayroll(prID, Nothing)
        Dim EmpDB As SolveTo.Employee = My.Application.DataCon.GetEmployee(prID, empID)
        Dim P11EmpData As SolveTo.P11Employment() = My.Application.DataCon.GetP11Employments(prID, empID, TYSD, TYED)
        Dim P11Vals As New SolveTo.P11HdrData
        ' The tax year label is the start year in four digits and the end year in two, joined by a
        ' hyphen.
        P11Vals.TAXYR = Format(TYSD, "yyyy") & "-" & Format(TYED, "yy")
        P11Vals.EMPNAME = PayDB.payrollName
        P11Vals.SUR = EmpDB.Sur
        P11Vals.NINO = EmpDB.NINO
        P11Vals.STARTDATE = EmpDB.StartDate
        P11Vals.TAXCD = EmpDB.TaxCode
        P11Vals.W1M1 = EmpDB.BasisNonCumulative
        P11Vals.AOREF = PayDB.TaxRef
        P11Vals.OFFNO = PayDB.HMRCOfficeNo
        P11Vals.OFFREF = PayDB.HMRCOfficeRef
        P11Vals.FORES = EmpDB.Fore1
        ' Both forenames are joined with a space only when both are present. If the result is
        ' empty, the initials are used instead.
        If EmpDB.Fore1 <> "" And EmpDB.Fore2 <> "" Then P11Vals.FORES = EmpDB.Fore1 & " " & EmpDB.Fore2 Else P11Vals.FORES = EmpDB.Fore1 & EmpDB.Fore2
        If P11Vals.FORES = "" Then P11Vals.FORES = EmpDB.Initials
        P11Vals.DOB = EmpDB.BirthDate
        P11Vals.LEAVEDATE = EmpDB.LeavingDate
        P11Vals.StartDateInTaxYear = IsStartDateInTaxYear(EmpDB.StartDate, EmpDB.P45LeavingDate, TYSD, TYED)
        P11Vals.P45GrossPay = EmpDB.P45TotalPay
        P11Vals.P45Tax = EmpDB.P45TotalTax
        P11Vals.HasStudentLoans = False
        P11Vals.PAYID = EmpDB.PayId

        Try
            ' The branches below pass different argument layouts to SetData, chosen by the tax
            ' year start from newest to oldest. Only the newest branch adds SNCP to SPBP in the
            ' final argument. The third branch passes PT in the LELPT position and PTUAP plus ST
            ' in the PTUAP position. ASPP and ShPP are always passed as one sum.
            For pmts = 0 To UBound(P11EmpData)
                Dim pmtdt As Date = CDate(P11EmpData(pmts).PmtDate)
                If pmtdt >= TYSD And pmtdt <= TYED Then
                    ' The student loan flag is set by any in-year payment with a positive SLD and
                    ' is never reset within the loop.
                    If CDecS(P11EmpData(pmts).SLD) > 0 Then P11Vals.HasStudentLoans = True
                    If TYSD >= #4/6/2025# Then
                        P11Vals.SetData(P11EmpData(pmts).PmtDate, P11EmpData(pmts).WeekNo, P11EmpData(pmts).MonthNo, CDecS(P11EmpData(pmts).GROSS), CDecS(P11EmpData(pmts).LEL), CDecS(P11EmpData(pmts).PT), CDecS(P11EmpData(pmts).ST), CDecS(P11EmpData(pmts).LELPT), CDecS(P11EmpData(pmts).PTUAP), CDecS(P11EmpData(pmts).UAPUEL), CDecS(P11EmpData(pmts).TOTALCONT),
CDecS(P11EmpData(pmts).EMPEECONT), CDecS(P11EmpData(pmts).EMPERCONT), CDecS(P11EmpData(pmts).SSP), CDecS(P11EmpData(pmts).SMP), CDecS(P11EmpData(pmts).OSPP), CDecS(P11EmpData(pmts).ASPP) + CDecS(P11EmpData(pmts).ShPP), CDecS(P11EmpData(pmts).SAP), CDecS(P11EmpData(pmts).SLD), CDecS(P11EmpData(pmts).PAYINCSTAT), CDecS(P11EmpData(pmts).PAYTD), CDecS(P11EmpData(pmts).TAX), CDecS(P11EmpData(pmts).SPBP) + CDecS(P11EmpData(pmts).SNCP))
                    ElseIf TYSD >= #4/6/2020# Then
                        P11Vals.SetData(P11EmpData(pmts).PmtDate, P11EmpData(pmts).WeekNo, P11EmpData(pmts).MonthNo, CDecS(P11EmpData(pmts).GROSS), CDecS(P11EmpData(pmts).LEL), CDecS(P11EmpData(pmts).PT), CDecS(P11EmpData(pmts).ST), CDecS(P11EmpData(pmts).LELPT), CDecS(P11EmpData(pmts).PTUAP), CDecS(P11EmpData(pmts).UAPUEL), CDecS(P11EmpData(pmts).TOTALCONT),
CDecS(P11EmpData(pmts).EMPEECONT), CDecS(P11EmpData(pmts).EMPERCONT), CDecS(P11EmpData(pmts).SSP), CDecS(P11EmpData(pmts).SMP), CDecS(P11EmpData(pmts).OSPP), CDecS(P11EmpData(pmts).ASPP) + CDecS(P11EmpData(pmts).ShPP), CDecS(P11EmpData(pmts).SAP), CDecS(P11EmpData(pmts).SLD), CDecS(P11EmpData(pmts).PAYINCSTAT), CDecS(P11EmpData(pmts).PAYTD), CDecS(P11EmpData(pmts).TAX), CDecS(P11EmpData(pmts).SPBP))
                    ElseIf TYSD >= #4/6/2015# Then
                        P11Vals.SetData(P11EmpData(pmts).PmtDate, P11EmpData(pmts).WeekNo, P11EmpData(pmts).MonthNo, CDecS(P11EmpData(pmts).GROSS), CDecS(P11EmpData(pmts).LEL), CDecS(P11EmpData(pmts).PT), CDecS(P11EmpData(pmts).ST), CDecS(P11EmpData(pmts).PT), CDecS(P11EmpData(pmts).PTUAP) + CDecS(P11EmpData(pmts).ST), CDecS(P11EmpData(pmts).UAPUEL), CDecS(P11EmpData(pmts).TOTALCONT),
CDecS(P11EmpData(pmts).EMPEECONT), CDecS(P11EmpData(pmts).EMPERCONT), CDecS(P11EmpData(pmts).SSP), CDecS(P11EmpData(pmts).SMP), CDecS(P11EmpData(pmts).OSPP), CDecS(P11EmpData(pmts).ASPP) + CDecS(P11EmpData(pmts).ShPP), CDecS(P11EmpData(pmts).SAP), CDecS(P11EmpData(pmts).SLD), CDecS(P11EmpData(pmts).PAYINCSTAT), CDecS(P11EmpData(pmts).PAYTD), CDecS(P11EmpData(pmts).TAX), CDecS(P11EmpData(pmts).SPBP))
                    Else
                        P11Vals.SetData(P11EmpData(pmts).PmtDate, P11EmpData(pmts).WeekNo, P11EmpData(pmts).MonthNo, CDecS(P11EmpData(pmts).GROSS), CDecS(P11EmpData(pmts).LEL), CDecS(P11EmpData(pmts).PT), CDecS(P11EmpData(pmts).ST), CDecS(P11EmpData(pmts).LELPT), CDecS(P11EmpData(pmts).PTUAP), CDecS(P11EmpData(pmts).UAPUEL), CDecS(P11EmpData(pmts).TOTALCONT),
CDecS(P11EmpData(pmts).EMPEECONT), CDecS(P11EmpData(pmts).EMPERCONT), CDecS(P11EmpData(pmts).SSP), CDecS(P11EmpData(pmts).SMP), CDecS(P11EmpData(pmts).OSPP), CDecS(P11EmpData(pmts).ASPP) + CDecS(P11EmpData(pmts).ShPP), CDecS(P11EmpData(pmts).SAP), CDecS(P11EmpData(pmts).SLD), CDecS(P11EmpData(pmts).PAYINCSTAT), CDecS(P11EmpData(pmts).PAYTD), CDecS(P11EmpData(pmts).TAX), CDecS(P11EmpData(pmts).SPBP))
                    End If
                End If
            Next
            P11Vals.SortData()
        Catch ex As Exception

        End Try
        Return P11Vals
    End Function

    ''' <summary>
    ''' Returns True only when the employee start date and the P45 leaving date both fall within the
    ''' tax year, comparing whole dates. An empty start date, or an empty P45 date, gives False.
    ''' </summary>
    Private ReadOnly Property IsStartDateInTaxYear(ESDt As String, P45D As String, TYSD As Date, TYED As Date) As Boolean
        Get
            Dim Startyr As Boolean = False
            Dim TYSDD As Date = TYSD.Date
            Dim TYSYED As Date = TYED.Date
            If ESDt <> "" Then
                Dim ESD As Date = CDate(ESDt)
                If TYSDD <= ESD And ESD <= TYSYED Then
                    Startyr = True
                End If
            End If
            If Startyr Then
                Startyr = False
                If P45D <> "" Then
                    Dim P45DdeD = CDate(P45D)
                    If TYSDD <= P45DdeD And P45DdeD <= TYSYED Then
                        Startyr = True
                    End If
                End If
            End If

            Return Startyr
        End Get
    End Property

    ''' <summary>
    ''' Available only in the standard edition. The import dialog opens with the selected payroll
    ''' preselected and the form's own reference collection.
    ''' </summary>
    Private Sub ImpDataEmpDetsMnu_Click(sender As Object, e As EventArgs) Handles ImpDataEmpDetsMnu.Click
        If IsStandard Then
            EmpDataMenu.Text = "   Import Employee Data"
            EmpDataMenu.AutoSelectPayrollID = SelectedPayrollID
            EmpDataMenu.Refs = EmpDataRefs
            EmpDataMenu.ShowDialog()
        End If
    End Sub

    Private Sub ImDataMnu_Click(sender As Object, e As EventArgs) Handles ImDataMnu.Click
    End Sub

    Private Sub AutoEnrolementToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoEnrolementToolStripMenuItem.Click
        Dim autoEnrolScr As New AEnrolement
        autoEnrolScr.AutoSelectPRID = SelectedPayrollID
        autoEnrolScr.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens the year and payroll picker, preloaded with the last year used. The year is remembered
    ''' from EYUMenu.TaxYr afterwards. When UseOrig is set, the update screen opens for the chosen
    ''' payroll and period, sharing EYURefs between openings.
    ''' </summary>
    Private Sub EarlierYearUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EarlierYearUpdateToolStripMenuItem.Click
        Dim EYUCtrl As New EYUCtrl
        EYUCtrl.LoadList(EYU_YR)
        EYUCtrl.AutoSelPR = SelectedPayrollID
        EYUCtrl.ShowDialog()
        EYU_YR = EYUMenu.TaxYr
        If EYUCtrl.UseOrig Then
            Dim PRID As Integer = EYUCtrl.SelectedPayrollID
            Dim EYUM As New EYUMenu
            EYUM.LoadList(EYUCtrl.PTY)
            EYUM.PTY = EYUCtrl.PTY
            EYUM.PayrollID = PRID
            EYUM.Refs = EYURefs
            EYUM.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Changes to the payroll filters refill the list with -1 so no particular payroll is forced.
    ''' The filter controls' enabled state is left alone because EnableBtns is not passed.
    ''' </summary>
    Private Sub findPName_TextChanged(sender As Object, e As EventArgs) Handles findPName.TextChanged, findPRef.TextChanged, chkIncInactPR.CheckedChanged
        PopCombo(-1)
    End Sub

    ''' <summary>
    ''' Passes the employee filters and the selected employee to the history dialog. An unselected
    ''' employee is passed as 0, and nothing happens without a selected payroll.
    ''' </summary>
    Private Sub PayHistBtn_Click(sender As Object, e As EventArgs) Handles PayHistBtn.Click
        Dim prID As Long = SelectedPayrollID
        Dim peID As Long = SelectedpayrollEmployeeID
        If prID > 0 Then
            Dim EmpPayHst As New EmpPayHist
            EmpPayHst.LoadData(prID, findEmpSurn.Text, findEmpNINO.Text, findEmpWkNo.Text, peID, chkIncLeft.Checked)
            EmpPayHst.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' The current payroll file is closed and unlocked before restoring. Only a successful restore
    ''' of payroll data repoints the connection, upgrades the database and triggers a list refresh.
    ''' The connection is reopened in every case.
    ''' </summary>
    Private Sub RestoreFromBackupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreFromBackupToolStripMenuItem.Click
        Dim RS As New RTIRestore.cRestore(My.Application.Info.ProductName)
        Dim IsPayroll As Boolean = False
        My.Application.DataCon.Close()
        UnlockPRFile(Properties.PayrollsFile)
        Dim RefreshData As Boolean = False
        If RS.Restore(IsPayroll, Properties.BackUpFolder) Then
            If IsPayroll Then
                My.Application.DataCon.Path = Properties.PayrollsFile
                My.Application.UpgradeDB(False)
                RefreshData = True
            End If
        End If
        My.Application.DataCon.Open()
        If RefreshData Then
            PopCombo(-1)
            ListEmp()
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim PRRpts As New Reports
        PRRpts.chkIncCeased.Checked = chkIncInactPR.Checked
        PRRpts.AutosetPR = SelectedPayrollID
        PRRpts.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The current selection is remembered first so it can be reselected when the import reports
    ''' that the list needs refreshing.
    ''' </summary>
    Private Sub PayrollsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PayrollsToolStripMenuItem.Click
        Dim payID = SelectedPayrollID
        If ImportPayrolls() Then PopCombo(payID)
    End Sub

    Private Sub PaymentDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PaymentDetailsToolStripMenuItem.Click
        PayDataMenu.Text = "   Import Payment Data"
        PayDataMenu.AutoSelectPayrollID = SelectedPayrollID
        PayDataMenu.Refs = PayDataRefs
        PayDataMenu.ShowDialog()
    End Sub

    Private Sub PayslipDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PayslipDataToolStripMenuItem.Click
        Dim ExportScreen As New ExportPayData
        ExportScreen.LoadData(SelectedPayrollID)
        ExportScreen.ShowDialog()
    End Sub

    ''' <summary>
    ''' The form closes only when the license revocation reports success.
    ''' </summary>
    Private Sub RevokeLicenseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RevokeLicenseToolStripMenuItem.Click
        Dim RO As New LanraRex.RevokeAppClass()
        If RO.RevokeLicense() Then Me.Close()
    End Sub
    Private Sub InitSettings()
        Dim DBScreen As New AllaTix.frmSetup
        DBScreen.RefreshExpDate = AddressOf RefreshExpDateFromServer
        DBScreen.AdvSetting = My.Application.AdvSetting
        DBScreen.AppRef = My.Application.AppRef
        DBScreen.AppDataPath = Properties.AppDataPath
    End Sub
    Private Sub ProxyServerSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProxyServerSettingToolStripMenuItem.Click
        VELROLIXProxySet.Settings.Showsettings(Properties.UserSettingsFile)
    End Sub

    Private Sub AdvancedSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AdvancedSettingsToolStripMenuItem.Click
        My.Application.AdvSetting.DisplaySettingsScreen()
    End Sub

    Private Sub PrintingOptionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintingOptionsToolStripMenuItem.Click
        InitSettings()
        Dim psScr As New AllaTix.PrintingSetup()
        psScr.gbPSP.Visible = True
        psScr.ShowDialog(Me)
    End Sub

    Private Sub EmailSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailSettingsToolStripMenuItem.Click
        InitSettings()
        Dim em As New AllaTix.EmailSetup
        em.Test = AddressOf TestEmail
        em.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Asks for a destination address and does nothing if none is given. It opens an email object,
    ''' sends the test and closes it. On any exception the object is closed and the error message
    ''' shown; a failed OpenObj ends silently.
    ''' </summary>
    Private Sub TestEmail()
        Dim EO As Emailing.EmailObj = Nothing
        Try
            Dim ToEmail As String = ""
            Using frmM As New frmCapEA
                If frmM.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ToEmail = frmM.TestEmial
                End If
            End Using
            If ToEmail = "" Then Exit Sub

            If Emailing.OpenObj(EO, False) Then
                Emailing.SendTest(EO, ToEmail, "RTI Payroll Test Email", "This is test email sent from RTI Payroll")
                Call Emailing.CloseObj(EO)
                MsgBox("A test Email has successfully been sent", MsgBoxStyle.Information, "Test Connection")
            End If
        Catch ex As Exception
            Call Emailing.CloseObj(EO)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Occurred")
        End Try

    End Sub
End Class
