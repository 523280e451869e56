Partial Public Class PayDetails
    Inherits System.Windows.Forms.Form

#Region "Key filters and formatting"
    ''' <summary>
    ''' These four boxes use the LDP amount filter; every other amount box uses ValidateAmountTB
    ''' below.
    ''' </summary>
    Private Sub Amt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BasicPay.KeyPress, Overtime.KeyPress, Bonus.KeyPress, TermPayt.KeyPress
        WizardValidation.ValidateLDPAmountTB(CType(sender, TextBox), e)
    End Sub

    ''' <summary>
    ''' CBEmployeePC and CBEmployerPC share this key filter, but they are formatted by PC_Validating
    ''' rather than Amt_Validating.
    ''' </summary>
    Private Sub Amt2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles GPay.KeyPress, TermPaytNICS.KeyPress, PayNotSubjectToNic.KeyPress, BenTaxedViaPR.KeyPress,
        EmpPenConts.KeyPress, SubToClass1NIC.KeyPress, DRIncome.KeyPress, TotalSSP.KeyPress, TotalSMP.KeyPress, TotalSAP.KeyPress, TotalOSPP.KeyPress, TotalShPP.KeyPress, TotalSPBP.KeyPress,
        empPenContsNP.KeyPress, dedsFromNetPay.KeyPress, studentLoan.KeyPress, postGradLoan.KeyPress, DEAAmt.KeyPress, CBEmployeePC.KeyPress, CBEmployeeAmt.KeyPress, CBEmployerPC.KeyPress,
        CBEmployerAmt.KeyPress, PCPensionable.KeyPress, PCEmpeePenConts.KeyPress, PCEmperPenConts.KeyPress, AEFLPenEarnEmpeeConts.KeyPress
        WizardValidation.ValidateAmountTB(CType(sender, TextBox), e)
    End Sub

    ''' <summary>
    ''' A non-numeric entry is blanked rather than rejected, so focus always moves on. Changing the
    ''' text raises TextChanged, which recalculates the payment.
    ''' </summary>
    Private Sub Amt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BasicPay.Validating, Overtime.Validating, Bonus.Validating, TermPayt.Validating,
        GPay.Validating, TermPaytNICS.Validating, PayNotSubjectToNic.Validating, BenTaxedViaPR.Validating, EmpPenConts.Validating, SubToClass1NIC.Validating, DRIncome.Validating,
        TotalSSP.Validating, TotalSMP.Validating, TotalSAP.Validating, TotalOSPP.Validating, TotalShPP.Validating, TotalSPBP.Validating, empPenContsNP.Validating, dedsFromNetPay.Validating,
        studentLoan.Validating, postGradLoan.Validating, DEAAmt.Validating, CBEmployeeAmt.Validating, CBEmployerAmt.Validating, PCPensionable.Validating, PCEmpeePenConts.Validating,
        PCEmperPenConts.Validating, AEFLPenEarnEmpeeConts.Validating
        Dim txt As TextBox = CType(sender, TextBox)
        If txt.Text <> "" Then
            If IsNumber(txt.Text) Then
                ' Rewriting the text raises TextChanged, so boxes that AEValsChanged or
                ' DednsChanged also handle, such as studentLoan, recalculate here as well.
                txt.Text = CFSDec(txt.Text)
            Else
                txt.Text = ""
            End If
        End If
    End Sub

    Private Sub PC_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBEmployeePC.Validating, CBEmployerPC.Validating
        Dim txt As TextBox = CType(sender, TextBox)
        If txt.Text <> "" Then
            If IsNumber(txt.Text) Then
                ' Percentages go through FormatCP instead of CFSDec; a blank box is left alone.
                txt.Text = FormatCP(txt.Text)
            Else
                txt.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' ESEnroleDate gets this key filter but not Date_Validating; its own Validating handler does
    ''' the same formatting.
    ''' </summary>
    Private Sub Date_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PmtDate.KeyPress, PCDatePaid.KeyPress, ESEnroleDate.KeyPress
        WizardValidation.ValidateDate(CType(sender, TextBox), e)
    End Sub

    Private Sub Date_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PmtDate.Validating, PCDatePaid.Validating
        Dim txt As TextBox = CType(sender, TextBox)
        If txt.Text = "" Then Exit Sub
        ' Rewriting a valid PmtDate as dd/MM/yyyy matters because AEValsChanged and
        ' optCB_CheckedChanged recalculate only while IsDate(PmtDate.Text) holds.
        If IsDate(txt.Text) Then
            txt.Text = Format(CDate(txt.Text), "dd/MM/yyyy")
        Else
            txt.Text = ""
        End If
    End Sub

    Private Sub PerCovered_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PerCovered.KeyPress
        WizardValidation.ValidateNbrTB(PerCovered, e)
    End Sub

    Private Sub PerCovered_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PerCovered.Validating
        ' Non-numeric text is blanked, but numeric text is left exactly as typed, with no
        ' formatting.
        If PerCovered.Text <> "" AndAlso Not IsNumber(PerCovered.Text) Then PerCovered.Text = ""
    End Sub

    Private Sub SORTCODE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RSortCode.KeyPress, OSortCode.KeyPress
        TalviVio.BRS.ValidateSCTB(sender, e)
    End Sub

    Private Sub BACSRndString_KeyPress(sender As Object, e As KeyPressEventArgs) Handles BACSRndString.KeyPress
        WizardValidation.ValidateUCaseTB(BACSRndString, e)
    End Sub
