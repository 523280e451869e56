Imports SolveTo
Imports TalviVio

Partial Public Class PayDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows one group of panels: "P" pay details, "N" NI details, "E" auto-enrolment. The button of
    ''' the group shown is disabled.
    ''' </summary>
    Private m_PayPeriod As String = ""

    ''' <summary>Directors on the annual NIC method, as cNewPay decides it.</summary>
    Private ReadOnly Property DirCumTaxMethod As Boolean
        Get
            ' m_IsDirector and DirNic are both read from the payment in LoadRec, so this reflects
            ' the loaded payment; a non-director, or any NIC code other than "AN", gives False.
            Return m_IsDirector AndAlso DirNic = "AN"
        End Get
    End Property

    ' The auto-enrolment option buttons and the codes the payment keeps, as AutoEnrole has them.
    Private ReadOnly Property WCOpts As RadioButton()
        Get
            ' A new array is built on each read, in the same order as WCCodes, because OptCode and
            ' SetOptCode pair button i with code i; reordering one array without the other swaps
            ' the codes that are saved.
            Return {optWCJH, optWCNJH, optWCEW}
        End Get
    End Property
    Private ReadOnly Property ESOpts As RadioButton()
        Get
            Return {optESIn, optESOut, optESNA}
        End Get
    End Property
    Private ReadOnly Property CBOpts As RadioButton()
        Get
            ' The employee and employer basis groups both use CBCodes, so each group must keep
            ' five buttons in this same order.
            Return {optCBFixed, optCBAll, optCBBasic, optCBQual, optCBNA}
        End Get
    End Property
    Private ReadOnly Property CBEOpts As RadioButton()
        Get
            Return {optCBFixedEmp, optCBAllEmp, optCBBasicEmp, optCBQualEmp, optCBNAEmp}
        End Get
    End Property
    Private ReadOnly Property TROpts As RadioButton()
        Get
            Return {optTR_RAS, optTR_NPA, optTR_NTR}
        End Get
    End Property
    ''' <summary>
    ''' OptCode reads Codes(i) for every button index, so a code array shorter than its button array
    ''' throws when a later button is ticked.
    ''' </summary>
    Private Shared ReadOnly WCCodes() As String = {"JH", "NJH", "EW"}
    Private Shared ReadOnly ESCodes() As String = {"IN", "OUT", "NA"}
    Private Shared ReadOnly CBCodes() As String = {"FI", "AL", "BA", "QE", "NA"}
    Private Shared ReadOnly TRCodes() As String = {"SOURCE", "NETPAY", "NO"}

    ''' <summary>The code of the ticked option, or "" when none is ticked.</summary>
    Private Shared Function OptCode(ByVal Opts() As RadioButton, ByVal Codes() As String) As String
        ' Buttons are checked in array order and the first ticked one wins; for example, with
        ' optWCNJH ticked the result is "NJH".
        For i As Integer = 0 To Opts.Length - 1
            If Opts(i).Checked Then Return Codes(i)
        Next
        ' An empty result is written into the payment as it is by Save, so an untouched group
        ' saves as "".
        Return ""
    End Function

    ''' <summary>Ticks the option of the code (any case); an unknown code leaves none ticked.</summary>
    Private Shared Sub SetOptCode(ByVal Opts() As RadioButton, ByVal Codes() As String, ByVal Value As String)
        ' Every button is assigned, not just the match, so setting a code also unticks the others.
        ' The value is trimmed and upper-cased before comparing, so " nJh " ticks optWCNJH.
        For i As Integer = 0 To Opts.Length - 1
            Opts(i).Checked = UCase(Trim(Value)) = Codes(i)
        Next
    End Sub

    Private Property _AEWorkerCat As String
        Get
            Return OptCode(WCOpts, WCCodes)
        End Get
        Set(value As String)
            SetOptCode(WCOpts, WCCodes, value)
        End Set
    End Property

    Private Property _AEStatus As String
        Get
            Return OptCode(ESOpts, ESCodes)
        End Get
        Set(value As String)
            SetOptCode(ESOpts, ESCodes, value)
            ' Unlike the other option properties, setting the status also runs ShowHideTextBoxs,
            ' including when LoadRec sets it while Screenloading is True.
            ShowHideTextBoxs()
        End Set
    End Property

    Private Property _AECalcBasisEmp As String
        Get
            Return OptCode(CBOpts, CBCodes)
        End Get
        Set(value As String)
            SetOptCode(CBOpts, CBCodes, value)
        End Set
    End Property

    Private Property _AECalcBasisEmpr As String
        Get
            ' The employer group shares the employee group's CBCodes, so the same code means the
            ' same basis in both.
            Return OptCode(CBEOpts, CBCodes)
        End Get
        Set(value As String)
            SetOptCode(CBEOpts, CBCodes, value)
        End Set
    End Property

    Private Property _AETaxRelief As String
        Get
            Return OptCode(TROpts, TRCodes)
        End Get
        Set(value As String)
            SetOptCode(TROpts, TRCodes, value)
        End Set
    End Property

    ''' <summary>
    ''' Gross pay is basic pay, overtime, bonus and any termination payment, as WizPayDets1 adds
    ''' them. With SetNonNIC the pay not subject to NIC follows the termination payment, up to
    ''' 30,000, as cNewPay sets it.
    ''' </summary>
    Private Sub DoCalcs(ByVal SetNonNIC As Boolean)
        ' The termination payment is parsed once and used both in the gross and for the non-NIC
        ' cap.
        Dim TP As Decimal = CDecS(TermPayt.Text)
        ' For example, basic 1000, overtime 200, bonus 0 and termination 500 give a gross of 1700.
        GPay.Text = FormatC(CDecS(BasicPay.Text) + CDecS(Overtime.Text) + CDecS(Bonus.Text) + TP)
        ' The non-NIC field changes only when SetNonNIC is passed and the termination payment is
        ' positive. A termination payment of 45,000 sets 30,000, one of 12,000 sets 12,000, and
        ' zero leaves the field as it was.
        If SetNonNIC AndAlso TP > 0 Then PayNotSubjectToNic.Text = FormatC(Math.Min(TP, 30000D))
    End Sub

    ''' <summary>
    ''' Opens a saved payment. SDB shows the Delete button (the last pay period can be deleted).
    ''' </summary>
    Public Sub LoadRec(ByVal prID As Long, ByVal peID As Long, ByVal payID As Long, Optional ByVal SDB As Boolean = False)
        ' Screenloading stays True while the fields are filled and is cleared only at the end of
        ' this method.
        Screenloading = True
        ' The payroll and employee IDs kept here are the ones Save passes to SaveEmployment.
        m_pr = prID
        m_emp = peID
        m_pay = payID
        Dim DC As AlveNia.DataConnection = My.Application.DataCon
        ' Save writes back into this same record and returns True without writing when it is
        ' Nothing.
        m_Empt = DC.GetEmployment(prID, peID, payID)
        Dim E As Employee = DC.GetEmployee(prID, peID)
        Dim Pay As Payroll = DC.GetPayroll(prID)
        Dim EmpName As String = "", WkNo As String = ""
        DC.PopulateHeader(CInt(prID), CInt(peID), EmpName, WkNo, "")
        EmployeeName.Text = EmpName
        ' When the payroll's end date does not parse, the end is the current tax year start plus
        ' one year less one day. For example, a start of 6 April gives 5 April of the next year.
        Dim TYED As Date = If(IsDate(Pay.CurrTaxYrEndDate), CDate(Pay.CurrTaxYrEndDate), RTI.CurrentTaxYearStartDate.AddYears(1).AddDays(-1))
        ' The late-reason list is built for that end date before InitList binds it to cboLR.
        _LRList = New Lists.LateReason(TYED)
        Lists.InitList(cboEPP, _PPList)
        Lists.InitList(cboDCM, _DCMList)
        Lists.InitList(cboNonPayt, _NPRList)
        Lists.InitList(cboLR, _LRList)
        ' The hours list depends on which side of the date literal the tax year end falls.
        If TYED >= #4/5/2015# Then Lists.InitList(cboHours, _HWList2014) Else Lists.InitList(cboHours, _HWList)

        ' These employee-level values come from the employee record, not the payment, and are read
        ' before the payment's own fields.
        IsStudentLoan = RTI.SToB(E.StudentLoan)
        IsPGLoan = RTI.SToB(E.PostGradLoan)
        _OpOutRef = E.AEOptOutRef
        _DEA = RTI.SToB(E.DEA)
        _DEARate = E.DEARate
        _empNIL = E.NILetter
        ' The appointment date is set only when it parses; otherwise the field keeps its earlier
        ' value.
        If IsDate(E.ApptOfDirector) Then m_DateOfAppt = CDate(E.ApptOfDirector)
        m_TaxWkOfAppt = CDecI(E.TaxWkOfApptOfDirector)

        With m_Empt
            ' Save writes PayFreq back from m_PayPeriod, not from cboEPP, so the loaded frequency
            ' is what gets saved.
            m_PayPeriod = .PayFreq
            Lists.SetLFList(cboEPP, .PayFreq)
            PmtDate.Text = FormatD(.PmtDate)
            ' This keeps the payment date as it was first formatted on the screen.
            m_OldPaymentDate = PmtDate.Text
            PerCovered.Text = .PeriodsCovered
            ' The week number is shown when present, otherwise the month number. Save uses
            ' wmNo.Tag, not this choice, to decide which field to write back.
            wmNo.Text = If(.WeekNo <> "", .WeekNo, .MonthNo)
            Lists.SetLFList(cboHours, .HoursWorked)
            Lists.SetLFList(cboLR, .LateReason)
            TaxCode.Text = .TaxCode
            chkW1M1.Checked = RTI.SToB(.BasisNonCumulative)
            chkOnStrike.Checked = RTI.SToB(.OnStrike)
            m_IsDirector = RTI.SToB(.IsDirector)
            DirNic = .DirectorsNIC
            Lists.SetLFList(cboDCM, .DirectorsNIC)
            ' The employee's letter shown here is replaced below by the first NI record's letter
            ' when one exists.
            NILetter.Text = _empNIL
            Payments_slPlanType = .slPlanType
            FPSSubmitted = .FPSSubmitted
            ' FPSSubmitted also makes Save return without writing anything.
            IsSubmitted.Checked = .FPSSubmitted

            ' Amounts are shown with FormatC, and Save parses them back with CDecS and writes them
            ' with FormatC2.
            BasicPay.Text = FormatC(.BasicPay)
            Overtime.Text = FormatC(.Overtime)
            Bonus.Text = FormatC(.Bonus)
            TermPayt.Text = FormatC(.TermPayt)
            TermPaytNICS.Text = FormatC(.NonNICTermPayt)
            ' The stored gross is shown as it is; it is recalculated only when DoCalcs runs.
            GPay.Text = FormatC(.GrossPay)
            TaxablePay.Text = FormatC(.TaxablePay)
            ' This is the same box that DoCalcs may overwrite from the termination payment.
            PayNotSubjectToNic.Text = FormatC(.NonTaxOrNICPmt)
            BenTaxedViaPR.Text = FormatC(.BenefitsTaxedViaPayroll)
            EmpPenConts.Text = FormatC(.EmpeeContribnsPaid)
            empPenContsNP.Text = FormatC(.EmpeeContribnsNotPaid)
            SubToClass1NIC.Text = FormatC(.ItemsSubjectToClass1NIC)
            dedsFromNetPay.Text = FormatC(.DednsFromNetPay)
            studentLoan.Text = FormatC(.StudentLoanRecovered)
            postGradLoan.Text = FormatC(.PostGradLoan)
            DRIncome.Text = FormatC(.DRIncome)
            DEAAmt.Text = FormatC(.DEA)
            TaxRefundedOrDeducted.Text = FormatC(.TaxDeductedOrRefunded)
            TotalSSP.Text = FormatC(.SSPYTD)
            TotalSMP.Text = FormatC(.SMPYTD)
            TotalSAP.Text = FormatC(.SAPYTD)
            TotalOSPP.Text = FormatC(.OSPPYTD)
            TotalShPP.Text = FormatC(.ShPPYTD)
            TotalSPBP.Text = FormatC(.SPBPYTD)
            TotalSNCP.Text = FormatC(.SNCPYTD)
            ' The manual flags are held as Booleans and written back by Save as "yes" or "".
            Man_SSP = RTI.SToB(.Man_SSP)
            Man_SMP = RTI.SToB(.Man_SMP)
            Man_SAP = RTI.SToB(.Man_SAP)
            Man_SPP = RTI.SToB(.Man_SPP)
            Man_ShPP = RTI.SToB(.Man_ShPP)
            ' The statutory payment IDs are carried in fields so that Save can set them back on
            ' the payment.
            _SSPID = .GetSSPID
            _SMPID = .GetSMPID
            _SAPID = .GetSAPID
            _OSPPID = .GetOSPPID
            _ASPPID = .GetASPPID
            _ShPPID = .GetShPPID

            chkIncBHC.Checked = RTI.SToB(.IncBHC)
            OSortCode.Text = .OrigSortCode
            RSortCode.Text = .RecSortCode
            BACSRndString.Text = .BACSRndStr

            ' The worker category is set before the status, whose setter then runs
            ' ShowHideTextBoxs.
            _AEWorkerCat = .AECat
            _AEStatus = .AEStat
            ESEnroleDate.Text = FormatD(.AEEnrolementDate)
            ESOptOutDate.Text = FormatD(.AEOptOutDate)
            _AECalcBasisEmp = .AECalcBasis
            CBEmployeePC.Text = .AEEmployeeCont
            CBEmployeeAmt.Text = .AEEmployeeContAmt
            _AETaxRelief = .AETaxRelief
            _AECalcBasisEmpr = .AECalcBasisEmp
            CBEmployerPC.Text = .AEEmployerCont
            CBEmployerAmt.Text = .AEEmployerContAmt
            PCGrossQualEarn.Text = FormatC(.AEGrosQualEarn)
            PCPensionable.Text = FormatC(.AEPensionable)
            PCEmpeePenConts.Text = FormatC(.AEEmployeeContDed)
            PCEmperPenConts.Text = FormatC(.AEEmployerContDed)
            PCDatePaid.Text = FormatD(.AEDatePaid)
            Lists.SetLFList(cboNonPayt, .AENonPaytReason)
            AEFLPenEarnEmpeeConts.Text = .AEFLPenEarnEmpeeCont
            chkSmallEmpStatRecRate.Checked = RTI.SToB(.SmallEmpStatRecRate)

            IsRHW = RTI.SToB(.IsHours)
            RHW = CDecS(.NoHours)
            GPH = CDecS(.HourRate)
            IsRDW = RTI.SToB(.IsDays)
            RDW = CDecS(.NoDays)
            GPD = CDecS(.DayRate)
            OHW = .OHours
            OHR = .OGrossPH
            AOHW = .OHoursAlt
            AOHR = .OGrossPHAlt

            ' The figures to date before this payment, as the payment was made with them.
            m_GrossToDate = CDecS(.FTD_TaxablePay)
            m_TaxToDate = CDecS(.FTD_TotalTax)
            m_SLToDate = CDecS(.FTD_StudentLoansTD)
            m_PGLToDate = CDecS(.FTD_PostGradLoanYTD)
            m_BTBPRToDate = CDecS(.FTD_BenefitsTaxedViaPayrollYTD)
            m_EPCPToDate = CDecS(.FTD_EmpeeContribnsPaidYTD)
            m_EPCNPToDate = CDecS(.FTD_EmpeeContribnsNotPaidYTD)
            m_GrossPayTD = CDecS(.FTD_GrossPay)
            m_GrossEarningsForNICsYTD = CDecS(.FTD_GrossEarningsForNICsYTD)
            ' V holds the NI letter records. ShowNIV sums them, and Save writes them back only
            ' when V is not Nothing.
            V = .NILV
            ' This guards against a missing array, an empty array and a missing first element
            ' before reading the letter.
            If V IsNot Nothing AndAlso V.Length > 0 AndAlso V(0) IsNot Nothing Then NILetter.Text = V(0).Letter
        End With
        ' These run after every box is filled because they read the text boxes set above;
        ' UpdatePAAD, for example, reads the gross, tax and deduction boxes.
        ShowNIV()
        UpdatePAAD()
        ShowFL()
        ' The delete button is shown only when the caller passes SDB as True.
        DPDBtn.Visible = SDB
        Screenloading = False
    End Sub

    ''' <summary>
    ''' Writes the screen back to the payment. A payment already sent in a Full Payment Submission
    ''' is not changed. False (after a message) keeps the screen open.
    ''' </summary>
    Private Function Save() As Boolean
        ' With no payment loaded, or one already submitted, this returns True without validating
        ' or writing, so the caller behaves as if the save succeeded.
        If m_Empt Is Nothing OrElse FPSSubmitted Then Return True
        ' The payment date is checked before the opt-out check. A bad date focuses its box and
        ' returns False with nothing written.
        If Not IsDate(PmtDate.Text) Then
            MsgBox("Please enter a valid [Payment Date]", MsgBoxStyle.Exclamation, "   Invalid Value")
            PmtDate.Focus()
            Return False
        End If
        ' When the opt-out check fails, this returns False and the payment is left untouched.
        If Not ValidOptOutAndRef() Then Return False
        With m_Empt
            .PayFreq = m_PayPeriod
            .PmtDate = toDBDt(PmtDate.Text)
            .PeriodsCovered = PerCovered.Text
            ' Only the tags "MONTHNO" and "WEEKNO" (any case) write a number. Any other tag writes
            ' neither field.
            If UCase(CStr(wmNo.Tag)) = "MONTHNO" Then .MonthNo = wmNo.Text Else If UCase(CStr(wmNo.Tag)) = "WEEKNO" Then .WeekNo = wmNo.Text
            ' HoursWorked keeps its old value when nothing is selected, whereas LateReason is
            ' cleared to "" in that case.
            If cboHours.SelectedItem IsNot Nothing Then .HoursWorked = CType(cboHours.SelectedItem, ListFld).Ref
            .LateReason = If(cboLR.SelectedItem Is Nothing, "", CType(cboLR.SelectedItem, ListFld).Ref)
            .TaxCode = TaxCode.Text
            ' Ticks are stored as "yes" or "", the strings LoadRec turns back into Booleans
            ' through RTI.SToB.
            .BasisNonCumulative = If(chkW1M1.Checked, "yes", "")
            .OnStrike = If(chkOnStrike.Checked, "yes", "")
            .BasicPay = FormatC2(CDecS(BasicPay.Text))
            .Overtime = FormatC2(CDecS(Overtime.Text))
            .Bonus = FormatC2(CDecS(Bonus.Text))
            ' The termination payment is written with CStr of the parsed decimal rather than with
            ' FormatC2.
            .TermPayt = CStr(CDecS(TermPayt.Text))
            .GrossPay = FormatC2(CDecS(GPay.Text))
            .TaxablePay = FormatC2(CDecS(TaxablePay.Text))
            .NonTaxOrNICPmt = FormatC2(CDecS(PayNotSubjectToNic.Text))
            .BenefitsTaxedViaPayroll = FormatC2(CDecS(BenTaxedViaPR.Text))
            .EmpeeContribnsPaid = FormatC2(CDecS(EmpPenConts.Text))
            .EmpeeContribnsNotPaid = FormatC2(CDecS(empPenContsNP.Text))
            .ItemsSubjectToClass1NIC = FormatC2(CDecS(SubToClass1NIC.Text))
            .DednsFromNetPay = FormatC2(CDecS(dedsFromNetPay.Text))
            ' PayAfterStatDedns is saved from the box that UpdatePAAD fills; LoadRec does not load
            ' it from the payment.
            .PayAfterStatDedns = FormatC2(CDecS(PayAfterStatDedns.Text))
            .StudentLoanRecovered = FormatC2(CDecS(studentLoan.Text))
            .PostGradLoan = FormatC2(CDecS(postGradLoan.Text))
            .DRIncome = FormatC2(CDecS(DRIncome.Text))
            .TaxDeductedOrRefunded = FormatC2(CDecS(TaxRefundedOrDeducted.Text))
            .SSPYTD = FormatC2(CDecS(TotalSSP.Text))
            .SMPYTD = FormatC2(CDecS(TotalSMP.Text))
            .SAPYTD = FormatC2(CDecS(TotalSAP.Text))
            .OSPPYTD = FormatC2(CDecS(TotalOSPP.Text))
            .ShPPYTD = FormatC2(CDecS(TotalShPP.Text))
            .SPBPYTD = FormatC2(CDecS(TotalSPBP.Text))
            .SNCPYTD = FormatC2(CDecS(TotalSNCP.Text))
            .Man_SSP = If(Man_SSP, "yes", "")
            .Man_SMP = If(Man_SMP, "yes", "")
            .Man_SAP = If(Man_SAP, "yes", "")
            .Man_SPP = If(Man_SPP, "yes", "")
            .Man_ShPP = If(Man_ShPP, "yes", "")
            .SetSSPID(_SSPID)
            .SetSMPID(_SMPID)
            .SetSAPID(_SAPID)
            .SetOSPPID(_OSPPID)
            .SetASPPID(_ASPPID)
            .SetShPPID(_ShPPID)
            .IncBHC = If(chkIncBHC.Checked, "yes", "")
            .OrigSortCode = OSortCode.Text
            .RecSortCode = RSortCode.Text
            .BACSRndStr = BACSRndString.Text
            .AECat = _AEWorkerCat
            .AEStat = _AEStatus
            .AEEnrolementDate = toDBDt(ESEnroleDate.Text)
            .AEOptOutDate = toDBDt(ESOptOutDate.Text)
            .AECalcBasis = _AECalcBasisEmp
            .AEEmployeeCont = CBEmployeePC.Text
            .AEEmployeeContAmt = CBEmployeeAmt.Text
            .AETaxRelief = _AETaxRelief
            .AECalcBasisEmp = _AECalcBasisEmpr
            .AEEmployerCont = CBEmployerPC.Text
            .AEEmployerContAmt = CBEmployerAmt.Text
            .AEGrosQualEarn = FormatC2(CDecS(PCGrossQualEarn.Text))
            .AEPensionable = FormatC2(CDecS(PCPensionable.Text))
            .AEEmployeeContDed = FormatC2(CDecS(PCEmpeePenConts.Text))
            .AEEmployerContDed = FormatC2(CDecS(PCEmperPenConts.Text))
            .AEDatePaid = toDBDt(PCDatePaid.Text)
            .AENonPaytReason = If(cboNonPayt.SelectedItem Is Nothing, "", CType(cboNonPayt.SelectedItem, ListFld).Ref)
            .AEFLPenEarnEmpeeCont = AEFLPenEarnEmpeeConts.Text
            .SmallEmpStatRecRate = If(chkSmallEmpStatRecRate.Checked, "yes", "")
            If V IsNot Nothing Then .NILV = V
        End With
        ' The payment is persisted with the payroll and employee IDs that LoadRec kept.
        My.Application.DataCon.SaveEmployment(m_Empt, m_pr, m_emp)
        Return True
    End Function

    Private Sub ShowHideBtns(ByVal opt As String)
        ' The letter is compared case-insensitively. An unknown letter hides all three groups and
        ' enables all three buttons.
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

        ' pnlBCR is hidden whichever group is chosen.
        pnlBCR.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the NI figures of the last tax calculation, summed over its letter records.
    ''' </summary>
    Private Sub ShowNIV()
        ' All totals start at zero, so a missing V, or records that are all Nothing, show zeros.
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
        ' Employee contributions go into two boxes. The total adds employer contributions; for
        ' example, 50 and 60 show 110.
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
        ' StatPay is the sum of the seven statutory payment totals.
        Dim StatPay As Decimal = CDecS(TotalSSP.Text) + CDecS(TotalSMP.Text) + CDecS(TotalSAP.Text) + CDecS(TotalOSPP.Text) +
            CDecS(TotalShPP.Text) + CDecS(TotalSPBP.Text) + CDecS(TotalSNCP.Text)
        ' For example, gross 2000, no statutory pay, tax 300, EmployeeConts 100, student loan 50
        ' and pension 80, with no postgraduate loan, DR income or non-NIC pay, give 1470.
        Dim PASD As Decimal = CDecS(GPay.Text) + StatPay - CDecS(TaxRefundedOrDeducted.Text) - EmployeeConts - CDecS(studentLoan.Text) -
            CDecS(EmpPenConts.Text) - CDecS(postGradLoan.Text) + CDecS(DRIncome.Text) - CDecS(PayNotSubjectToNic.Text)
        PayAfterStatDedns.Text = FormatC(PASD)
        ' Continuing the example, contributions not paid of 20, deductions from net pay of 30 and
        ' no DEA leave 1420.
        PayAfterAllDedns.Text = FormatC(PASD - CDecS(empPenContsNP.Text) - CDecS(dedsFromNetPay.Text) - CDecS(DEAAmt.Text))
    End Sub
End Class
