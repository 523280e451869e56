' Runs the pay details form: it lays out the panels, switches between the pay, NI and enrolment
' views, and keeps the calculated boxes in step with the figures the user enters. Text-change
' handlers send the entered amounts into RecalcTax and RecalcAE. These call TaxAndNICalcs and
' write the results back into the form's boxes, and none of them run while Screenloading is True.
' Closing the form saves the record unless it was deleted. Printing or emailing a payslip also
' saves first, then reads the payslip data and marks it printed. The employee helpers load the
' current employee through the data connection using m_pr and m_emp.
Imports TalviVio

Partial Public Class PayDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the box, then shows P as a whole number. A non-empty P must convert with CInt, which
    ''' rounds half to even, so "2.5" shows as 2 and "3.5" as 4.
    ''' </summary>
    Private Sub SetControlInt(ByVal TB As TextBox, ByVal P As String)
        TB.Text = ""
        If P <> "" Then
            TB.Text = Format(CInt(P), "0")
        End If
    End Sub

    ''' <summary>
    ''' A month value takes precedence over a week value. The Tag records which one the box holds
    ''' ("MonthNo", "WeekNo" or empty), and RecalcTax reads the same kind of tag from wmNo.
    ''' </summary>
    Private Sub GetWeekMonthNo(ByVal Lbl As Label, ByVal TB As TextBox, ByVal WP As String, ByVal MP As String)
        If MP <> "" Then
            Lbl.Text = "Month No"
            TB.Text = MP
            TB.Tag = "MonthNo"
        ElseIf WP <> "" Then
            Lbl.Text = "Week No"
            TB.Text = WP
            TB.Tag = "WeekNo"
        Else
            Lbl.Text = "Week / Month No"
            TB.Text = ""
            TB.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds "surname, forenames" for display. If both forenames are empty it uses the initials
    ''' instead. For example, surname "A", forenames "B" and "" give "A, B".
    ''' </summary>
    Private ReadOnly Property EName() As String
        Get
            Dim emp As SolveTo.Employee = My.Application.DataCon.GetEmployee(m_pr, m_emp)
            Dim forename1 As String = ""
            Dim forename2 As String = ""
            Dim initials As String = ""
            Dim sur As String = ""

            ' For a payment to a non-individual the forenames and initials stay empty, so only the
            ' surname is returned.
            If Not RTI.SToB(emp.PaymentToNonInd) Then
                forename1 = emp.Fore1
                forename2 = emp.Fore2
                initials = emp.Initials
            End If
            sur = emp.Sur
            Dim fore As String = AddStrings(forename1, forename2, " ")
            If fore = "" Then
                fore = initials
            End If
            Return AddStrings(sur, fore, ", ")
        End Get
    End Property

    ''' <summary>
    ''' Any failure while loading the employee or reading the appointment date yields the default
    ''' Date value instead of an exception.
    ''' </summary>
    Private ReadOnly Property DateOfAppt As Date
        Get
            Try
                Return My.Application.DataCon.GetEmployee(m_pr, m_emp).ApptOfDirector
            Catch ex As Exception
                Return CDate(Nothing)
            End Try
        End Get
    End Property

    Private ReadOnly Property TaxWkOfApt As Integer
        Get
            ' Val returns 0 for text that doesn't start with a number, so a blank tax week gives
            ' 0.
            Return Val(My.Application.DataCon.GetEmployee(m_pr, m_emp).TaxWkOfApptOfDirector)
        End Get
    End Property

    ''' <summary>
    ''' Adds the separator only when both parts are non-empty. ("A", "", ", ") gives "A", and ("A",
    ''' "B", ", ") gives "A, B".
    ''' </summary>
    Private Function AddStrings(ByVal S1 As String, ByVal S2 As String, ByVal Sep As String) As String
        Dim Ret As String = ""
        If S1 = "" Or S2 = "" Then
            Ret = S1 + S2
        Else
            Ret = S1 + Sep + S2
        End If
        Return Ret
    End Function

    Private Sub PayDetails_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A deleted record is not saved again. Otherwise a failed Save cancels the close, so the
        ' user stays on the form with the unsaved data.
        If Not Deleted Then
            If Not Save() Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub PayDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim L As Integer
        Dim L1HalfWidth As Integer
        Dim L2HalfHeight As Integer

        ' Left column starts at x = 3. The right column starts 7 pixels past the left panel's
        ' right edge: a 400-pixel pnlP puts it at x = 410.
        L = 3
        L1HalfWidth = 3 + pnlP.Width + 7
        ' The lower left row begins 5 pixels below the hours combo box. The row below that begins
        ' 5 pixels below pnlP.
        L2HalfHeight = cboHours.Top + cboHours.Height + 5

        Dim L22HalfHeight As Integer = L2HalfHeight + pnlP.Height + 5

        Dim L1Top As Integer = EmployeeName.Top
        Dim L21EmployeeTop As Integer = EmployeeName.Top + pnlP2.Height
        Dim L21EmployeeTop2 As Integer = L21EmployeeTop + 8
        Dim L22EmployeeTop As Integer = L21EmployeeTop2 + pnlP2.Height

        ' Panels given the same point sit on top of each other. pnlP and pnlNI share one position,
        ' and pnlP2, pnlNI2 and pnlBCR share another.
        pnlP.Location = New Point(L, L2HalfHeight)
        pnlP2.Location = New Point(L1HalfWidth, L1Top)
        pnlP3.Location = New Point(L1HalfWidth, L21EmployeeTop2)
        pnlPD.Location = New Point(L, L22HalfHeight)
        pnlPD2.Location = New Point(L1HalfWidth, L22EmployeeTop)

        pnlNI.Location = New Point(L, L2HalfHeight)
        pnlNI2.Location = New Point(L1HalfWidth, L1Top)
        pnlAE.Location = New Point(L, L22HalfHeight)
        pnlAE2.Location = New Point(L1HalfWidth, L21EmployeeTop)
        pnlBCR.Location = New Point(L1HalfWidth, L1Top)

        ' The calculate buttons for statutory payments appear only when statutory payments are not
        ' entered manually.
        Dim Flag As Boolean = Not Properties.StatPaytManual
        CalcSSPBtn.Visible = Flag
        CalcSMPBtn.Visible = Flag
        CalcOSPPBtn.Visible = Flag
        CalcSAPBtn.Visible = Flag
        CalcShPPBtn.Visible = Flag

        SetChkBoxVis()

        ' The form opens on the pay details view.
        ShowHideBtns("P")
        btnBACS.Visible = My.Application.AdvSetting.ShowBACSXRefBtn
    End Sub

    Private Sub btnPayDets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayDets.Click
        ShowHideBtns("P")
    End Sub

    Private Sub btnNIDets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNIDets.Click
        ShowHideBtns("N")
    End Sub

    Private Sub btnAutoEnrole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoEnrole.Click
        ShowHideBtns("E")
    End Sub

    ''' <summary>
    ''' Saves the form first and stops if saving fails, so the payslip is built from the stored
    ''' record. It then either prints the payslip or, at the user's choice, emails it.
    ''' </summary>
    Private Sub PrintPaySlip() Handles PPSBtn.Click
        Dim T As FensaVio.TemplatePrinter = Nothing
        Dim EO As EmailObj = Nothing


        If Not Save() Then
            Exit Sub
        End If
        Dim PSD As SolveTo.PayslipData = My.Application.DataCon.GetPaySlips(m_pr, m_emp, m_Empt.ID)
        Try
            Dim DoPrint As Boolean = True
            Dim PrintToPrinter As Boolean = True
            If PSD.EmailPayslip = True Then
                ' AbortRetryIgnore (2) plus OkCancel (1) gives the YesNoCancel style value (3), so
                ' the box shows Yes, No and Cancel, which match the cases below. DefaultButton3
                ' makes Cancel the default.
                Dim MR As MsgBoxResult = [MsgBox]("Do you wish to have this payslip emailed to the employee instead of being printed?", CType(MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton3, MsgBoxStyle), "Issue Payslip")
                Select Case MR
                    Case MsgBoxResult.Yes
                        ' Yes emails the payslip only if the email object opens; otherwise nothing
                        ' is output. No prints, and Cancel outputs nothing.
                        If OpenObj(EO, True) = True Then
                            DoPrint = True
                            PrintToPrinter = False
                        Else
                            DoPrint = False
                        End If
                    Case MsgBoxResult.No
                        DoPrint = True
                        PrintToPrinter = True
                    Case MsgBoxResult.Cancel
                        DoPrint = False
                        PrintToPrinter = False
                End Select
            End If
            If DoPrint Then

                Dim Pay As SolveTo.Payroll = My.Application.DataCon.GetPayroll(m_pr)
                T = New FensaVio.TemplatePrinter
                T.CurrentTaxYearStartDate = RTI.CurrentTaxYearStartDate
                T.AppDataPathString = Properties.AppDataPath
                Dim temp1 As String = "PAYSLIP"
                ' The tax year defaults to the year after the current tax year's start. If the
                ' payroll's stored end date parses as a date, that date's year is used instead,
                ' and later years choose the newer payslip template.
                Dim TaxYr As Long = RTI.CurrentTaxYearStartDate.Year + 1
                Dim date1 As Date
                If Date.TryParse(Pay.CurrTaxYrEndDate, date1) Then TaxYr = date1.Year
                If TaxYr >= 2023 Then
                    temp1 = "PAYSLIP2023"
                End If

                ' PrintToPrinter is False on the email path, so the printer is prepared without
                ' physical output and the loaded template is reused by EmailPayslip.
                If T.PrepPrinter(Properties.PRINTPAYSLIPSASSINLGEDOCUMENT, 1, PrintToPrinter) Then
                    If T.LoadTemplate(temp1, Properties.XOffSet("PAYSLIP"), Properties.YOffSet("PAYSLIP")) Then
                        If PrintToPrinter = True Then
                            T.PrintPaySlip(PSD.Add, _
                                           PSD.PRName, _
                                           PSD.GPDesc, _
                                           PSD.GPAmt, _
                                           PSD.Stat, _
                                           PSD.BenefitsTaxedViaPayroll, _
                                           PSD.NonTaxOrNICPmt, _
                                           PSD.TaxDeductedOrRefunded, _
                                           PSD.EmpeeContribnsInPd, _
                                           PSD.StudentLoanRecovered, _
                                           PSD.EmpeeContribnsPaid, _
                                           PSD.EmpeeContribnsNotPaid, _
                                           PSD.DednsFromNetPay, _
                                           PSD.ItemsSubjectToClass1NIC, _
                                           PSD.GrossPayTDForPS, _
                                           PSD.TaxablePayTD, _
                                           PSD.TotalTaxTD, _
                                           PSD.EmpeeContribnsYTD, _
                                           PSD.StudentLoansTD, _
                                           PSD.EmpeeContribnsPaidYTD, _
                                           PSD.EmpeeContribnsNotPaidYTD, _
                                           PSD.TaxablePay, _
                                           PSD.GrossPayForPS, _
                                           PSD.GrossEarningsForNICsInPd, _
                                           PSD.NINO, _
                                           PSD.PerNo, _
                                           PSD.PmtDate, _
                                           PSD.TaxCode, _
                                           PSD.PayId, _
                                           PSD.Name, _
                                           PSD.NetPay, _
                                           PSD.DEA, _
                                           PSD.Basic, PSD.Overtime, PSD.Bonus, PSD.PostGradLoan, PSD.PostGradLoanTD, PSD.BPHours, PSD.BPRate, PSD.OTHours, PSD.OTRate, PSD.OTAHours, PSD.OTARate, PSD.DRIncome, PSD.TermPayt)
                        Else
                            EmailPayslip(EO, T.PSettings, T, PSD)
                        End If
                        ' The payslip is marked printed on both paths, but only once the template
                        ' has loaded.
                        My.Application.DataCon.SetPayslipPrinted(m_pr, m_emp, m_Empt.ID)
                    End If
                    ' ResetProg runs whenever PrepPrinter succeeded, whether or not the template
                    ' loaded.
                    T.ResetProg()
                End If
                CloseObj(EO)

            End If
        Catch Ex As Exception
            ' The email object is closed and the printer is reset on failure as well, before the
            ' message is shown.
            CloseObj(EO)
            If T IsNot Nothing Then
                T.ResetProg()
            End If
            [MsgBox](Ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Print Payslip")
        End Try

    End Sub

    Private Sub Delete() Handles DPDBtn.Click
        Dim MR As MsgBoxResult
        Dim m_refundEmt As SolveTo.Employment

        MR = [MsgBox]("Are you sure that you want to delete the pay details for " & PmtDate.Text & "?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, "   Delete Pay Details")
        If MR = MsgBoxResult.Yes Then
            ' If this pay record is linked to a refund, the linked employment record is first
            ' stripped of its refund flag and ID and saved. RefundID must then convert with CInt.
            If m_Empt.Refunded Then
                Dim refundEmp As Integer = CInt(m_Empt.RefundID)
                m_refundEmt = My.Application.DataCon.GetEmployment(m_pr, m_emp, refundEmp)
                m_refundEmt.Refunded = False
                m_refundEmt.RefundID = ""
                My.Application.DataCon.SaveEmployment(m_refundEmt, m_pr, m_emp)
            End If
            My.Application.DataCon.DeleteEmployment(m_Empt, m_pr, m_emp)
            ' Deleted is set before Close so that the FormClosing handler skips Save for the
            ' removed record.
            Deleted = True
            Me.Close()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Basic pay, overtime, bonus and termination payment changes rerun DoCalcs. These handlers
    ''' don't check the payment date, unlike the ones below.
    ''' </summary>
    Private Sub BOBValsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bonus.TextChanged, Overtime.TextChanged, BasicPay.TextChanged, TermPayt.TextChanged
        If Screenloading = False Then
            DoCalcs(True)
        End If
    End Sub

    Private Sub ValueChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEPP.SelectedIndexChanged, PmtDate.TextChanged, SubToClass1NIC.TextChanged, EmpPenConts.TextChanged, BenTaxedViaPR.TextChanged, DRIncome.TextChanged

        ' RecalcTax converts PmtDate.Text with CDate, so every recalculation is gated on the text
        ' being a valid date.
        If Screenloading = False AndAlso IsDate(PmtDate.Text) Then
            RecalcTax(True)
        End If
    End Sub

    Private Sub ValueChanged2(ByVal sender As Object, ByVal e As System.EventArgs) Handles PayNotSubjectToNic.TextChanged
        If Screenloading = False AndAlso IsDate(PmtDate.Text) Then
            ' Pay not subject to NIC changes both the DoCalcs figures and the tax, so both run, in
            ' that order.
            DoCalcs(False)
            RecalcTax(True)
        End If
    End Sub

    Private Sub ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PerCovered.TextChanged, GPay.TextChanged, TotalOSPP.TextChanged, TotalSAP.TextChanged, TotalSMP.TextChanged, TotalSSP.TextChanged, TotalShPP.TextChanged, TotalSPBP.TextChanged, TotalSNCP.TextChanged
        If Screenloading = False AndAlso IsDate(PmtDate.Text) Then
            RecalcTax(True)
            RecalcAE(True)
        End If
    End Sub

    ''' <summary>
    ''' Besides recalculating, a change in this total refreshes check box visibility through
    ''' SetChkBoxVis. That refresh runs even when the payment date is not yet valid.
    ''' </summary>
    Private Sub TotalSPBP_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TotalSPBP.TextChanged
        If Screenloading = False AndAlso IsDate(PmtDate.Text) Then
            RecalcTax(True)
            RecalcAE(True)
        End If
        If Screenloading = False Then
            SetChkBoxVis()
        End If
    End Sub

    Private Sub TotalSNCP_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TotalSNCP.KeyPress
        ValidateAmountTB(TotalSNCP, e)
    End Sub

    Private Sub TotalSNCP_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TotalSNCP.Validating
        ' A blank entry stays blank, a numeric entry is reformatted by CFSDec, and anything else
        ' is cleared when focus leaves the box.
        If TotalSNCP.Text <> "" Then
            If IsNumber(TotalSNCP.Text) Then
                TotalSNCP.Text = CFSDec(TotalSNCP.Text)
            Else
                TotalSNCP.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recalculates auto-enrolment figures. With RecalcGQE it first refreshes qualifying earnings
    ''' and the pensionable amount, then derives the employee and employer contributions, and for
    ''' relief at source it then adjusts the employee figure.
    ''' </summary>
    Private Sub RecalcAE(ByVal RecalcGQE As Boolean)

        If Screenloading = True Then
            Exit Sub
        End If
        ' Statutory payment totals count as salary sacrificed. They are added back when
        ' pensionable pay is based on all earnings.
        Dim OtherSalSacrifice As Decimal = CDecS(TotalSSP.Text) + CDecS(TotalSMP.Text) + CDecS(TotalSAP.Text) + 0 + CDecS(TotalOSPP.Text) + CDecS(TotalShPP.Text) + CDecS(TotalSPBP.Text)
        If RecalcGQE = True Then

            ' Pension gross excludes pay not subject to NIC. For example, gross 2000 with 100 not
            ' subject to NIC gives 1900, and with 50 of statutory totals the all-earnings
            ' pensionable amount is 1950.
            Dim GrossPayForPension As Decimal = CDecS(GPay.Text) - CDecS(PayNotSubjectToNic.Text)
            Dim et As Decimal = TaxAndNICalcs.CalcAEVals(My.Application.DataCon, Properties.RatesFile, m_pr, m_emp, m_pay, CDate(PmtDate.Text), GrossPayForPension, CDecS(TotalSSP.Text), m_PayPeriod, CDecI(PerCovered.Text), OtherSalSacrifice)
            PCGrossQualEarn.Text = FormatCS(et)
            ' The employer basis options are tested first. The employee basis decides the
            ' pensionable amount only when no employer basis among qualifying, all or basic
            ' earnings is selected.
            If optCBQualEmp.Checked Then
                PCPensionable.Text = PCGrossQualEarn.Text
            ElseIf optCBAllEmp.Checked Then
                Dim pensionable As Decimal = GrossPayForPension + OtherSalSacrifice
                PCPensionable.Text = FormatCS(pensionable)
            ElseIf optCBBasicEmp.Checked Then
                Dim pensionable As Decimal = CDecS(BasicPay.Text)
                PCPensionable.Text = FormatCS(pensionable)
            Else
                If optCBQual.Checked Then
                    PCPensionable.Text = PCGrossQualEarn.Text
                ElseIf optCBBasic.Checked Then
                    Dim pensionable As Decimal = CDecS(BasicPay.Text)
                    PCPensionable.Text = FormatCS(pensionable)
                Else
                    Dim pensionable As Decimal = GrossPayForPension + OtherSalSacrifice
                    PCPensionable.Text = FormatCS(pensionable)
                End If
            End If

        End If

        ' With optESIn checked, percentage contributions for both employee and employer are taken
        ' from the single PCPensionable figure. Otherwise each basis computes its own base below.
        If optESIn.Checked Then
            If optCBFixed.Checked Then
                PCEmpeePenConts.Text = FormatC2(CDecS(CBEmployeeAmt.Text))
            ElseIf optCBBasic.Checked Or optCBAll.Checked Or optCBQual.Checked Then
                Dim pensionable As Decimal = CDecS(PCPensionable.Text)
                ' During family leave the employee percentage applies to the separate family-leave
                ' pensionable earnings box instead. Employer contributions are not affected.
                If Me.IsFamliyLeave Then
                    pensionable = CDecS(AEFLPenEarnEmpeeConts.Text)
                End If
                ' Percentage contribution: pensionable 1950 at an employee rate of 5 gives 1950 ×
                ' 0.05 = 97.50.
                PCEmpeePenConts.Text = FormatC2((pensionable * (CDecS(CBEmployeePC.Text) / 100)))
            End If
            If optCBFixedEmp.Checked Then
                PCEmperPenConts.Text = FormatC2(CDecS(CBEmployerAmt.Text))
            ElseIf optCBBasicEmp.Checked Or optCBAllEmp.Checked Or optCBQualEmp.Checked Then
                PCEmperPenConts.Text = FormatC2((CDecS(PCPensionable.Text) * (CDecS(CBEmployerPC.Text) / 100)))
            End If
        Else
            If optCBFixed.Checked Then
                PCEmpeePenConts.Text = FormatC2(CDecS(CBEmployeeAmt.Text))
            ElseIf optCBBasic.Checked Then
                Dim pensionable As Decimal = CDecS(BasicPay.Text)
                If Me.IsFamliyLeave Then
                    pensionable = CDecS(AEFLPenEarnEmpeeConts.Text)
                End If
                PCEmpeePenConts.Text = FormatC2((pensionable * (CDecS(CBEmployeePC.Text) / 100)))
            ElseIf optCBAll.Checked Then
                Dim pensionable As Decimal = CDecS(GPay.Text) - CDecS(PayNotSubjectToNic.Text) + OtherSalSacrifice
                If Me.IsFamliyLeave Then
                    pensionable = CDecS(AEFLPenEarnEmpeeConts.Text)
                End If
                PCEmpeePenConts.Text = FormatC2((pensionable * (CDecS(CBEmployeePC.Text) / 100)))
            ElseIf optCBQual.Checked Then
                Dim pensionable As Decimal = CDecS(PCGrossQualEarn.Text)
                If Me.IsFamliyLeave Then
                    pensionable = CDecS(AEFLPenEarnEmpeeConts.Text)
                End If
                PCEmpeePenConts.Text = FormatC2((pensionable * (CDecS(CBEmployeePC.Text) / 100)))
            ElseIf optCBNA.Checked Then
                PCEmpeePenConts.Text = FormatC2(0)
            End If
            If optCBFixedEmp.Checked Then
                PCEmperPenConts.Text = FormatC2(CDecS(CBEmployerAmt.Text))
            ElseIf optCBBasicEmp.Checked Then
                PCEmperPenConts.Text = FormatC2((CDecS(BasicPay.Text) * (CDecS(CBEmployerPC.Text) / 100)))
            ElseIf optCBAllEmp.Checked Then
                Dim pensionable As Decimal = CDecS(GPay.Text) - CDecS(PayNotSubjectToNic.Text) + OtherSalSacrifice
                PCEmperPenConts.Text = FormatC2((pensionable * (CDecS(CBEmployerPC.Text) / 100)))
            ElseIf optCBQualEmp.Checked Then
                PCEmperPenConts.Text = FormatC2((CDecS(PCGrossQualEarn.Text) * (CDecS(CBEmployerPC.Text) / 100)))
            ElseIf optCBNAEmp.Checked Then
                PCEmperPenConts.Text = FormatC2(0)
            End If
        End If
        ' For relief at source with a percentage basis, the employee figure is passed to
        ' CalcTaxBasicRate for the payment date. The value returned through CT replaces it. Fixed
        ' and not-applicable bases keep their figure.
        If optTR_RAS.Checked And Not optCBFixed.Checked And Not optCBNA.Checked Then
            Dim CT As Decimal = 0
            Dim CNI As Decimal = CDecS(PCEmpeePenConts.Text)
            TaxAndNICalcs.CalcTaxBasicRate(CDate(PmtDate.Text), Properties.RatesFile, CNI, CT)
            PCEmpeePenConts.Text = FormatC2(CT)
        End If
    End Sub

    ''' <summary>
    ''' Reads the current boxes and recomputes the period number, taxable pay to date, tax for the
    ''' period and, when RecalcSL is True, the student and postgraduate loan amounts. It then
    ''' refreshes the NI display and UpdatePAAD.
    ''' </summary>
    Public Sub RecalcTax(ByVal RecalcSL As Boolean)
        ' Callers must ensure PmtDate.Text is a valid date, since CDate throws otherwise.
        Dim PayDate As Date = CDate(PmtDate.Text)
        Dim GrossPay As Decimal = CDecS(GPay.Text)
        Dim BenefitsTaxedViaPR As Decimal = CDecS(BenTaxedViaPR.Text)
        Dim PayNotSubjToNIC As Decimal = CDecS(PayNotSubjectToNic.Text)
        Dim EmployeeConts As Decimal = CDecS(EmpPenConts.Text)
        Dim EmployeeLumpSum As Decimal = CDecS(empPenContsNP.Text)
        Dim ItemsSubjToNIC As Decimal = CDecS(SubToClass1NIC.Text)
        Dim StateBenefit As Decimal = 0
        Dim TaxDedOrRef As Decimal
        Dim TaxablePayToDate As Decimal
        Dim StudentLoanAmt As Decimal = CDecS(studentLoan.Text)
        Dim PostgradStudentLoan As Decimal = CDecS(postGradLoan.Text)
        Dim prd As String = GetPeriod(m_PayPeriod)
        Dim Dir As Decimal = CDecS(DRIncome.Text)
        Dim PBP As Decimal = CDecS(TotalSPBP.Text)
        Dim NCP As Decimal = CDecS(TotalSNCP.Text)
        Dim OtherSalSacrifice As Decimal = CDecS(TotalSSP.Text) + CDecS(TotalSMP.Text) + CDecS(TotalSAP.Text) + CDecS(TotalOSPP.Text) + CDecS(TotalShPP.Text) + PBP + NCP
        Dim TPpt As Decimal = CDecS(TermPayt.Text)

        wmNo.Tag = GetPerTyp(m_PayPeriod)
        ' A Nothing result from CalcPerNo is shown as an empty string.
        wmNo.Text = If(CStr(CalcPerNo(My.Application.DataCon, m_PayPeriod, PayDate, chkW1M1.Checked, m_pr, m_emp, CDecI(PerCovered.Text), m_pay)), "")

        ' The tag is compared in upper case, so the label text follows the tag whatever its
        ' casing. An unknown tag leaves the label unchanged.
        Select Case UCase(CStr(wmNo.Tag))
            Case "WEEKNO" : wmTyp.Text = "Week No"
            Case "MONTHNO" : wmTyp.Text = "Month No"
        End Select

        Try
            ' The locals passed here are the ones written back to the boxes below. Their values
            ' after the call are what the form displays.
            V = TaxAndNICalcs.CalcTax(My.Application.DataCon, _
                                    Properties.RatesFile, m_pr, m_emp, m_pay, TaxCode.Text, _
                                    chkW1M1.Checked, _
                                    CDecS(TotalSSP.Text), _
                                    CDecS(TotalSMP.Text), _
                                    CDecS(TotalSAP.Text), _
                                    0, _
                                    CDecS(TotalOSPP.Text), _
                                    CDecS(TotalShPP.Text), _
                                    TaxablePayToDate, _
                                    GrossPay, _
                                    BenefitsTaxedViaPR, _
                                    EmployeeConts, _
                                    ItemsSubjToNIC, _
                                    CDecI(wmNo.Text), _
                                    m_GrossToDate, _
                                    m_TaxToDate, _
                                    PayDate, _
                                    m_PayPeriod, StateBenefit, TaxDedOrRef, CShort(Val(PerCovered.Text)), NILetter.Text, DirCumTaxMethod, prd, IsStudentLoan, StudentLoanAmt, m_DateOfAppt, CStr(m_TaxWkOfAppt), "", RTI.CurrentTaxYearStartDate, Payments_slPlanType, IsPGLoan, PostgradStudentLoan, Dir, PBP, PayNotSubjToNIC, TPpt, NCP, Nothing, Nothing)

        Catch Ex As Exception
            ' After a failure the message is shown and the method continues. Taxable pay and tax
            ' then show the locals' starting value of 0, and the loan boxes show their own entered
            ' amounts.
            [MsgBox](Ex.Message, MsgBoxStyle.OkOnly)
        End Try
        TaxablePay.Text = FormatC(TaxablePayToDate)
        ' With RecalcSL False the loan boxes keep what the user typed.
        If RecalcSL Then
            studentLoan.Text = FormatC(StudentLoanAmt)
        End If
        If RecalcSL Then
            postGradLoan.Text = FormatC(PostgradStudentLoan)
        End If
        TaxRefundedOrDeducted.Text = FormatC(TaxDedOrRef)
        ShowNIV()
        UpdatePAAD()
    End Sub

#Region "Net To Gross"
    ''' <summary>
    ''' Passes the same figures that RecalcTax uses, plus the auto-enrolment settings, to the
    ''' net-to-gross dialog. Any gross it returns becomes the basic pay.
    ''' </summary>
    Private Sub NetToGrossBtn_Click(sender As Object, e As EventArgs) Handles NetToGrossBtn.Click
        Dim PayDate As Date = CDate(PmtDate.Text)
        Dim GrossPay As Decimal = CDecS(GPay.Text)
        Dim BenefitsTaxedViaPR As Decimal = CDecS(BenTaxedViaPR.Text)
        Dim PayNotSubjToNIC As Decimal = CDecS(PayNotSubjectToNic.Text)
        Dim EmployeeConts As Decimal = CDecS(EmpPenConts.Text)
        Dim EmployeeLumpSum As Decimal = CDecS(empPenContsNP.Text)
        Dim ItemsSubjToNIC As Decimal = CDecS(SubToClass1NIC.Text)
        Dim StateBenefit As Decimal = 0
        Dim StudentLoanAmt As Decimal = CDecS(studentLoan.Text)
        Dim PostgradStudentLoan As Decimal = CDecS(postGradLoan.Text)
        Dim prd As String = GetPeriod(m_PayPeriod)
        Dim Dir As Decimal = CDecS(DRIncome.Text)
        Dim PBP As Decimal = CDecS(TotalSPBP.Text)
        Dim NCP As Decimal = CDecS(TotalSNCP.Text)
        Dim OtherSalSacrifice As Decimal = CDecS(TotalSSP.Text) + CDecS(TotalSMP.Text) + CDecS(TotalSAP.Text) + CDecS(TotalOSPP.Text) + CDecS(TotalShPP.Text) + PBP + NCP
        Dim TPpt As Decimal = CDecS(TermPayt.Text)

        Dim ACD As New TaxAndNICalcs.AECalcDets
        ACD.m_AECalcBasis = _AECalcBasisEmp
        ACD.m_AEEmployeeCont = CBEmployeePC.Text
        ACD.m_AEEmployeeContAmt = CBEmployeeAmt.Text
        ACD.m_AETaxRelief = _AETaxRelief
        ACD.m_AECalcBasisEmp = _AECalcBasisEmpr
        ACD.m_AEEmployerCont = CBEmployerPC.Text
        ACD.m_AEEmployerContAmt = CBEmployerAmt.Text
        ACD.m_AEStat = _AEStatus
        Using NTG As New frmNetToGross
            NTG.LoadRec(My.Application.DataCon, _
                        Properties.RatesFile, m_pr, m_emp, m_pay, TaxCode.Text, _
                        chkW1M1.Checked, _
                        CDecS(TotalSSP.Text), _
                        CDecS(TotalSMP.Text), _
                        CDecS(TotalSAP.Text), _
                        0, _
                        CDecS(TotalOSPP.Text), _
                        CDecS(TotalShPP.Text), _
                        BenefitsTaxedViaPR, _
                        EmployeeConts, _
                        ItemsSubjToNIC, _
                        CDecI(wmNo.Text), _
                        m_GrossToDate, _
                        m_TaxToDate, _
                        PayDate, _
                        m_PayPeriod, _
                        CShort(Val(PerCovered.Text)), NILetter.Text, DirCumTaxMethod, prd, IsStudentLoan, m_DateOfAppt, CStr(m_TaxWkOfAppt), "", RTI.CurrentTaxYearStartDate, Payments_slPlanType, IsPGLoan, Dir, PBP, PayNotSubjToNIC, TPpt, NCP, ACD)
            NTG.ShowDialog()
            If NTG.NewGross <> "" Then
                ' Setting BasicPay.Text raises BOBValsChanged, which reruns DoCalcs with the new
                ' basic pay unless the screen is still loading.
                BasicPay.Text = NTG.NewGross
            End If
        End Using
    End Sub
#End Region
#Region "printing"

    ''' <summary>
    ''' Returns 0 until RecalcTax has assigned V. A single-element array gives that element's
    ''' EmeConts; otherwise the EmeConts of all elements are summed.
    ''' </summary>
    Private ReadOnly Property EmployeeConts() As Decimal
        Get
            Dim Ret As Decimal
            Ret = 0
            If Not V Is Nothing Then
                If UBound(V) = 0 Then
                    Ret = CDec(V(0).EmeConts)
                Else
                    For Idx As Integer = 0 To UBound(V)
                        Ret += V(Idx).EmeConts
                    Next
                End If
            End If
            Return Ret
        End Get
    End Property
#End Region

End Class