#End Region

#Region "Recalculation"
    ''' <summary>
    ''' The contribution rates and the pensionable and qualifying earnings give the pension
    ''' contributions.
    ''' </summary>
    Private Sub AEValsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBEmployeePC.TextChanged, CBEmployeeAmt.TextChanged, CBEmployerPC.TextChanged, CBEmployerAmt.TextChanged,
        PCPensionable.TextChanged, PCGrossQualEarn.TextChanged, AEFLPenEarnEmpeeConts.TextChanged
        ' Nothing is recalculated while the screen loads or until a payment date is entered. This
        ' passes False, where optCB_CheckedChanged and cboNonPayt_SelectedIndexChanged pass True.
        If Screenloading = False AndAlso IsDate(PmtDate.Text) Then
            RecalcAE(False)
        End If
    End Sub

    ''' <summary>
    ''' A new contribution basis or tax relief method also changes the pensionable pay.
    ''' </summary>
    Private Sub optCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCBFixed.CheckedChanged, optCBAll.CheckedChanged, optCBBasic.CheckedChanged, optCBQual.CheckedChanged,
        optCBNA.CheckedChanged, optCBFixedEmp.CheckedChanged, optCBAllEmp.CheckedChanged, optCBBasicEmp.CheckedChanged, optCBQualEmp.CheckedChanged, optCBNAEmp.CheckedChanged,
        optTR_RAS.CheckedChanged, optTR_NPA.CheckedChanged, optTR_NTR.CheckedChanged
        If Screenloading = False AndAlso IsDate(PmtDate.Text) Then
            RecalcAE(True)
        End If
    End Sub

    ''' <summary>
    ''' The deductions taken after tax and NI change only the pay after deductions.
    ''' </summary>
    Private Sub DednsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles studentLoan.TextChanged, postGradLoan.TextChanged, empPenContsNP.TextChanged, dedsFromNetPay.TextChanged,
        DEAAmt.TextChanged, PCEmpeePenConts.TextChanged
        ' Unlike the pension handlers, this needs no payment date; only the loading flag holds it
        ' back.
        If Screenloading = False Then
            UpdatePAAD()
        End If
    End Sub
#End Region

