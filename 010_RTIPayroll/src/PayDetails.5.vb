Imports TalviVio

Partial Public Class PayDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows one group of panels: "P" pay details, "N" NI details, "E" auto-enrolment. The button of
    ''' the group shown is disabled.
    ''' </summary>
    Private Sub ShowHideBtns(ByVal opt As String)
        Dim PSel As Boolean = UCase(opt) = "P"
        Dim NSel As Boolean = UCase(opt) = "N"
        Dim ESel As Boolean = UCase(opt) = "E"

        pnlP.Visible = PSel
        pnlP2.Visible = PSel
        pnlP3.Visible = PSel
        pnlPD.Visible = PSel
        pnlPD2.Visible = PSel
        btnPayDets.Enabled = Not PSel

        pnlNI.Visible = NSel
        pnlNI2.Visible = NSel
        btnNIDets.Enabled = Not NSel

        pnlAE.Visible = ESel
        pnlAE2.Visible = ESel
        btnAutoEnrole.Enabled = Not ESel

        pnlBCR.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the NI figures of the last tax calculation, summed over its letter records.
    ''' </summary>
    Private Sub ShowNIV()
        Dim Gross, AtL, LtoP, PtoU, Ee, Er As Decimal
        If V IsNot Nothing Then
            For Each N As NILettersV In V
                If N IsNot Nothing Then
                    Gross += N.GrossForNI
                    AtL += N.LEL
                    LtoP += N.LELtoPT
                    PtoU += N.UEL
                    Ee += N.EmeConts
                    Er += N.EmrConts
                End If
            Next
        End If
        GrossEarningsForNICInPd.Text = FormatC(Gross)
        AtLEL.Text = FormatC(AtL)
        LELtoPT.Text = FormatC(LtoP)
        PTtoUEL.Text = FormatC(PtoU)
        EmpeeContribnsInPd.Text = FormatC(Ee)
        EmpeeContribnsInPd2.Text = FormatC(Ee)
        TotalEmpNICInPd.Text = FormatC(Er)
        TotalCon.Text = FormatC(Ee + Er)
    End Sub

    ''' <summary>
    ''' Pay after statutory deductions as Payments works it out when the payment is saved, then pay
    ''' after all deductions: less the contributions not under net pay, other deductions from net
    ''' pay and the direct earnings attachment.
    ''' </summary>
    Private Sub UpdatePAAD()
        Dim StatPay As Decimal = CDecS(TotalSSP.Text) + CDecS(TotalSMP.Text) + CDecS(TotalSAP.Text) + CDecS(TotalOSPP.Text) +
            CDecS(TotalShPP.Text) + CDecS(TotalSPBP.Text) + CDecS(TotalSNCP.Text)
        Dim PASD As Decimal = CDecS(GPay.Text) + StatPay - CDecS(TaxRefundedOrDeducted.Text) - EmployeeConts - CDecS(studentLoan.Text) -
            CDecS(EmpPenConts.Text) - CDecS(postGradLoan.Text) + CDecS(DRIncome.Text) - CDecS(PayNotSubjectToNic.Text)
        PayAfterStatDedns.Text = FormatC(PASD)
        PayAfterAllDedns.Text = FormatC(PASD - CDecS(empPenContsNP.Text) - CDecS(dedsFromNetPay.Text) - CDecS(DEAAmt.Text))
    End Sub
End Class
