' Collects an employee's statutory payment totals and related pay amounts for one payroll entry,
' in a wizard dialog. Loading, validating and saving are done by caller-supplied delegates that
' receive this form. The caller therefore sets them, along with PayrollID, EmployeeID and PmtDate,
' before the form is shown. Each amount box filters keystrokes and tidies its text when focus
' leaves. For each statutory payment, a Calc button fills the total from a schedule dialog and
' keeps its chosen IDs, while an Enter button unlocks the box for typing. The Man_ flags record
' which route was taken and drive the visibility of chkSmallEmpStatRecRate.
Imports VELROLIXGen.Utilities

Public Class WizPayDets2

    Public PayrollID As Integer
    Public EmployeeID As Integer

    ''' <summary>
    ''' Each ID array is handed to its schedule dialog's LoadData and then replaced by that dialog's
    ''' own array, so reopening a schedule starts from the previous selection. The arrays are
    ''' public, so the delegates, which receive this form, can read or seed them.
    ''' </summary>
    Public sspIDS() As Integer
    Public smpIDS() As Integer
    Public osppIDS() As Integer
    Public sapIDS() As Integer
    Public shppIDS() As Integer
    ''' <summary>
    ''' A flag is True after the matching Enter button and False after the matching Calc button.
    ''' Man_SPP belongs to the OSPP box and buttons. All five feed SetChkBoxVis.
    ''' </summary>
    Public Man_SSP As Boolean
    Public Man_SMP As Boolean
    Public Man_SAP As Boolean
    Public Man_SPP As Boolean
    Public Man_ShPP As Boolean

    Private _PPList As New Lists.PayPerList(False)

    ''' <summary>
    ''' LoadDetails runs from the Load event through LoadData; ValidDetails and SaveDetails run from
    ''' the Continue button. Invoking one of them while it is still Nothing throws a
    ''' NullReferenceException.
    ''' </summary>
    Public LoadDetails As Delegates.LoadWizAddPay2
    Public ValidDetails As Delegates.ValidateWizAddPay2
    Public SaveDetails As Delegates.SaveWizAddPay2

    ''' <summary>
    ''' Starts False, so closing through Cancel or the window frame leaves IsOk False and
    ''' IsCancelled True.
    ''' </summary>
    Private m_IsOK As Boolean = False
    ''' <summary>
    ''' Passed to the SSP, OSPP, ShPP and SAP schedule dialogs; the SMP schedule's LoadData takes no
    ''' date.
    ''' </summary>
    Public PmtDate As String
    Public ReadOnly Property IsOk() As Boolean
        Get
            Return m_IsOK
        End Get
    End Property

    Public ReadOnly Property IsCancelled()
        Get
            Return Not m_IsOK
        End Get
    End Property

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Me.Close()
    End Sub

    Private Sub ContinueBtnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContinueBtn.Click
        ' SaveDetails runs and IsOk becomes True only when ValidDetails returns True. Otherwise
        ' the form stays open and IsOk stays False.
        If ValidDetails(Me) Then
            SaveDetails(Me)
            m_IsOK = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Every amount box except TotalShPP filters keystrokes through ValidateAmountTB.
    ''' </summary>
    Private Sub TotalSNCP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalSNCP.KeyPress
        ValidateAmountTB(TotalSNCP, e)
    End Sub

    ''' <summary>
    ''' The same three-way rule holds for every amount box. Empty text is left empty, numeric text
    ''' is rewritten through CFSDec, and anything else is cleared, so "abc" becomes "". e.Cancel is
    ''' never set, so focus always moves on.
    ''' </summary>
    Private Sub TotalSNCP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalSNCP.Validating
        If TotalSNCP.Text <> "" Then
            If IsNumber(TotalSNCP.Text) Then
                TotalSNCP.Text = CFSDec(TotalSNCP.Text)
            Else
                TotalSNCP.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalSPBP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalSPBP.KeyPress
        ValidateAmountTB(TotalSPBP, e)
    End Sub

    Private Sub TotalSPBP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalSPBP.Validating
        If TotalSPBP.Text <> "" Then
            If IsNumber(TotalSPBP.Text) Then
                TotalSPBP.Text = CFSDec(TotalSPBP.Text)
            Else
                TotalSPBP.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalSSP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalSSP.KeyPress
        ValidateAmountTB(TotalSSP, e)
    End Sub

    Private Sub TotalSSP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalSSP.Validating
        If TotalSSP.Text <> "" Then
            If IsNumber(TotalSSP.Text) Then
                TotalSSP.Text = CFSDec(TotalSSP.Text)
            Else
                TotalSSP.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalSMP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalSMP.KeyPress
        ValidateAmountTB(TotalSMP, e)
    End Sub

    Private Sub TotalSMP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalSMP.Validating
        If TotalSMP.Text <> "" Then
            If IsNumber(TotalSMP.Text) Then
                TotalSMP.Text = CFSDec(TotalSMP.Text)
            Else
                TotalSMP.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalSAP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalSAP.KeyPress
        ValidateAmountTB(TotalSAP, e)
    End Sub

    Private Sub TotalSAP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalSAP.Validating
        If TotalSAP.Text <> "" Then
            If IsNumber(TotalSAP.Text) Then
                TotalSAP.Text = CFSDec(TotalSAP.Text)
            Else
                TotalSAP.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalOSPP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalOSPP.KeyPress
        ValidateAmountTB(TotalOSPP, e)
    End Sub

    Private Sub TotalOSPP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalOSPP.Validating
        If TotalOSPP.Text <> "" Then
            If IsNumber(TotalOSPP.Text) Then
                TotalOSPP.Text = CFSDec(TotalOSPP.Text)
            Else
                TotalOSPP.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalShPP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalShPP.KeyPress
        ' Unlike the other amount boxes, TotalShPP filters keystrokes through ValidatePAmountTB.
        ValidatePAmountTB(TotalShPP, e)
    End Sub

    Private Sub TotalShPP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalShPP.Validating
        If TotalShPP.Text <> "" Then
            If IsNumber(TotalShPP.Text) Then
                TotalShPP.Text = CFSDec(TotalShPP.Text)
            Else
                TotalShPP.Text = ""
            End If
        End If
    End Sub

    Private Sub BenTaxevViaPR_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BenTaxedViaPR.KeyPress
        ValidateAmountTB(BenTaxedViaPR, e)
    End Sub

    Private Sub BenTaxevViaPR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BenTaxedViaPR.Validating
        If BenTaxedViaPR.Text <> "" Then
            If IsNumber(BenTaxedViaPR.Text) Then
                BenTaxedViaPR.Text = CFSDec(BenTaxedViaPR.Text)
            Else
                BenTaxedViaPR.Text = ""
            End If
        End If
    End Sub

    Private Sub SubToClass1NIC_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SubToClass1NIC.KeyPress
        ValidateAmountTB(SubToClass1NIC, e)
    End Sub

    Private Sub SubToClass1NIC_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SubToClass1NIC.Validating
        If SubToClass1NIC.Text <> "" Then
            If IsNumber(SubToClass1NIC.Text) Then
                SubToClass1NIC.Text = CFSDec(SubToClass1NIC.Text)
            Else
                SubToClass1NIC.Text = ""
            End If
        End If
    End Sub

    Private Sub EmpPenConts_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EmpPenConts.KeyPress
        ValidateAmountTB(EmpPenConts, e)
    End Sub

    Private Sub EmpPenConts_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EmpPenConts.Validating
        If EmpPenConts.Text <> "" Then
            If IsNumber(EmpPenConts.Text) Then
                EmpPenConts.Text = CFSDec(EmpPenConts.Text)
            Else
                EmpPenConts.Text = ""
            End If
        End If
    End Sub

    Private Sub PayNotSubjectToNic_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PayNotSubjectToNic.KeyPress
        ValidateAmountTB(PayNotSubjectToNic, e)
    End Sub

    Private Sub PayNotSubjectToNic_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PayNotSubjectToNic.Validating
        If PayNotSubjectToNic.Text <> "" Then
            If IsNumber(PayNotSubjectToNic.Text) Then
                PayNotSubjectToNic.Text = CFSDec(PayNotSubjectToNic.Text)
            Else
                PayNotSubjectToNic.Text = ""
            End If
        End If
    End Sub

    Private Sub DRIncome_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DRIncome.KeyPress
        ValidateAmountTB(DRIncome, e)
    End Sub

    Private Sub DRIncome_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DRIncome.Validating
        If DRIncome.Text <> "" Then
            If IsNumber(DRIncome.Text) Then
                DRIncome.Text = CFSDec(DRIncome.Text)
            Else
                DRIncome.Text = ""
            End If
        End If
    End Sub

    Private Sub WizPayDets2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' VisBl is True when statutory payments are not configured as manual. In that case all ten
        ' Calc and Enter buttons are shown and the checkbox is hidden; in the manual case this is
        ' reversed.
        Dim VisBl As Boolean = Not Properties.StatPaytManual

        Me.CalcSSPBtn.Visible = VisBl
        Me.CalcSMPBtn.Visible = VisBl
        Me.CalcOSPPBtn.Visible = VisBl
        Me.CalcSAPBtn.Visible = VisBl
        Me.CalcShPPBtn.Visible = VisBl

        Me.EnterSSPBtn.Visible = VisBl
        Me.EnterSMPBtn.Visible = VisBl
        Me.EnterOSPPBtn.Visible = VisBl
        Me.EnterSAPBtn.Visible = VisBl
        Me.EnterShPPBtn.Visible = VisBl

        Me.chkSmallEmpStatRecRate.Visible = Not VisBl

        ' Runs after the visibility settings, so anything LoadDetails sets on these controls is
        ' not overwritten by this handler.
        LoadData()
    End Sub


    Private Sub LoadData()
        LoadDetails(Me)
    End Sub

    Private Sub EmpPenConts_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmpPenConts.TextChanged

    End Sub

    ''' <summary>
    ''' Each Calc handler follows the same order. It clears the manual flag, locks the box and
    ''' recomputes the checkbox before the modal schedule opens, then copies the schedule's Amount
    ''' and ID array back.
    ''' </summary>
    Private Sub CalcSSPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcSSPBtn.Click
        Man_SSP = False
        EnabTB(TotalSSP, False)
        SetChkBoxVis()
        Dim SCH As New SSPSchedule
        SCH.LoadData(sspIDS, PayrollID, EmployeeID, PmtDate)
        ' The ShowDialog result is not checked, so the box and IDs take whatever the schedule
        ' holds when it closes.
        SCH.ShowDialog()
        ' The box shows the FormatC form of the schedule's Amount, and the user cannot edit it
        ' while EnabTB has it disabled.
        TotalSSP.Text = FormatC(SCH.Amount)
        sspIDS = SCH.m_SSPS
    End Sub

    Private Sub CalcSMPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcSMPBtn.Click
        Man_SMP = False
        EnabTB(TotalSMP, False)
        SetChkBoxVis()
        Dim SCH As New SMPSchedule
        ' Only this schedule is loaded without PmtDate.
        SCH.LoadData(smpIDS, PayrollID, EmployeeID)
        SCH.ShowDialog()
        TotalSMP.Text = FormatC(SCH.Amount)
        smpIDS = SCH.m_smps
    End Sub

    Private Sub CalcOSPPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcOSPPBtn.Click
        ' The OSPP buttons set and clear Man_SPP, not a flag named after OSPP.
        Man_SPP = False
        EnabTB(TotalOSPP, False)
        SetChkBoxVis()
        Dim SCH As New OSPPSchedule
        SCH.LoadData(osppIDS, PayrollID, EmployeeID, PmtDate)
        SCH.ShowDialog()
        TotalOSPP.Text = FormatC(SCH.Amount)
        osppIDS = SCH.m_OSPPS
    End Sub

    Private Sub CalcShPPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcShPPBtn.Click
        Man_ShPP = False
        EnabTB(TotalShPP, False)
        SetChkBoxVis()
        Dim SCH As New ShPPSchedule
        SCH.LoadData(shppIDS, PayrollID, EmployeeID, PmtDate)
        SCH.ShowDialog()
        TotalShPP.Text = FormatC(SCH.Amount)
        shppIDS = SCH.m_ShPPs
    End Sub

    Private Sub CalcSAPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcSAPBtn.Click
        Man_SAP = False
        EnabTB(TotalSAP, False)
        SetChkBoxVis()
        Dim SCH As New SAPSchedule
        SCH.LoadData(sapIDS, PayrollID, EmployeeID, PmtDate)
        SCH.ShowDialog()
        TotalSAP.Text = FormatC(SCH.Amount)
        sapIDS = SCH.m_saps
    End Sub

    ''' <summary>
    ''' Each Enter handler sets the manual flag and unlocks the box. It leaves the current total and
    ''' the ID array unchanged, so any earlier schedule selection stays in the array.
    ''' </summary>
    Private Sub EnterSSPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterSSPBtn.Click
        Man_SSP = True
        EnabTB(TotalSSP, True)
        SetChkBoxVis()
    End Sub

    Private Sub EnterSMPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterSMPBtn.Click
        Man_SMP = True
        EnabTB(TotalSMP, True)
        SetChkBoxVis()
    End Sub

    Private Sub EnterSAPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterSAPBtn.Click
        Man_SAP = True
        EnabTB(TotalSAP, True)
        SetChkBoxVis()
    End Sub

    Private Sub EnterOSPPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterOSPPBtn.Click
        Man_SPP = True
        EnabTB(TotalOSPP, True)
        SetChkBoxVis()
    End Sub

    Private Sub EnterShPPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterShPPBtn.Click
        Man_ShPP = True
        EnabTB(TotalShPP, True)
        SetChkBoxVis()
    End Sub

    ''' <summary>
    ''' Shows chkSmallEmpStatRecRate when statutory payments are configured as manual, or when any
    ''' payment was entered by hand, or when TotalSPBP is positive.
    ''' </summary>
    Private Sub SetChkBoxVis()
        Dim VisBl As Boolean = False
        ' Example: with StatPaytManual False, all flags False and TotalSPBP "0.00", VisBl stays
        ' False. After EnterSMPBtn sets Man_SMP, it becomes True, and it goes back to False only
        ' when CalcSMPBtn clears that flag.
        If Properties.StatPaytManual OrElse Man_SAP Or Man_ShPP Or Man_SMP Or Man_SPP Or Man_SSP Or CDecS(TotalSPBP.Text) > 0 Then VisBl = True

        chkSmallEmpStatRecRate.Visible = VisBl
    End Sub

    ''' <summary>
    ''' Re-runs the visibility rule on each edit, so typing a positive SPBP total shows the
    ''' checkbox. Clearing that total hides it again unless another condition still holds.
    ''' </summary>
    Private Sub TotalSPBP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TotalSPBP.TextChanged
        SetChkBoxVis()
    End Sub
End Class