#Region "BACS cross reference"
    ''' <summary>
    ''' The cross reference has no group of panels of its own: the others are hidden and it is shown
    ''' in their place, until another group's button is pressed.
    ''' </summary>
    Private Sub btnBACS_Click(sender As Object, e As EventArgs) Handles btnBACS.Click
        ShowHideBtns("B")
        pnlBCR.Visible = True
        ' BringToFront raises the panel in the z-order, so it draws above the other panels in the
        ' same place.
        pnlBCR.BringToFront()
    End Sub

    Private Sub chkIncBHC_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncBHC.CheckedChanged
        EnabBRS()
    End Sub

    ''' <summary>
    ''' As on the employee's BACS cross reference screen: unticking blanks both sort codes.
    ''' </summary>
    Private Sub EnabBRS()
        ' ReadOnly rather than Enabled is used, so the sort codes stay on show but cannot be typed
        ' while the box is unticked.
        OSortCode.ReadOnly = Not chkIncBHC.Checked
        RSortCode.ReadOnly = Not chkIncBHC.Checked
        ' Clearing them means ticking the box again starts with empty sort codes.
        If Not chkIncBHC.Checked Then
            OSortCode.Text = ""
            RSortCode.Text = ""
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        BACSRndString.Text = TalviVio.BRS.GenerateBRS(4)
    End Sub
#End Region

#Region "Refund"
    ''' <summary>
    ''' The screen is saved first, so the negating payment matches it; the screen then closes.
    ''' </summary>
    Private Sub RPBtn_Click(sender As Object, e As EventArgs) Handles RPBtn.Click
        ' If Save fails, the question is never asked and nothing is refunded.
        If Not Save() Then Exit Sub
        ' DefaultButton2 makes No the default, so pressing Enter does not refund.
        If MsgBox("Are you sure that you want to refund the pay details for " & PmtDate.Text & "?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, "   Refund Pay Details") = MsgBoxResult.Yes Then
            Refunder.Refund(m_pr, m_emp, m_Empt.ID)
            Me.Close()
        End If
    End Sub
#End Region

#Region "Statutory payments"
    ' Calculate takes the amount from the ticked periods of the schedule, as on the wizard's
    ' second page, and Enter Amount lets it be typed.
    Private Sub CalcSSPBtn_Click(sender As Object, e As EventArgs) Handles CalcSSPBtn.Click
        ' The box is switched to calculated mode before the dialog opens, so it stays disabled
        ' however the dialog closes.
        Man_SSP = False
        EnabTB(TotalSSP, False)
        SetChkBoxVis()
        Dim SCH As New SSPSchedule
        SCH.LoadData(_SSPID, m_pr, m_emp, PmtDate.Text)
        SCH.ShowDialog()
        ' The amount and the schedule ID are taken from the dialog without checking how it closed;
        ' keeping the ID lets the next click reopen the same schedule.
        TotalSSP.Text = FormatC(SCH.Amount)
        _SSPID = SCH.m_SSPS
    End Sub

    Private Sub CalcSMPBtn_Click(sender As Object, e As EventArgs) Handles CalcSMPBtn.Click
        Man_SMP = False
        EnabTB(TotalSMP, False)
        SetChkBoxVis()
        Dim SCH As New SMPSchedule
        ' Unlike the other four schedules, SMP is loaded without the payment date.
        SCH.LoadData(_SMPID, m_pr, m_emp)
        SCH.ShowDialog()
        TotalSMP.Text = FormatC(SCH.Amount)
        _SMPID = SCH.m_smps
    End Sub

    Private Sub CalcOSPPBtn_Click(sender As Object, e As EventArgs) Handles CalcOSPPBtn.Click
        Man_SPP = False
        EnabTB(TotalOSPP, False)
        SetChkBoxVis()
        Dim SCH As New OSPPSchedule
        SCH.LoadData(_OSPPID, m_pr, m_emp, PmtDate.Text)
        SCH.ShowDialog()
        TotalOSPP.Text = FormatC(SCH.Amount)
        _OSPPID = SCH.m_OSPPS
    End Sub

    Private Sub CalcSAPBtn_Click(sender As Object, e As EventArgs) Handles CalcSAPBtn.Click
        Man_SAP = False
        EnabTB(TotalSAP, False)
        SetChkBoxVis()
        Dim SCH As New SAPSchedule
        SCH.LoadData(_SAPID, m_pr, m_emp, PmtDate.Text)
        SCH.ShowDialog()
        TotalSAP.Text = FormatC(SCH.Amount)
        _SAPID = SCH.m_SAPs
    End Sub

    Private Sub CalcShPPBtn_Click(sender As Object, e As EventArgs) Handles CalcShPPBtn.Click
        Man_ShPP = False
        EnabTB(TotalShPP, False)
        SetChkBoxVis()
        Dim SCH As New ShPPSchedule
        SCH.LoadData(_ShPPID, m_pr, m_emp, PmtDate.Text)
        SCH.ShowDialog()
        TotalShPP.Text = FormatC(SCH.Amount)
        _ShPPID = SCH.m_ShPPs
    End Sub
#End Region

#Region "Basic and overtime pay"
    ''' <summary>
    ''' The hours, days and rates of the payment, as the wizard's first page keeps them. Basic pay
    ''' and overtime written back raise TextChanged, which works out the gross pay again.
    ''' </summary>
    Private Sub CalcBnOPBtn_Click(sender As Object, e As EventArgs) Handles CalcBnOPBtn.Click
        ' PayRegAmount is given three callbacks, and values pass between this form and the dialog
        ' only through them.
        Dim dlg1 As New PayRegAmount
        dlg1.LoadData = AddressOf LoadGPCalc
        dlg1.ValidateData = AddressOf ValidateGPCalc
        dlg1.SaveData = AddressOf SaveGPCalc
        dlg1.ShowDialog()
    End Sub

    Private Sub LoadGPCalc(ByVal frm As PayRegAmount)
        frm.chkRHW.Checked = IsRHW
        frm.chkRDW.Checked = IsRDW
        frm.RDW.Text = FormatCP(RDW)
        frm.GPD.Text = FormatC(GPD)
        frm.RHW.Text = FormatCP(RHW)
        frm.GPH.Text = FormatC(GPH)
        frm.OHW.Text = FormatCP(OHW)
        frm.AOHW.Text = FormatCP(AOHW)
        frm.OHR.Text = FormatC(OHR)
        frm.AOHR.Text = FormatC(AOHR)
        ' Called after every box is filled, so it works from the loaded values.
        frm.DoCalcs()
    End Sub

    Private Function ValidateGPCalc(ByVal frm As PayRegAmount) As Boolean
        ' Every entry is accepted.
        Return True
    End Function

    Private Function SaveGPCalc(ByVal frm As PayRegAmount) As Boolean
        IsRHW = frm.chkRHW.Checked
        IsRDW = frm.chkRDW.Checked
        RDW = CDecS(frm.RDW.Text)
        GPD = CDecS(frm.GPD.Text)
        RHW = CDecS(frm.RHW.Text)
        GPH = CDecS(frm.GPH.Text)
        OHW = CSDec(frm.OHW.Text)
        OHR = CSDec(frm.OHR.Text)
        AOHW = CSDec(frm.AOHW.Text)
        AOHR = CSDec(frm.AOHR.Text)
        ' Hours take precedence over days if both are ticked; with neither ticked, BasicPay is
        ' left as it was.
        If IsRHW Then
            BasicPay.Text = FormatC(frm.HA.Text)
        ElseIf IsRDW Then
            BasicPay.Text = FormatC(frm.DA.Text)
        End If
        ' Overtime is replaced only when at least one of the two overtime amounts is numeric.
        If IsNumeric(frm.OA.Text) OrElse IsNumeric(frm.AOA.Text) Then
            Overtime.Text = FormatC(CDecS(frm.OA.Text) + CDecS(frm.AOA.Text))
        End If
        ' Always reports success, so the dialog's values are always kept.
        Return True
    End Function
#End Region

End Class
