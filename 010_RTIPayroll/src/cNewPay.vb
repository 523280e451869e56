' Runs a wizard that adds one payment for one employee and saves it through
' Payments.CreateEmplPayment. BeginWizard stores the payroll and employee ids and loads defaults
' from the employee record. Process_Wizard then shows screen one, and screen two only when needed.
' Each screen calls back into LoadScreenN, ValidScreenN and SaveScreenN through delegates, and
' these copy values between the form and the private fields, which act as state shared by every
' method. CreatePayment reads year-to-date totals over one open connection, works out taxable pay
' and the auto enrolment amounts, and then writes the payment. CalcGrossFromNet does the same
' preparation but opens frmNetToGross and returns the gross figure it produces instead of saving
' anything.
Imports TalviVio
Imports System.Text
Imports AlveNia
Imports SolveTo

''' <summary>
''' Holds the state of one wizard run: fields are filled from the employee and payroll records, from
''' the screen save callbacks and from the year-to-date queries, and are all read together when the
''' payment is created.
''' </summary>
Public Class cNewPay

    '** General
    '---------
    Private m_HasLeavingDate As Boolean
    ''' <summary>
    ''' Default payment date stored on the payroll; it is meaningful only when m_BDPD is False.
    ''' </summary>
    Private m_DPD As Date
    ''' <summary>
    ''' True while the payroll has no default payment date, in which case SavePRDefDate stores the
    ''' first payment date entered.
    ''' </summary>
    Private m_BDPD As Boolean = True
    ''' <summary>
    ''' m_prID and m_peID keep the ids given to BeginWizard; m_pr and m_pe are those ids plus one
    ''' and are the values passed to every data call.
    ''' </summary>
    Private m_prID, m_peID, m_pepID As Long
    Private m_pr, m_pe As Long

    ''' <summary>
    ''' Bank details and the bank flag come from the employee record in GetGCDet and are passed
    ''' unchanged to CreateEmplPayment.
    ''' </summary>
    Private _IncBacs As Boolean
    Private _OSortCode As String
    Private _RSortCode As String

    ''' <summary>
    ''' Id arrays exchanged with screen two: LoadScreen2 hands them to the form and SaveScreen2
    ''' reads them back, so they stay Nothing when screen two is not shown.
    ''' </summary>
    Private _sspIDS() As Integer
    Private _smpIDS() As Integer
    Private _osppIDS() As Integer
    Private _sapIDS() As Integer
    Private _shppIDS() As Integer

    '** Page 1
    '--------
    Private m_SCON As String
    Private m_EPayFreq As String
    Private m_HoursWorked As String
    ''' <summary>
    ''' Starts at 1 and is replaced by the periods-covered text box in SaveScreen1, after
    ''' ValidScreen1 has checked it with ValidatePerCovered.
    ''' </summary>
    Private m_PeriodsCovered As Integer = 1
    ''' <summary>
    ''' Formatted regular pay amount from the employee record, offered as the basic pay on screen
    ''' one.
    ''' </summary>
    Private m_DefaultAmount As String
    Private m_SmallEmpStatRecRate As String
    ''' <summary>
    ''' Student loan plan type text; ValidScreen1 refuses payments dated before a fixed cut-off date
    ''' when this converts to 4.
    ''' </summary>
    Private m_SLPT As String = ""
    Private m_PayPeriod As String = ""
    Private m_PaymentDate As Date
    ''' <summary>
    ''' Basic, overtime and bonus are kept as text produced by CSDec and are passed as text to
    ''' CalcAE and CreateEmplPayment.
    ''' </summary>
    Private m_Basic As String = ""
    Private m_Overtime As String = ""
    Private m_Bonus As String = ""
    Private m_GrossPay As Decimal = 0D
    ''' <summary>
    ''' The first three of these flags, together with m_HasDRIncome, decide in Screen2 whether the
    ''' second screen is shown.
    ''' </summary>
    Private m_IncStat As Boolean = False
    Private m_IncDedNonTaxed As Boolean = False
    Private m_IncTaxedBenefits As Boolean = False
    Private m_OnStrike As Boolean = False
    Private m_UnpaidAbsence As Boolean = False
    Private m_HasDRIncome As Boolean = False
    Private m_PerTyp As String = ""
    Private m_PerNo As Integer = 0
    Private m_LateReason As String = ""
    ''' <summary>
    ''' Termination payment amount kept as text; SaveScreen1 normalises it through CDecS, and both
    ''' CreatePayment and CalcGrossFromNet cap it at 30000 before subtracting it.
    ''' </summary>
    Private m_TermPayt As String = ""

    '** Page 2
    '--------
    Private m_BenTaxViaPR As Decimal = 0D
    ''' <summary>
    ''' Statutory pay totals entered on screen two; they stay zero when screen two is skipped
    ''' because only SaveScreen2 assigns them.
    ''' </summary>
    Private m_TotalSSP As Decimal = 0D
    Private m_TotalSMP As Decimal = 0D
    Private m_TotalSAP As Decimal = 0D
    Private m_TotalOSPP As Decimal = 0D
    Private m_TotalShPP As Decimal = 0D
    Private m_TotalSPBP As Decimal = 0D
    Private m_TotalSNCP As Decimal = 0D
    Private m_PayNotSubjectToNic As Decimal = 0D
    Private m_EmpPenConts As Decimal = 0D
    Private m_SubToClass1NIC As Decimal = 0D
    Private m_DRIncome As Decimal = 0D
    ''' <summary>
    ''' Manual-entry flags kept as text, converted to Boolean with RTI.SToB for screen two and back
    ''' with BToS when it is saved.
    ''' </summary>
    Protected m_Man_SSP As String = ""
    Protected m_Man_SMP As String = ""
    Protected m_Man_SAP As String = ""
    Protected m_Man_SPP As String = ""
    Protected m_Man_ShPP As String = ""

    '** Page 3
    '--------
    Private m_Period As String = ""
    Private m_TaxablePay As Decimal = 0D
    Private m_GrossPayTD As Decimal = 0D
    Private m_GrossToDate As Decimal = 0D
    Private m_TaxToDate As Decimal = 0D
    Private m_SLToDate As Decimal = 0D
    Private m_PGLoanTD As Decimal = 0D
    Private m_BTBPRToDate As Decimal = 0D
    Private m_EPCPToDate As Decimal = 0D
    Private m_EPCNPToDate As Decimal = 0D
    Private m_EmpeeContribnsYTD As Decimal = 0D
    Private m_GrossEarningsForNICsYTD As Decimal = 0D
    Private m_Tax As Decimal = 0D
    Private m_Net As Decimal = 0D
    Private m_NILnV() As NILettersV
    Private m_StudentLoan As Decimal = 0D
    Private m_PGLoan As Decimal = 0D
    Private m_OccPenInd As String = ""
    Private m_DirectorsNIC As String = ""
    Private m_SLplanType As String = ""
    ''' <summary>
    ''' Set in GetDefaults only when the director's appointment date is on or after the start of the
    ''' payment's tax year, and otherwise left empty.
    ''' </summary>
    Private m_TaxWkOfApptOfDirector As String = ""

    '** From employee record
    '----------------------
    Private m_StartDate As String = ""
    Private m_StartDec As String = ""
    Private m_StudentLoanFg As String = ""
    Private m_PGLoanFg As String = ""
    Private m_Stay183DaysOrMore As String = ""
    Private m_StayLessThan183Days As String = ""
    Private m_InOutUK As String = ""
    Private m_EEACitizen As String = ""
    Private m_EPM6 As String = ""
    Private m_Bereaved As String = ""
    Private m_Amount As String = ""
    Private m_PayId As String = ""
    Private m_LeavingDate As String = ""
    Private m_PayFreq As String = ""
    Private m_TaxCode As String = ""
    Private m_SVR As String = ""
    Private m_BasisNonCumulative As String = ""
    Private m_NILetter As String = ""
    ''' <summary>
    ''' Director details filled by GetPaymentDefaults; m_NewDirectorsNIC is later replaced by the
    ''' method chosen on screen one.
    ''' </summary>
    Private m_EmployedAsDirector As Boolean
    Private m_DateAppt As Date
    Private m_NewDirectorsNIC As String
    Private m_TaxWkOfApt As Integer

    '** For adding non ref pay
    '-----------------------
    Private m_YTDSSP As Decimal = 0D
    Private m_YTDSMP As Decimal = 0D
    Private m_YTDSAP As Decimal = 0D
    Private m_YTDOSPP As Decimal = 0D
    Private m_YTDASPP As Decimal = 0D
    Private m_YTDShPP As Decimal = 0D
    Private m_YTDSPBP As Decimal = 0D
    Private m_YTDSNCP As Decimal = 0D
    Private m_DRIncomeYTD As Decimal = 0D

    '** For hours and  days details
    '-----------------------------
    Private IsRHW As Boolean
    Private IsRDW As Boolean
    Private RHW As Decimal
    Private GPH As Decimal
    Private RDW As Decimal
    Private GPD As Decimal
    Private OHW As String
    Private OHR As String
    Private AOHW As String
    Private AOHR As String

    '** For employee AE details
    '----------------------
    Protected m_AECat As String = ""
    Protected m_AEStat As String = ""
    Protected m_AEEnroleDate As String = ""
    Protected m_AEOptOutDate As String = ""
    Protected m_AECalcBasis As String = ""
    Protected m_AEEmployeeCont As String = ""
    Protected m_AEEmployeeContAmt As String = ""
    Protected m_AETaxRelief As String = ""
    Protected m_AECalcBasisEmp As String = ""
    Protected m_AEEmployerCont As String = ""
    Protected m_AEEmployerContAmt As String = ""
    Protected m_DEA As String = ""
    Protected m_DEARate As String = ""
    Protected m_OffPRWrkr As String = ""
    Protected DirNIC As String = ""

    '-----------------
    Private ReadOnly Property DirCumTaxMethod() As Boolean
        Get
            Dim Res As Boolean = False

            If m_EmployedAsDirector AndAlso m_NewDirectorsNIC = "AN" Then Res = True
            Return Res

        End Get
    End Property

    '** Property to work out if employee has starter declaration details 
    '-----------------------------------------------------------------
    Private ReadOnly Property NeedStarter() As Boolean
        Get
            Return NeedStartDate OrElse NeedSeconded OrElse NeedOccPen
        End Get
    End Property
    Private ReadOnly Property NeedStartDate() As Boolean
        Get
            ' Any non-empty start date, starter declaration or student loan flag counts as starter
            ' data.
            Return m_StartDate <> "" OrElse m_StartDec <> "" OrElse m_StudentLoanFg <> ""
        End Get
    End Property
    Private ReadOnly Property NeedSeconded() As Boolean
        Get
            ' Any non-empty answer among the four secondment fields counts.
            Return m_Stay183DaysOrMore <> "" OrElse m_StayLessThan183Days <> "" OrElse m_InOutUK <> "" OrElse _
                    m_EEACitizen <> ""
        End Get
    End Property
    Private ReadOnly Property NeedOccPen() As Boolean
        Get
            ' A bereaved flag or an occupational pension amount counts.
            Return m_Bereaved <> "" OrElse m_Amount <> ""
        End Get
    End Property

    '** Property to determine if the employee's tax basis is set to W1M1 (non cumulative)
    '--------------------------------------------------------------------------------------
    Private ReadOnly Property W1M1fg() As Boolean
        Get
            Return RTI.SToB(My.Application.DataCon.GetEmployee(m_pr, m_pe).BasisNonCumulative)
        End Get
    End Property

    '** Method to get middle screen and bottom screen defaults
    '-------------------------------------------------------
    Private Sub GetDefaults(ByVal Con As DataConnection.ConnectionObj, ByVal TYSD As Date)

        '** Redundancy if a current taxyear date.  It not we do not need the
        '** data completed in a previous tax year
        '------------------------
        Dim E As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe, Con)

        m_SLplanType = E.slPlanType
        m_DirectorsNIC = E.DirectorsNIC

        Dim dateValue As Date
        ' If ApptOfDirector is before the start of the this tax year
        'ignore it.  It will have been dealt with in the previous tax year
        If Date.TryParse(E.ApptOfDirector, dateValue) AndAlso dateValue >= TYSD Then
            m_TaxWkOfApptOfDirector = E.TaxWkOfApptOfDirector
        End If

        DirNIC = E.DirectorsNIC
        ' Derived from m_PayPeriod, so SaveScreen1 must already have run for this to reflect the
        ' chosen pay period.
        m_Period = GeneralCalcs.GetPeriod(m_PayPeriod)

        m_OccPenInd = E.OccPenInd
        m_StartDate = E.StartDate
        m_StartDec = E.StartDec
        m_StudentLoanFg = E.StudentLoan
        m_PGLoanFg = E.PostGradLoan
        m_Stay183DaysOrMore = E.Stay183DaysOrMore
        m_StayLessThan183Days = E.StayLessThan183Days
        m_InOutUK = E.InOutUK

        m_EEACitizen = E.EEACitizen
        m_EPM6 = E.EPM6
        m_Bereaved = E.Bereaved
        m_Amount = E.occPenAmount

        m_PayId = E.PayId
        m_LeavingDate = E.LeavingDate
        m_PayFreq = E.PayFreq
        m_TaxCode = E.TaxCode
        m_SVR = ""
        m_BasisNonCumulative = E.BasisNonCumulative
        m_NILetter = E.NILetter
        m_SCON = E.SCON
        m_AECat = E.AECat
        m_AEStat = E.AEStat    'Added 1.2.3.5
        m_AEEnroleDate = E.AEEnrolementDate
        m_AEOptOutDate = E.AEOptOutDate
        m_AECalcBasis = E.AECalcBasis
        m_AEEmployeeCont = E.AEEmployeeCont
        m_AEEmployeeContAmt = E.AEEmployeeContAmt
        m_AETaxRelief = E.AETaxRelief
        m_AECalcBasisEmp = E.AECalcBasisEmp
        m_AEEmployerCont = E.AEEmployerCont
        m_AEEmployerContAmt = E.AEEmployerContAmt
        m_DEA = E.DEA   'Added 1.2.3.5        
        m_DEARate = E.DEARate
        m_OffPRWrkr = E.OffPRWrkr

    End Sub
    ''' <summary>
    ''' Called once from BeginWizard after m_pr and m_pe are set; each property it uses reads the
    ''' employee record again, and GetGCDet then adds the payroll and regular-hours details.
    ''' </summary>
    Private Sub GetPaymentDefaults()

        '** Set application defaults
        '-------------------------
        m_EPayFreq = PayFreq
        m_HoursWorked = HoursWorked

        ' Get details for director
        m_EmployedAsDirector = EmployeeIsDirector
        ' For a non-director m_DateAppt keeps the default Date value.
        If m_EmployedAsDirector Then m_DateAppt = DateOfAppt
        m_NewDirectorsNIC = NewDirectorsNIC
        m_TaxWkOfApt = TaxWkOfApt

        GetGCDet()

    End Sub

    '-----------
    Private Sub GetGCDet()

        Dim Pay As Payroll = My.Application.DataCon.GetPayroll(m_pr, Nothing)
        m_SmallEmpStatRecRate = Pay.SmallEmpStatRecRate

        Dim E As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe)
        IsRHW = RTI.SToB(E.IsRegHours)
        RHW = Converters.CDecS(E.RegNoHours)
        GPH = Converters.CDecS(E.RegHourRate)

        IsRDW = RTI.SToB(E.IsRegDays)
        RDW = Converters.CDecS(E.RegNoDays)
        GPD = Converters.CDecS(E.RegDayRate)

        _IncBacs = RTI.SToB(E.IncBHC)
        _OSortCode = E.OrigSortCode
        _RSortCode = E.RecSortCode
        m_SCON = E.SCON

    End Sub
    ''' <summary>
    ''' Runs when screen one asks for a gross figure from a net figure. It uses whatever the screens
    ''' last saved into the fields, gathers the same year-to-date totals as CreatePayment, and shows
    ''' frmNetToGross. It returns that form's NewGross, or an empty string if any step throws.
    ''' </summary>
    Public Function CalcGrossFromNet() As String

        Dim Res As String = ""
        Dim Con As DataConnection.ConnectionObj = Nothing

        Try
            Dim TYSD, TYED As Date
            ' Only TYSD is used, to tell GetDefaults which tax year counts for the director
            ' appointment week.
            GeneralCalcs.GetTaxYrDate(m_PaymentDate, TYSD, TYED)

            '** Open the connection then do all the changes
            '----------------------------------------
            Con = My.Application.DataCon.Opencon

            '** Get defaults from database
            '-------------------------
            GetDefaults(Con, TYSD)

            ' Every year-to-date figure is read through the same connection; gross and tax to date
            ' also add previous-employment amounts through PrevGrossPay and PrevTaxPay.
            m_PGLoanTD = PGLToDate(m_PaymentDate, Con)
            m_GrossToDate = GrossToDate(m_PaymentDate, Con)
            m_TaxToDate = TaxToDate(m_PaymentDate, Con)
            m_SLToDate = SLToDate(m_PaymentDate, Con)
            m_BTBPRToDate = BTBPRToDate(m_PaymentDate, Con)
            m_EPCPToDate = EPCPToDate(m_PaymentDate, Con)
            m_EPCNPToDate = EPCNPToDate(m_PaymentDate, Con)
            m_GrossPayTD = GrossPayTD(m_PaymentDate, Con)
            m_EmpeeContribnsYTD = EmpeeContribnsYTD(m_PaymentDate, Con)
            m_GrossEarningsForNICsYTD = GrossEarningsForNICsYTD(m_PaymentDate, Con)
            m_YTDSSP = SSPToDate(m_PaymentDate, Con)
            m_YTDSMP = SMPToDate(m_PaymentDate, Con)
            m_YTDSAP = SAPToDate(m_PaymentDate, Con)
            m_YTDOSPP = OSPPToDate(m_PaymentDate, Con)
            m_YTDASPP = ASPPToDate(m_PaymentDate, Con)
            m_YTDShPP = ShPPToDate(m_PaymentDate, Con)
            m_YTDSPBP = SPBPToDate(m_PaymentDate, Con)
            m_YTDSNCP = SNCPToDate(m_PaymentDate, Con)
            m_DRIncomeYTD = DRIncomeToDate(m_PaymentDate, Con)

            '** Calculate taxable pay
            '---------------------
            Dim TPNT As Decimal = CDec(m_TermPayt)
            If TPNT > 30000 Then TPNT = 30000
            Dim TaxablePay As Decimal = m_GrossPay + m_PayNotSubjectToNic - TPNT

            '** Finish with connection
            '------------------------
            Con.Close()
            Con = Nothing

            '** Calculate Auto Enrolment
            '--------------------------
            Dim g_AEEmpCont As String = ""
            Dim g_AEEmpContAmt As String = ""
            Dim g_AERuleEmp As String = ""
            Dim g_AEEmployerCont As String = ""
            Dim g_AEEmployerContAmt As String = ""
            Dim g_AtER As String = ""

            ' Sum of the seven statutory pay totals, handed to CalcAE as pay already included in
            ' taxable pay.
            Dim PenInclInTaxPay As Decimal = m_TotalSSP + m_TotalSMP + m_TotalOSPP + m_TotalSAP + m_TotalShPP + _
                                                m_TotalSPBP + m_TotalSNCP

            ' The g_ strings start empty, and the values they hold after this call drive the
            ' pension split below and, in CreatePayment, are stored with the payment.
            TaxAndNICalcs.CalcAE(My.Application.DataCon, Properties.RatesFile, m_pe, m_pr, 0, m_PaymentDate, _
                                CDec(TaxablePay), m_TotalOSPP, m_PayPeriod, 1, m_AECalcBasis, m_AEEmployeeCont, m_AEEmployeeContAmt, _
                                CStr(RTI.SToB(m_AETaxRelief)), m_AECalcBasisEmp, m_AEEmployerCont, m_AEEmployerContAmt, _
                                TaxablePay, m_Basic, g_AEEmpCont, g_AEEmpContAmt, g_AERuleEmp, g_AEEmployerCont, _
                                g_AEEmployerContAmt, g_AtER, m_AEStat, PenInclInTaxPay, m_AETaxRelief, m_PayNotSubjectToNic)

            Dim PenTaxAmt As Decimal = 0D
            Dim PenNonTaxAmt As Decimal = 0D

            ' A case-insensitive "NETPAY" relief adds the auto enrolment employee amount to the
            ' pension taken before tax; otherwise it is kept as a separate non-taxed amount.
            ' Example: g_AERuleEmp "40" and m_EmpPenConts 10 give 50 and 0 with NETPAY, or 10 and
            ' 40 without it.
            If UCase(m_AETaxRelief) = "NETPAY" Then
                PenTaxAmt = CDecS(g_AERuleEmp) + m_EmpPenConts
            Else
                PenTaxAmt = m_EmpPenConts
                PenNonTaxAmt = CDecS(g_AERuleEmp)
            End If

            '** Set up AECalcDets for call to route
            '-----------------------------
            Dim AED As New TaxAndNICalcs.AECalcDets
            With AED
                .m_AECalcBasis = m_AECalcBasis
                .m_AEEmployeeCont = m_AEEmployeeCont
                .m_AEEmployeeContAmt = m_AEEmployeeContAmt
                .m_AETaxRelief = m_AETaxRelief
                .m_AECalcBasisEmp = m_AECalcBasisEmp
                .m_AEEmployerCont = m_AEEmployerCont
                .m_AEEmployerContAmt = m_AEEmployerContAmt
                .m_AEStat = m_AEStat
            End With

            '** Call the gross from net route
            '--------------------------------
            Using frm As New frmNetToGross
                frm.LoadRec(My.Application.DataCon, Properties.RatesFile, m_pr, m_pe, 0, _
                                         m_TaxCode, RTI.SToB(m_BasisNonCumulative), m_TotalSSP, m_TotalSMP, _
                                         m_TotalOSPP, m_TotalSAP, 0, m_TotalShPP, m_BenTaxViaPR, _
                                         PenTaxAmt, m_SubToClass1NIC, _
                                         m_PerNo, m_GrossPayTD, m_TaxToDate, m_PaymentDate, m_PayPeriod, _
                                         CShort(m_PeriodsCovered), m_NILetter, DirCumTaxMethod, m_Period, _
                                         m_StudentLoanFg, m_DateAppt, m_TaxWkOfApptOfDirector, _
                                         m_SCON, RTI.CurrentTaxYearStartDate, m_SLplanType, RTI.SToB(m_PGLoanFg), m_DRIncome, _
                                         m_TotalSPBP, m_PayNotSubjectToNic, m_TermPayt, m_TotalSNCP, AED)

                frm.ShowDialog()

                Res = frm.NewGross

            End Using

        Catch ex As Exception

            '** Finish with connection
            '------------------------
            If Not (Con Is Nothing) Then Con.Close()

            MsgBox(ex.Message)

        End Try
        Return Res

    End Function

    '---------------
    Private Function CreatePayment(ByVal TYSD As Date) As Boolean

        Dim Res As Boolean = False
        Dim Con As DataConnection.ConnectionObj = Nothing

        Try
            '** Open the connection then do all the changes
            '----------------------------------------
            Con = My.Application.DataCon.Opencon

            '** Get defaults from database
            '-------------------------
            GetDefaults(Con, TYSD)

            '** Get what we can from the database itself
            '-----------------------------------------
            m_PGLoanTD = PGLToDate(m_PaymentDate, Con)
            m_GrossToDate = GrossToDate(m_PaymentDate, Con)
            m_TaxToDate = TaxToDate(m_PaymentDate, Con)
            m_SLToDate = SLToDate(m_PaymentDate, Con)
            m_BTBPRToDate = BTBPRToDate(m_PaymentDate, Con)
            m_EPCPToDate = EPCPToDate(m_PaymentDate, Con)
            m_EPCNPToDate = EPCNPToDate(m_PaymentDate, Con)
            m_GrossPayTD = GrossPayTD(m_PaymentDate, Con)
            m_EmpeeContribnsYTD = EmpeeContribnsYTD(m_PaymentDate, Con)
            m_GrossEarningsForNICsYTD = GrossEarningsForNICsYTD(m_PaymentDate, Con)
            m_YTDSSP = SSPToDate(m_PaymentDate, Con)
            m_YTDSMP = SMPToDate(m_PaymentDate, Con)
            m_YTDSAP = SAPToDate(m_PaymentDate, Con)
            m_YTDOSPP = OSPPToDate(m_PaymentDate, Con)
            m_YTDASPP = ASPPToDate(m_PaymentDate, Con)
            m_YTDShPP = ShPPToDate(m_PaymentDate, Con)
            m_YTDSPBP = SPBPToDate(m_PaymentDate, Con)
            m_YTDSNCP = SNCPToDate(m_PaymentDate, Con)
            m_DRIncomeYTD = DRIncomeToDate(m_PaymentDate, Con)

            '** Calculate taxable pay
            '--------------------
            Dim TPNT As Decimal = CDec(m_TermPayt)
            If TPNT > 30000 Then TPNT = 30000
            Dim TaxablePay As Decimal = m_GrossPay + m_PayNotSubjectToNic - TPNT

            '** Finish with connection
            '------------------------
            Con.Close()
            Con = Nothing

            '** Calculate Auto Enrolment
            '--------------------------
            Dim g_AEEmpCont As String = ""
            Dim g_AEEmpContAmt As String = ""
            Dim g_AERuleEmp As String = ""
            Dim g_AEEmployerCont As String = ""
            Dim g_AEEmployerContAmt As String = ""
            Dim g_AtER As String = ""

            '** Calculate AE
            '-------------
            Dim PenInclInTaxPay As Decimal = m_TotalSSP + m_TotalSMP + m_TotalOSPP + m_TotalSAP + m_TotalShPP + _
                                                m_TotalSPBP + m_TotalSNCP   'New V11
            TaxAndNICalcs.CalcAE(My.Application.DataCon, Properties.RatesFile, m_pe, m_pr, 0, m_PaymentDate, CDec(TaxablePay), _
                                m_TotalOSPP, m_PayPeriod, 1, m_AECalcBasis, m_AEEmployeeCont, m_AEEmployeeContAmt, CStr(RTI.SToB(m_AETaxRelief)), _
                                m_AECalcBasisEmp, m_AEEmployerCont, m_AEEmployerContAmt, TaxablePay, _
                                m_Basic, g_AEEmpCont, g_AEEmpContAmt, g_AERuleEmp, g_AEEmployerCont, _
                                g_AEEmployerContAmt, g_AtER, m_AEStat, PenInclInTaxPay, m_AETaxRelief, m_PayNotSubjectToNic)

            ' Same split as in CalcGrossFromNet; here both halves are passed on, the taxed part as
            ' pension and the non-taxed part separately.
            Dim PenTaxAmt, PenNonTaxAmt As Decimal
            PenTaxAmt = 0@
            PenNonTaxAmt = 0@
            If UCase(m_AETaxRelief) = "NETPAY" Then
                PenTaxAmt = CDecS(g_AERuleEmp) + m_EmpPenConts
            Else
                PenTaxAmt = m_EmpPenConts
                PenNonTaxAmt = CDecS(g_AERuleEmp)
            End If

            '** Add the payment
            '-----------------
            m_pepID = Payments.CreateEmplPayment(My.Application.DataCon, Properties.RatesFile, m_pr, m_pe, m_TotalSSP, _
                                            m_TotalSMP, _
                                            m_TotalOSPP, m_TotalSAP, 0, m_TotalShPP, m_NewDirectorsNIC, m_PayId, _
                                            m_EmployedAsDirector, m_GrossPayTD, m_GrossToDate, m_TaxToDate, _
                                            m_SLToDate, _
                                            m_BTBPRToDate, m_EPCPToDate, m_EPCNPToDate, m_EmpeeContribnsYTD, _
                                            m_YTDSSP, m_YTDSMP, m_YTDSAP, _
                                            m_YTDOSPP, m_YTDASPP, m_YTDShPP, _
                                            _IncBacs, _
                                            _OSortCode, _RSortCode, _
                                            m_PayPeriod, m_PaymentDate, m_LateReason, m_PerTyp, m_PerNo, _
                                            m_PeriodsCovered, m_HoursWorked, m_TaxCode, _
                                            m_BasisNonCumulative, IsRHW, RHW, GPH, IsRDW, RDW, GPD, CDec(TaxablePay), _
                                            m_TaxablePay, m_PayNotSubjectToNic, 0, m_Tax, m_StudentLoan, m_BenTaxViaPR, _
                                            PenTaxAmt, m_SubToClass1NIC, PenNonTaxAmt, m_OnStrike, _
                                            m_UnpaidAbsence, _sspIDS, _sapIDS, _
                                            _smpIDS, _osppIDS, Nothing, _shppIDS, m_NILetter, m_SCON, m_Net, _
                                            DirCumTaxMethod, m_Period, m_StudentLoanFg, m_DateAppt, m_TaxWkOfApptOfDirector, _
                                            RTI.CurrentTaxYearStartDate, m_SLplanType, RTI.SToB(m_DEA), m_DEARate, _
                                            m_AECat, m_AEStat, m_AEEnroleDate, m_AEOptOutDate, m_AECalcBasis, m_AEEmployeeCont, _
                                            m_AEEmployeeContAmt, m_AETaxRelief, m_AECalcBasisEmp, m_AEEmployerCont, _
                                            m_AEEmployerContAmt, m_Basic, m_Overtime, m_Bonus, g_AEEmpCont, _
                                            g_AEEmpContAmt, g_AERuleEmp, g_AEEmployerCont, g_AEEmployerContAmt, _
                                            OHW, OHR, AOHW, AOHR, g_AtER, m_SmallEmpStatRecRate, "", "", Nothing, _
                                            RTI.SToB(m_PGLoanFg), m_PGLoan, m_PGLoanTD, m_DRIncome, m_DRIncomeYTD, m_OffPRWrkr, _
                                            m_TermPayt, m_Man_SSP, m_Man_SMP, m_Man_SAP, m_Man_SPP, _
                                            m_Man_ShPP, m_TotalSPBP, m_YTDSPBP, m_TotalSNCP, m_YTDSNCP)

            Res = True

        Catch ex As Exception

            '** Finish with connection
            '------------------------
            If Not (Con Is Nothing) Then Con.Close()

            MsgBox(ex.Message)

        End Try
        Return Res

    End Function

    '------------------
    Public Function BeginWizard(ByVal prID As Long, ByVal peID As Long) As Long
        m_prID = prID
        ' Every data call in this class uses the incremented values, not the ids as passed in.
        m_pr = prID + 1
        m_peID = peID
        m_pe = peID + 1
        GetPaymentDefaults()
        If Process_Wizard() Then
            Return m_pepID
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' GetPRDefDate must run before Screen1, because LoadScreen1 reads the default date, default
    ''' amount and leaving-date flag it loads. AndAlso skips Screen2 when screen one is not
    ''' confirmed.
    ''' </summary>
    Private Function Process_Wizard() As Boolean
        Dim Res As Boolean = False

        GetPRDefDate()

        If Screen1() AndAlso Screen2() Then
            Dim TYSD, TYED As Date
            ' The tax year is taken from the payment date chosen on screen one, not from today's
            ' date.
            GeneralCalcs.GetTaxYrDate(m_PaymentDate, TYSD, TYED)
            If CreatePayment(TYSD) Then Res = True
        End If

        Return Res

    End Function

    ''' <summary>
    ''' Wires the four callbacks into the first form and reports whether the user confirmed it; IsOk
    ''' is read before the form is disposed.
    ''' </summary>
    Private Function Screen1() As Boolean

        Dim F As New WizPayDets1

        F.InitLRLIst(m_pr)

        F.LoadDetails = New Delegates.LoadWizAddPay1(AddressOf LoadScreen1)
        F.SaveDetails = New Delegates.SaveWizAddPay1(AddressOf SaveScreen1)
        F.ValidDetails = New Delegates.ValidateWizAddPay1(AddressOf ValidScreen1)
        F.CalcGrossFromNet = New Delegates.dlgCalcGrossFromNet(AddressOf CalcGrossFromNet)

        F.ShowDialog()

        Dim Res As Boolean = F.IsOk
        F.Dispose()
        Return Res

    End Function
    ''' <summary>
    ''' Fills screen one from the fields loaded by GetPaymentDefaults and GetPRDefDate.
    ''' </summary>
    Private Sub LoadScreen1(ByVal frm As WizPayDets1)

        '** General stuff
        '--------------
        frm.SetPRandEmp(m_pr, m_pe)
        frm.HasLeavingDate = m_HasLeavingDate

        frm.EmployeeName.Text = EmployeeName
        frm.WorkNo.Text = WorksNo

        '** Left had side stuff
        '---------------------
        Lists.SetLFList(frm.cboEPP, m_EPayFreq)
        frm.IsDirector = m_EmployedAsDirector

        '** NOTE THIS BECAUSE YOU ARE ASSIGNING TO A READONLY PROPERTY YOU ARE GIVEN NOTHING
        '** BUT AN EMPTY STRING IF NO ENTRY JUST LIKE IN THE GENERAL PROPERTY
        '---------------------------------------------------------------------------------
        frm.NewPayMeth = m_NewDirectorsNIC

        '** Middle hand side stuff
        '-------------------------
        If m_EPayFreq = "IR" Or m_EPayFreq = "IO" Then
            frm.periodsCovered.Text = ""
        Else
            frm.periodsCovered.Text = "1"
        End If
        frm.BasicPay.Text = m_DefaultAmount
        ' The payment date is prefilled only when the payroll already has a default payment date.
        If Not m_BDPD Then frm.paymentDate.Text = Format(m_DPD, "dd/MM/yyyy")

        '** Check for regular or days worked
        '----------------------------------
        If IsRHW Then

            frm.IsRHW = True
            frm.RHW = Me.RHW
            frm.GPH = Me.GPH
            frm.OHW = FormatCSA(Me.OHW)
            frm.OHR = FormatCSA(Me.OHR)
            frm.AOHW = FormatCSA(Me.AOHW)
            frm.AOHR = FormatCSA(Me.AOHR)

            frm.IsRDW = False
            frm.RDW = 0D
            frm.GPD = 0D

        ElseIf IsRDW Then

            frm.IsRHW = False
            frm.RHW = 0D
            frm.GPH = 0D
            frm.OHW = ""
            frm.OHR = ""
            frm.AOHW = ""
            frm.AOHR = ""

            frm.IsRDW = True
            frm.RDW = Me.RDW
            frm.GPD = Me.GPD

        End If

        '** Show hide the DCM radio buttons
        '-----------------------------------
        frm.showHideDCM()

    End Sub
    ''' <summary>
    ''' Runs the checks in order, and the first one that fails shows its message, focuses its
    ''' control where it names one, and leaves Res False. Only when all pass are the period type and
    ''' number set on the form and the pay period and NI letter checked. The under-21 NI letter
    ''' check runs last, and only if everything else passed.
    ''' </summary>
    Private Function ValidScreen1(ByVal frm As WizPayDets1) As Boolean
        Dim Res As Boolean = False
        Dim Msg As New StringBuilder

        '** Working out min and max date for error message
        '----------------------------------------------------------
        Dim EndDate As String = My.Application.DataCon.GetPayroll(m_pr, Nothing).CurrTaxYrEndDate
        Dim ETYTD As Date
        If IsDate(EndDate) Then
            ETYTD = CDate(EndDate)
        Else
            ETYTD = #4/5/2014#
        End If
        ' The window opens the day after the same date one year earlier, so it covers exactly one
        ' tax year ending on ETYTD.
        Dim STYTD As Date = ETYTD.AddYears(-1).AddDays(1)
        Msg.AppendFormat("Please enter a valid [Payment Date] that is between {0} and {1}.", _
            Format(STYTD, "d MMMM yyyy"), Format(ETYTD, "d MMMM yyyy"))
        '----------------------------------------------------------


        '** Validate screen
        '-----------------
        If frm.cboEPP.SelectedIndex = -1 Then
            MsgBox("Please select a [Pay Period].", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.cboEPP.Focus()
        ElseIf Not WizardValidation.ValidatePerCovered(frm.PayPeriod, frm.periodsCovered.Text) Then
            MsgBox("Please enter a valid number of [" & frm.lblPC.Text & "]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.periodsCovered.Focus()
        ElseIf Not IsDate(frm.paymentDate.Text) Then
            MsgBox(Msg.ToString, MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.paymentDate.Focus()
        ElseIf CDate(frm.paymentDate.Text) < STYTD Or CDate(frm.paymentDate.Text) > ETYTD Then
            MsgBox(Msg.ToString, MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.paymentDate.Focus()
        ElseIf Not IsAfterStartDate(CDate(frm.paymentDate.Text)) Then
            MsgBox("Please enter a [Payment Date] that is after the start date.", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.paymentDate.Focus()

        ElseIf Not frm.ISCalc AndAlso _
            Not WizardValidation.ValidNumber(Replace(frm.GrossPay.Text, ",", ""), 9, 2, True, True) Then
            MsgBox("Please enter a valid amount of [Gross pay this period].", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.GrossPay.Focus()


        ElseIf Not frm.ISCalc AndAlso (frm.cboLR.Visible AndAlso frm.cboLR.SelectedIndex < 0 AndAlso _
            MsgBox("The late reporting reason has not been selected.  Are you sure that you wish to submit this payment without a late reporting reason?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "   Missing Late Reason") = MsgBoxResult.No) Then

            frm.cboLR.Focus()
            '** Validate Last payment of earnings?
            '----------------------------------------
        ElseIf Not frm.ValidDirLastPayt() Then

            MsgBox("Please select a [Is this the last payment of earnings in the tax year (or directorship)] option.", MsgBoxStyle.Exclamation, "   Invalid Value")

        ElseIf CDecL(m_SLPT) = 4 AndAlso CDate(frm.paymentDate.Text) < #4/6/2021# Then
            MsgBox("A payment cannot be added because the student loan plan type is set to 4.", MsgBoxStyle.Exclamation, _
                    "   Invalid Value")
        Else

            ' ** Set up more variables
            '------------------------
            frm.PerTyp = GeneralCalcs.GetPerTyp(frm.PayPeriod)

            frm.PerNo = GeneralCalcs.CalcPerNo(My.Application.DataCon, frm.PayPeriod, CDate(frm.paymentDate.Text), W1M1fg, m_pr, m_pe, CDecI(frm.periodsCovered.Text), -1)

            If Not ValidPayPeriod(frm.cboEPP.SelectedItem, CDate(frm.paymentDate.Text), frm.PerTyp, frm.PerNo) Then
                If frm.PayPeriod = "IO" Then
                    MsgBox("A One-off pay period cannot be used if other payments have been made.", MsgBoxStyle.Exclamation, _
                            "   Invalid Value")
                Else
                    MsgBox("Please enter a [Payment Date] that is not before an existing payment period.", MsgBoxStyle.Exclamation, _
                            "   Invalid Value")
                End If
            Else
                Dim Reason As String = ""
                ' Res becomes True only when the NI letter is valid for this period; no message is
                ' shown here when it is not.
                If TaxAndNICalcs.ValidNILetter(My.Application.DataCon, m_pr, m_pe, True, frm.PerTyp, frm.PerNo, _
                                          frm.PayPeriod, True, Reason, Nothing) Then

                    Res = True
                End If
            End If

        End If

        '** Validate under 21 NIL
        '--------------------------
        If Res Then Res = ValidUnder21NIL(CDate(frm.paymentDate.Text))

        Return Res

    End Function
    ''' <summary>
    ''' PaymentValidation returns an empty string when the letter is acceptable for the employee's
    ''' age on the payment date; otherwise its message is shown and False is returned.
    ''' </summary>
    Private Function ValidUnder21NIL(ByVal PD As Date) As Boolean

        Dim Res As Boolean = True
        Dim E As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe)
        Dim NIL As String = UCase(E.NILetter)
        Dim DOB As String = E.BirthDate

        Dim ErrMsg As String = PaymentValidation.ValidUnder21NILMsg(PD, NIL, DOB)
        If ErrMsg <> "" Then
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, "Invalid Value")
            Res = False
        End If

        Return Res

    End Function
    ''' <summary>
    ''' With no start date on record any payment date passes; a payment dated on the start date
    ''' itself also passes, since only earlier dates fail.
    ''' </summary>
    Private Function IsAfterStartDate(ByVal PaytDt As Date) As Boolean

        Dim Res As Boolean = True
        Dim StartDateP1 As String = StartDate
        If StartDateP1 <> "" Then If PaytDt < CDate(StartDateP1) Then Res = False
        Return Res


    End Function
    ''' <summary>
    ''' Copies screen one into the fields; it runs after ValidScreen1 has passed, so the date and
    ''' periods-covered conversions receive text that has already been validated.
    ''' </summary>
    Private Sub SaveScreen1(ByVal frm As WizPayDets1)

        '** Left hand side
        '----------------
        m_PayPeriod = frm.PayPeriod

        '** Centre hand side
        '---------------
        m_PaymentDate = CDate(frm.paymentDate.Text)
        m_Basic = CSDec(frm.BasicPay.Text)
        m_Overtime = CSDec(frm.Overtime.Text)
        m_Bonus = CSDec(frm.Bonus.Text)
        m_GrossPay = CDecS(frm.GrossPay.Text)
        m_IncStat = frm.chkIncStat.Checked
        m_IncDedNonTaxed = frm.chkIncDedNonTaxed.Checked
        m_IncTaxedBenefits = frm.chkIncTaxedBenefits.Checked
        m_OnStrike = frm.chkOnStrike.Checked
        m_HasDRIncome = frm.chkHasDRIncome.Checked

        '** Non form level variables
        '--------------------------
        m_PerTyp = frm.PerTyp
        m_PerNo = frm.PerNo
        m_NewDirectorsNIC = frm.DCM
        m_LateReason = frm.LateReason
        m_PeriodsCovered = CInt(frm.periodsCovered.Text)

        IsRHW = frm.IsRHW
        RHW = frm.RHW
        GPH = frm.GPH
        OHW = frm.OHW
        OHR = frm.OHR
        AOHW = frm.AOHW
        AOHR = frm.AOHR

        IsRDW = frm.IsRDW
        RDW = frm.RDW
        GPD = frm.GPD

        ' Stores the termination payment as the text of its CDecS value, so later CDecS and CDec
        ' calls read a normalised figure.
        m_TermPayt = CStr(CDecS(frm.TermPayt.Text))

        '** If the default payment date is not yet set than set it to be the first payment date
        '-------------------------------------------------------------------------------------
        SavePRDefDate()

        '** Set pay not subjected to NIC
        '------------------------------
        If CDecS(m_TermPayt) > 0 Then
            If CDecS(m_TermPayt) > 30000 Then
                m_PayNotSubjectToNic = 30000
            Else
                m_PayNotSubjectToNic = CDec(m_TermPayt)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Counts existing payments in the tax year of PD and returns True only when the count is zero.
    ''' One-off allows no payment anywhere in that year, irregular allows none after PD, and other
    ''' frequencies allow none after PD that match the frequency, period type and number.
    ''' </summary>
    Private Function ValidPayPeriod(ByVal PP As Lists.ListFld, ByVal PD As Date, _
                                    ByVal PT As String, ByVal PNo As Integer) As Boolean

        Dim Res As Boolean = False

        '** Ensure that the payment date does not fall in a previous period given the 
        '** pay period chosen.
        '------------------------------------------------------------------------------------

        Dim TYSDP As Date
        Dim TYEDP As Date
        GeneralCalcs.GetTaxYrDate(PD, TYSDP, TYEDP)

        Select Case PP.Ref

            Case "IO"

                If My.Application.DataCon.GetNoPaytsBetweenDates(m_pr, m_pe, TYSDP, TYEDP) = 0 Then Res = True

            Case "IR"

                If My.Application.DataCon.GetNoPaytsBetweenDates(m_pr, m_pe, PD.AddDays(1), TYEDP) = 0 Then Res = True

            Case Else

                If My.Application.DataCon.GetNoPaytsBetweenDates(m_pr, m_pe, PD.AddDays(1), TYEDP, PP.Ref, PT, PNo) = 0 Then Res = True

        End Select

        Return Res

    End Function

    ''' <summary>
    ''' Screen two appears only when screen one ticked statutory pay, non-taxed deductions, taxed
    ''' benefits or DR income; otherwise it counts as accepted and all its totals stay zero.
    ''' </summary>
    Private Function Screen2() As Boolean
        Dim Res As Boolean
        '** PUTTING THIS IN NOT SURE IF FOLLOWING IS THE BEST PLACE FOR IT
        '----------------------------------------------------------------
        If m_IncStat Or m_IncDedNonTaxed Or m_IncTaxedBenefits Or m_HasDRIncome Then

            Dim F As New WizPayDets2

            F.LoadDetails = New Delegates.LoadWizAddPay2(AddressOf LoadScreen2)
            F.SaveDetails = New Delegates.SaveWizAddPay2(AddressOf SaveScreen2)
            F.ValidDetails = New Delegates.ValidateWizAddPay2(AddressOf ValidScreen2)

            F.ShowDialog()

            Res = F.IsOk
            F.Dispose()

        Else
            Res = True
        End If

        Return Res
    End Function
    ''' <summary>
    ''' Fills screen two from the fields and the employee record, and sets which statutory pay boxes
    ''' can be edited.
    ''' </summary>
    Private Sub LoadScreen2(ByVal frm As WizPayDets2)

        '** General stuff
        '--------------
        frm.PmtDate = FormatD(m_PaymentDate)

        frm.EmployeeName.Text = EmployeeName
        frm.WorkNo.Text = WorksNo

        frm.PayrollID = m_pr
        frm.EmployeeID = m_pe

        '** This form level stuff
        '-------------------------------
        frm.sspIDS = _sspIDS
        frm.smpIDS = _smpIDS
        frm.osppIDS = _osppIDS
        frm.sapIDS = _sapIDS
        frm.shppIDS = _shppIDS

        '** Set up Manual variables
        '--------------------------
        frm.Man_SSP = RTI.SToB(m_Man_SSP)
        frm.Man_SMP = RTI.SToB(m_Man_SMP)
        frm.Man_SAP = RTI.SToB(m_Man_SAP)
        frm.Man_SPP = RTI.SToB(m_Man_SPP)
        frm.Man_ShPP = RTI.SToB(m_Man_ShPP)

        '** Frame two specific
        '----------------------------------------------------------
        '** Set up payment not subjected to NIC

        If CDecS(m_TermPayt) > 0 Then
            frm.PayNotSubjectToNic.Text = m_PayNotSubjectToNic
        End If

        '** Set the SNCP visible then invisible values depending on date
        '--------------------------------------------------------------
        If m_PaymentDate < #4/6/2025# Then
            frm.lblSNCP.Visible = False
            frm.TotalSNCP.Visible = False
        Else
            frm.lblSNCP.Visible = True
            frm.TotalSNCP.Visible = True
        End If

        '** Handle gender disable
        '---------------------------
        Dim Gen As String = My.Application.DataCon.GetEmployeeGender(m_pr, m_pe)

        frm.chkSmallEmpStatRecRate.Checked = RTI.SToB(m_SmallEmpStatRecRate)

        '** If the default amount for SMP is not used - untick the box and enter manually
        '------------------------------------------------------------------------------
        If Properties.StatPaytManual Then

            '** Manual entry of statutory pay is required for a specific organisation
            '-----------------------------------------------------------------------
            RTI.EnabTB(frm.TotalSMP, Gen <> "M")
            RTI.EnabTB(frm.TotalSSP, True)
            RTI.EnabTB(frm.TotalSAP, True)
            RTI.EnabTB(frm.TotalOSPP, True)
            RTI.EnabTB(frm.TotalShPP, True)

        Else

            '** For all other organisations the default and manual tickboxes to be displayed
            '-------------------------------------------------------------------------------
            RTI.EnabTB(frm.TotalSMP, frm.Man_SMP)
            RTI.EnabTB(frm.TotalSSP, frm.Man_SSP)
            RTI.EnabTB(frm.TotalSAP, frm.Man_SAP)
            RTI.EnabTB(frm.TotalOSPP, frm.Man_SPP)
            RTI.EnabTB(frm.TotalShPP, frm.Man_ShPP)

        End If

        '** Handle gender disable
        '---------------------------
        frm.EnterSMPBtn.Enabled = Gen <> "M"
        frm.CalcSMPBtn.Enabled = Gen <> "M"


    End Sub
    ''' <summary>
    ''' Warns when ShPP is entered without partner details on the employee, but always returns True,
    ''' so the warning never stops the wizard.
    ''' </summary>
    Private Function ValidScreen2(ByVal frm As WizPayDets2) As Boolean

        '** Check employee has ended up with some partner details
        '--------------------------------------------------------------------
        If CDecS(frm.TotalShPP.Text) > 0 AndAlso Not My.Application.DataCon.HasPartnerDets(m_pr, m_pe) Then
            MsgBox("The partner details need to be saved on the employee record before ShPP can be recorded.", MsgBoxStyle.Information, "   Add Pay Details")
        End If

        Return True

    End Function
    ''' <summary>
    ''' Copies screen two back into the fields; any blank box is treated as zero rather than
    ''' converted.
    ''' </summary>
    Private Sub SaveScreen2(ByVal frm As WizPayDets2)

        '** Middle pay variables
        '------------------------
        If frm.TotalSSP.Text <> "" Then
            m_TotalSSP = CDecS(frm.TotalSSP.Text)
        Else
            m_TotalSSP = 0D
        End If

        If frm.TotalSMP.Text <> "" Then
            m_TotalSMP = CDecS(frm.TotalSMP.Text)
        Else
            m_TotalSMP = 0D
        End If

        If frm.TotalSAP.Text <> "" Then
            m_TotalSAP = CDecS(frm.TotalSAP.Text)
        Else
            m_TotalSAP = 0D
        End If

        If frm.TotalOSPP.Text <> "" Then
            m_TotalOSPP = CDecS(frm.TotalOSPP.Text)
        Else
            m_TotalOSPP = 0D
        End If

        If frm.TotalShPP.Text <> "" Then
            m_TotalShPP = CDecS(frm.TotalShPP.Text)
        Else
            m_TotalShPP = 0D
        End If

        If frm.TotalSPBP.Text <> "" Then
            m_TotalSPBP = CDecS(frm.TotalSPBP.Text)
        Else
            m_TotalSPBP = 0D
        End If

        ' SNCP is kept only for payments on or after the cut-off date; before it, any typed value
        ' is replaced by zero.
        If frm.TotalSNCP.Text <> "" And m_PaymentDate >= #4/6/2025# Then
            m_TotalSNCP = CDecS(frm.TotalSNCP.Text)
        Else
            m_TotalSNCP = 0D
        End If

        If frm.BenTaxedViaPR.Text <> "" Then
            m_BenTaxViaPR = CDecS(frm.BenTaxedViaPR.Text)
        Else
            m_BenTaxViaPR = 0D
        End If
        If frm.SubToClass1NIC.Text <> "" Then
            m_SubToClass1NIC = CDecS(frm.SubToClass1NIC.Text)
        Else
            m_SubToClass1NIC = 0D
        End If
        If frm.EmpPenConts.Text <> "" Then
            m_EmpPenConts = CDecS(frm.EmpPenConts.Text)
        Else
            m_EmpPenConts = 0D
        End If

        ' This replaces the capped termination amount that SaveScreen1 stored, using the value the
        ' user left in the box.
        If frm.PayNotSubjectToNic.Text <> "" Then
            m_PayNotSubjectToNic = CDecS(frm.PayNotSubjectToNic.Text)
        Else
            m_PayNotSubjectToNic = 0D
        End If

        If frm.DRIncome.Text <> "" Then
            m_DRIncome = CDecS(frm.DRIncome.Text)
        Else
            m_DRIncome = 0D
        End If

        '** Form - level
        '---------------
        _sspIDS = frm.sspIDS
        _smpIDS = frm.smpIDS
        _osppIDS = frm.osppIDS
        _sapIDS = frm.sapIDS
        _shppIDS = frm.shppIDS

        '** Save manual variables
        '--------------------------
        m_Man_SSP = BToS(frm.Man_SSP)
        m_Man_SMP = BToS(frm.Man_SMP)
        m_Man_SAP = BToS(frm.Man_SAP)
        m_Man_SPP = BToS(frm.Man_SPP)
        m_Man_ShPP = BToS(frm.Man_ShPP)

        ' The recovery-rate flag is stored as "yes" when ticked and as an empty string otherwise.
        m_SmallEmpStatRecRate = Misc.IIf(frm.chkSmallEmpStatRecRate.Checked, "yes", "")

    End Sub

    ''' <summary>
    ''' Loads the payroll default payment date, the leaving-date flag, the default pay amount and
    ''' the student loan plan type before screen one opens; a missing or non-date default leaves
    ''' m_BDPD True.
    ''' </summary>
    Private Sub GetPRDefDate()

        Dim DefDate As String = My.Application.DataCon.GetPRDefDate(m_pr)
        m_HasLeavingDate = HasLeavingDate
        GetRPaytAmtAndSLTyp(m_DefaultAmount, m_SLPT)

        If IsDate(DefDate) Then
            m_DPD = CDate(DefDate)
            m_BDPD = False
        Else
            m_BDPD = True
        End If

    End Sub
    ''' <summary>
    ''' Writes the payment date as yyyy-MM-dd, and only when the payroll had no default date when
    ''' the wizard started.
    ''' </summary>
    Private Sub SavePRDefDate()

        If m_BDPD Then My.Application.DataCon.SavePRDefDate(m_pr, Format(m_PaymentDate, "yyyy-MM-dd"))
    End Sub

    '----------------
    Private Function AddStrings(ByVal S1 As String, ByVal S2 As String, ByVal Sep As String) As String

        Dim Res As String = ""
        If S1 = "" Or S2 = "" Then
            Res = S1 & S2
        Else
            Res = S1 & Sep & S2
        End If
        Return Res

    End Function

    '-------------
    Private ReadOnly Property StartDate() As String
        Get
            Return My.Application.DataCon.GetEmployee(m_pr, m_pe).StartDate
        End Get
    End Property

    '----------------
    Private ReadOnly Property GrossToDate(ByVal Dt As Date, ByVal Con As DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.GrossToDate(m_pr, m_pe, Dt, Con.Con) + PrevGrossPay(Dt, Con)
        End Get
    End Property

    '------------------
    Private ReadOnly Property IsStartDateInTaxYear(ByVal Dt As Date) As Boolean
        Get
            Dim Emp As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe)
            Return IsStartDateInTaxYear(Dt, Emp)
        End Get
    End Property
    '------------------
    Private ReadOnly Property IsStartDateInTaxYear(ByVal Dt As Date, ByVal Emp As Employee) As Boolean
        Get

            '** Assume not
            '----------------
            Dim Res As Boolean = False
            Dim TYSD, TYED As Date

            '** Get the start and end of the tax year
            '--------------------------------------
            GeneralCalcs.GetTaxYrDate(Dt, TYSD, TYED)

            '** Get the start date of the employee
            '------------------------------------
            Dim SD As String = Emp.StartDate

            '** If it has one then test if it falls within the required tax year
            '-----------------------------------------------------------------
            If SD <> "" Then
                Dim SDD As Date = CDate(SD)
                If TYSD <= SDD And SDD <= TYED Then Res = True
            End If

            '** If the start date falls within the tax year then the P45 leaving
            '** date must also fall within the same tax year.
            ' -------------------------------------------------------------------------
            If Res Then
                Dim LD As String = Emp.P45LeavingDate
                Res = False
                If LD <> "" Then
                    Dim LDD As Date = CDate(LD)
                    If TYSD <= LDD And LDD <= TYED Then Res = True
                End If
            End If


            Return Res

        End Get
    End Property

    ''' <summary>
    ''' Adds up to two amounts: the P45 total pay when IsStartDateInTaxYear holds, and the audited
    ''' gross when the audit's tax-year-end date falls in the same tax year as Dt. Otherwise the
    ''' result is zero.
    ''' </summary>
    Private ReadOnly Property PrevGrossPay(ByVal Dt As Date, ByVal Con As DataConnection.ConnectionObj) As Decimal
        Get

            '** Assume nothing is forthcoming
            '------------------------------
            PrevGrossPay = 0D

            '** Get the employee record
            '------------------------------------------------------------------
            Dim Emp As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe, Con)

            '** If the employees start date falls within the tax year date requested
            '** than add the previous gross to the gross already achieved in this tax year.
            '-------------------------------------------------------------------------
            If IsStartDateInTaxYear(Dt, Emp) Then PrevGrossPay += CDecS(Emp.P45TotalPay)

            '** If the calculations have been audited then add the values.  Note we do
            '** need to ensure that the values in the audit field fall within the correct
            '** tax year or if not added they are ignored.  If this is not done we will 
            '** double up.
            '------------------------------------------------------------------------
            If IsDate(Emp.PFTDTaxYearEndDate) Then

                Dim Sd, Ed As Date
                GeneralCalcs.GetTaxYrDate(Dt, Sd, Ed)
                Dim AD As Date = CDate(Emp.PFTDTaxYearEndDate)

                ' The audited gross is counted only when its year-end date is inside the tax year
                ' of Dt, so figures from other years do not add to this year's total.
                If Sd <= AD And AD <= Ed Then PrevGrossPay += CDecS(Emp.PFTDGross)

            End If

        End Get
    End Property

    ''' <summary>
    ''' Works like PrevGrossPay but adds the P45 total tax and the audited tax figure.
    ''' </summary>
    Private ReadOnly Property PrevTaxPay(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get

            '** Assume nothing is forthcoming
            '------------------------------
            PrevTaxPay = 0D

            '** Get the employee record
            '------------------------------------------------------------------
            Dim Emp As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe, con)

            '** If the employees start date falls within the tax year date requested
            '** than add the previous tax to the tax already paid in this tax year.
            '-------------------------------------------------------------------------
            If IsStartDateInTaxYear(Dt, Emp) Then PrevTaxPay += CDecS(Emp.P45TotalTax)

            '** If the calculations have been audited then add the values.  Note we do
            '** need to ensure that the values in the audit field fall within the correct
            '** tax year or if not added they are ignored.  If this is not done we will 
            '** double up.
            '------------------------------------------------------------------------
            If IsDate(Emp.PFTDTaxYearEndDate) Then

                Dim Sd, Ed As Date
                GeneralCalcs.GetTaxYrDate(Dt, Sd, Ed)
                Dim AD As Date = CDate(Emp.PFTDTaxYearEndDate)

                If Sd <= AD And AD <= Ed Then PrevTaxPay += CDecS(Emp.PFTDTax)

            End If

        End Get
    End Property


    Private ReadOnly Property P45GrossPay() As Decimal
        Get
            Return CDecS(My.Application.DataCon.GetEmployee(m_pr, m_pe).P45TotalPay)
        End Get
    End Property
    Private ReadOnly Property P45Tax() As Decimal
        Get
            Return CDecS(My.Application.DataCon.GetEmployee(m_pr, m_pe).P45TotalTax)
        End Get

    End Property

    ''' <summary>
    ''' Database gross pay to date plus the same previous-employment gross that GrossToDate adds.
    ''' </summary>
    Private ReadOnly Property GrossPayTD(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.GrossPayTD(m_pr, m_pe, Dt, con.Con) + PrevGrossPay(Dt, con)
        End Get
    End Property


    ''' <summary>
    ''' Database tax to date plus P45 and audited tax from PrevTaxPay.
    ''' </summary>
    Private ReadOnly Property TaxToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.TaxToDate(m_pr, m_pe, Dt, con.Con) + PrevTaxPay(Dt, con)
        End Get
    End Property

    '---------
    Private ReadOnly Property PGLToDate(ByVal Dt As Date, ByVal Con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.PGLToDate(m_pr, m_pe, Dt, Con.Con)
        End Get
    End Property

    Private ReadOnly Property SLToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.SLToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property BTBPRToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.BTBPRToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property EPCPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.EPCPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property EmpeeContribnsYTD(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.EmpeeContribnsYTD(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property GrossEarningsForNICsYTD(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.GrossEarningsForNICsYTD(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property

    '-------------------------
    Private ReadOnly Property EPCNPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.EPCNPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SSPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.SSPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SAPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.SAPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SMPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.SMPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property ASPPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.ASPPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property ShPPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.ShPPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SPBPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.SPBPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property

    Private ReadOnly Property SNCPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.SNCPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property OSPPToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.OSPPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property DRIncomeToDate(ByVal Dt As Date, ByVal con As AlveNia.DataConnection.ConnectionObj) As Decimal
        Get
            Return My.Application.DataCon.DRIncomeToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property

    '------------------
    Private ReadOnly Property EmployeeIsDirector() As Boolean
        Get
            ' The employee's director flag text is turned into a Boolean by RTI.SToB.
            Return RTI.SToB(My.Application.DataCon.GetEmployee(m_pr, m_pe).IsDirector)
        End Get
    End Property

    ''' <summary>
    ''' Returns the appointment date, or the default Date value when the stored text cannot be
    ''' converted, since the conversion error is caught and ignored.
    ''' </summary>
    Private ReadOnly Property DateOfAppt() As Date
        Get

            Dim Res As Date
            Dim Emp As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe)

            Try
                Res = CDate(Emp.ApptOfDirector)
            Catch ex As Exception

            End Try

            Return Res

        End Get
    End Property

    Private ReadOnly Property NewDirectorsNIC() As String
        Get
            Return My.Application.DataCon.GetEmployee(m_pr, m_pe).DirectorsNIC
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when the employee has no appointment week; otherwise the stored text is converted
    ''' with CInt.
    ''' </summary>
    Private ReadOnly Property TaxWkOfApt() As Integer
        Get

            Dim Res As Integer
            Dim Emp As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe)
            If Emp.TaxWkOfApptOfDirector <> "" Then Res = CInt(Emp.TaxWkOfApptOfDirector)
            Return Res

        End Get
    End Property

    '------------
    Private ReadOnly Property EmployeeName() As String
        Get
            Dim Emp As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe)
            Dim F1 As String = ""
            Dim F2 As String = ""
            Dim Ins As String = ""
            Dim Sur As String = ""

            ' For a payment to a non-individual, forenames and initials are left empty, so only
            ' the surname is returned.
            If Not RTI.SToB(Emp.PaymentToNonInd) Then
                F1 = Emp.Fore1
                F2 = Emp.Fore2
                Ins = Emp.Initials
            End If
            Sur = Emp.Sur

            Dim Init As String = AddStrings(F1, F2, " ")

            If Init = "" Then Init = Ins

            Return AddStrings(Sur, Init, ", ")
        End Get
    End Property

    '--------------
    Private ReadOnly Property WorksNo() As String
        Get

            Return My.Application.DataCon.GetEmployee(m_pr, m_pe).PayId
        End Get

    End Property

    Private ReadOnly Property NILetter() As String
        Get

            Return My.Application.DataCon.GetEmployee(m_pr, m_pe).NILetter


        End Get

    End Property

    '------------------
    Private ReadOnly Property PayPeriodExists(ByVal No As Integer, ByVal Typ As String, ByVal PF As String) As Boolean
        Get
            Return My.Application.DataCon.PayPeriodExists(m_pr, m_pe, No, Typ, PF)
        End Get
    End Property
    Private ReadOnly Property NonRefPayPeriodExists(ByVal No As Integer, ByVal Typ As String, ByVal PF As String) As Boolean
        Get
            Return My.Application.DataCon.NonRefPayPeriodExists(m_pr, m_pe, No, Typ, PF)
        End Get
    End Property

    '----------
    Private ReadOnly Property HoursWorked() As String
        Get
            Return My.Application.DataCon.GetEmployee(m_pr, m_pe).HoursWorked
        End Get
    End Property

    '---------------
    Private ReadOnly Property PayFreq() As String
        Get
            Return My.Application.DataCon.GetEmployee(m_pr, m_pe).PayFreq
        End Get
    End Property


    '---------------
    Private ReadOnly Property HasLeavingDate() As Boolean
        Get
            ' True when the employee record has any leaving date text at all; the text is not
            ' checked to be a valid date.
            Return My.Application.DataCon.GetEmployee(m_pr, m_pe).LeavingDate <> ""
        End Get
    End Property
    ''' <summary>
    ''' Returns both values through the ByRef parameters: the regular pay amount formatted by
    ''' FormatC and the student loan plan type as stored.
    ''' </summary>
    Private Sub GetRPaytAmtAndSLTyp(ByRef Amt As String, ByRef SLT As String)

        Dim E As Employee = My.Application.DataCon.GetEmployee(m_pr, m_pe)

        Amt = FormatC(E.regPayAmount)
        SLT = E.slPlanType

    End Sub

End Class
