' Builds and saves payment records for employees and pension payees, and searches for the gross
' pay that yields a given net pay. Both record builders follow one path: run the tax calculations
' in TaxAndNICalcs, copy the results and the caller's to-date figures onto a new
' SolveTo.Employment as two-decimal strings, save it through the DataConnection, then return its
' ID. Several amounts are passed ByRef, so the caller reads back the values the calculations leave
' in them. The gross-from-net search starts from a guess based on annualised pay bands, then calls
' CalcNet repeatedly and adjusts the gross after each call, moving a progress bar as it goes.
Imports AlveNia
Imports DorveTor
''' <summary>
''' Holds only Shared functions and no fields, so each call works solely from its arguments and the
''' DataConnection it is given.
''' </summary>
Public Class Payments

    'payment creation related calcs

    Public Shared Function CreateEmplPayment(ByVal DataCon As DataConnection, ByVal RatesFile As String, ByVal pr As Long, _
    ByVal pe As Long, ByVal TotalSSP As Decimal, ByVal TotalSMP As Decimal, ByVal TotalOSPP As Decimal, ByVal TotalSAP As Decimal, _
    ByVal TotalASPP As Decimal, ByVal TotalShPP As Decimal, ByVal NewDirectorsNIC As String, ByVal PayId As String, _
    ByVal EmployedAsDirector As Boolean, ByVal GrossPayTD As Decimal, _
    ByVal GrossToDate As Decimal, ByVal TaxToDate As Decimal, _
    ByVal SLToDate As Decimal, ByVal BTBPRToDate As Decimal, ByVal EPCPToDate As Decimal, ByVal EPCNPToDate As Decimal, _
    ByVal EmpeeContribnsYTD As Decimal, ByVal YTDSSP As Decimal, ByVal YTDSMP As Decimal, _
    ByVal YTDSAP As Decimal, ByVal YTDOSPP As Decimal, ByVal YTDASPP As Decimal, ByVal YTDShPP As Decimal, _
    ByVal IncBacs As Boolean, ByVal OSortCode As String, ByVal RSortCode As String, _
    ByVal PayPeriod As String, ByVal PaymentDate As Date, ByVal LateReason As String, _
    ByVal PerTyp As String, ByVal PerNo As Integer, ByVal PeriodsCovered As Integer, ByVal HoursWorked As String, ByVal TaxCode As String, ByVal BasisNonCumulative As String, _
        ByVal IsRHW As Boolean, ByVal RHW As Decimal, ByVal GPH As Decimal, ByVal IsRDW As Boolean, ByVal RDW As Decimal, ByVal GPD As Decimal, _
        ByVal GrossPay As Decimal, ByRef TaxablePay As Decimal, ByVal PayNotSubjectToNic As Decimal, _
        ByVal DednsFromNetPay As Decimal, ByRef Tax As Decimal, ByVal StudentLoan As Decimal, ByVal BenTaxViaPR As Decimal, ByVal EmpPenConts As Decimal, _
    ByVal SubToClass1NIC As Decimal, ByVal EmpeeContribnsNotPaid As Decimal, ByVal OnStrike As Boolean, ByVal UnpaidAbsence As Boolean, ByVal sspIDS() As Integer, _
    ByVal sapIDS() As Integer, ByVal smpIDS() As Integer, ByVal osppIDS() As Integer, ByVal asppIDS() As Integer, ByVal shppIDS() As Integer, _
    ByVal NILetter As String, ByVal SCON As String, ByRef Net As Decimal, ByVal DirCumTaxMethod As Boolean, ByVal Period As String, ByVal StudentLoanFg As String, _
    ByVal DateAppt As Date, ByVal TaxWkOfApptOfDirector As String, ByVal CurrentTaxYearStartDate As Date, ByVal SLPlanType As String, ByVal DEA As Boolean, _
    ByVal DEARate As String, ByVal AECat As String, ByVal AEStat As String, ByVal AEEnroleDate As String, ByVal AEOptOutDate As String, _
    ByVal AECalcBasis As String, ByVal AEEmployeeCont As String, ByVal AEEmployeeContAmt As String, ByVal AETaxRelief As String, _
        ByVal AECalcBasisEmp As String, ByVal AEEmployerCont As String, ByVal AEEmployerContAmt As String, ByVal BasicPay As String, _
    ByVal Overtime As String, ByVal Bonus As String, ByVal AEGrosQualEarn As String, ByVal AEGrosPenEarn As String, ByVal AEEmployeeContDed As String, _
    ByVal AEEmployerContDed As String, ByVal AEDatePaid As String, ByVal OHW As String, ByVal OHR As String, ByVal AOHW As String, ByVal AOHR As String, _
        ByVal AEPensionable As String, ByVal SmallEmpStatRecRate As String, ByVal BACSRandomStr As String, ByVal ExtEmpRef As String, ByRef EmeConts As Decimal, _
        ByVal PGLoanFg As Boolean, ByRef PGLoan As Decimal, ByVal PGLoanTD As Decimal, ByVal DRIncome As Decimal, ByVal DRIncomeYTD As Decimal, ByVal OffPayrollWrkr As String, _
        ByVal TermPayt As String, ByVal Man_SSP As String, ByVal Man_SMP As String, ByVal Man_SAP As String, ByVal Man_SPP As String, ByVal Man_ShPP As String, _
        ByVal SPBP As Decimal, ByVal YTDSPBP As Decimal, ByVal SNCP As Decimal, ByVal YTDSNCP As Decimal) As Long
        ' EMEDER receives one entry per NI letter from CalcTax. If CalcTax returns Nothing, the
        ' employer contribution total below stays zero and NILV is stored as Nothing.
        Dim EMEDER() As SolveTo.NILettersV = Nothing
        Dim DEAnicBase As Decimal = 0
        Dim NonNICTermPayt As Decimal

        ' Class 1A NIC on the termination payment is worked out from the payment date and rates
        ' file. The result is only stored on the record as NonNICTermPayt and is not passed to the
        ' tax call.
        NonNICTermPayt = TaxAndNICalcs.CalcClass1ANIC(PaymentDate, RatesFile, TermPayt)
        ' TaxablePay, Net, Tax and PGLoan are the caller's ByRef variables, so whatever CalcTax
        ' leaves in them is what the record below stores and what the caller sees. String flags
        ' are turned into Booleans with Convertors.SToB first.
        EMEDER = TaxAndNICalcs.CalcTax(DataCon, RatesFile, pr, pe, 0, TaxCode, Convertors.SToB(BasisNonCumulative), TotalSSP, TotalSMP, TotalSAP, TotalASPP, TotalOSPP, TotalShPP, TaxablePay, GrossPay, BenTaxViaPR, _
                EmpPenConts, SubToClass1NIC, PerNo, GrossToDate, TaxToDate, PaymentDate, PayPeriod, Net, Tax, PeriodsCovered, NILetter, DirCumTaxMethod, Period, Convertors.SToB(StudentLoanFg), _
                StudentLoan, DateAppt, TaxWkOfApptOfDirector, SCON, CurrentTaxYearStartDate, SLPlanType, PGLoanFg, PGLoan, DRIncome, SPBP, PayNotSubjectToNic, Convertors.CDecS(TermPayt), SNCP, Nothing, Nothing)
        ' Reset before summing so a stale ByRef value from the caller is not added to. Employer
        ' contributions are the sum over every NI letter entry; for example, entries of 40.00 and
        ' 12.50 give 52.50.
        EmeConts = 0
        If Not (EMEDER Is Nothing) Then
            For i As Integer = 0 To UBound(EMEDER)
                EmeConts = EmeConts + EMEDER(i).EmeConts
            Next
        End If
        ' Must run after the tax step because it takes the Tax and EmeConts just produced. Its
        ' result is stored as the DEA figure near the end of the record.
        DEAnicBase = TaxAndNICalcs.CalcDEA(DataCon, RatesFile, PaymentDate, Period, DEA, DEARate, GrossPay, TotalSSP, Tax, EmeConts, EmpPenConts, EmpeeContribnsNotPaid, PeriodsCovered, PerNo, PerTyp, 0, pe, PayPeriod)
        Dim EmplRec As New SolveTo.Employment
        With EmplRec
            Dim AdjSunPay As Decimal
            ' Sum of the eight statutory payment totals passed in. It is added back into pay after
            ' statutory deductions further down.
            AdjSunPay = TotalSSP + TotalSMP + TotalOSPP + TotalSAP + TotalASPP + TotalShPP + SPBP + SNCP
            .TermPayt = TermPayt
            .NonNICTermPayt = Convertors.FormatC2(NonNICTermPayt)
            .OffPRWrkr = OffPayrollWrkr
            .DirectorsNIC = NewDirectorsNIC
            .PayId = PayId
            .IsDirector = Convertors.IIf(EmployedAsDirector, "yes", "")
            ' The FTD_ figures are only formatted and stored. None of them feed the calculations
            ' in this method.
            .FTD_GrossPay = Convertors.FormatC2(GrossPayTD)
            .FTD_TaxablePay = Convertors.FormatC2(GrossToDate)
            .FTD_TotalTax = Convertors.FormatC2(TaxToDate)
            .FTD_StudentLoansTD = Convertors.FormatC2(SLToDate)
            .FTD_BenefitsTaxedViaPayrollYTD = Convertors.FormatC2(BTBPRToDate)
            .FTD_EmpeeContribnsPaidYTD = Convertors.FormatC2(EPCPToDate)
            .FTD_EmpeeContribnsNotPaidYTD = Convertors.FormatC2(EPCNPToDate)
            .FTD_EmpeeContribnsYTD = Convertors.FormatC2(EmpeeContribnsYTD)
            .FTD_SSPYTD = Convertors.FormatC2(YTDSSP)
            .FTD_SMPYTD = Convertors.FormatC2(YTDSMP)
            .FTD_SAPYTD = Convertors.FormatC2(YTDSAP)
            .FTD_OSPPYTD = Convertors.FormatC2(YTDOSPP)
            .FTD_ASPPYTD = Convertors.FormatC2(YTDASPP)
            .FTD_ShPPYTD = Convertors.FormatC2(YTDShPP)
            .FTD_SPBPYTD = Convertors.FormatC2(YTDSPBP)
            .FTD_SNCPYTD = Convertors.FormatC2(YTDSNCP)
            .Man_SSP = Man_SSP
            .Man_SMP = Man_SMP
            .Man_SAP = Man_SAP
            .Man_SPP = Man_SPP
            .Man_ShPP = Man_ShPP
            .FTD_PostGradLoanYTD = Convertors.FormatC2(PGLoanTD)
            .IncBHC = Convertors.IIf(IncBacs, "yes", "")
            ' Sort codes and the random string are written only when BACS is included; otherwise
            ' those fields are left unset on the record.
            If IncBacs Then
                .OrigSortCode = OSortCode
                .RecSortCode = RSortCode
                ' A string supplied by the caller is kept as it is. Only an empty one causes a new
                ' one to be generated with length argument 4.
                If BACSRandomStr <> "" Then
                    .BACSRndStr = BACSRandomStr
                Else
                    .BACSRndStr = BRS.GenerateBRS(4)
                End If
            End If
            .PayFreq = PayPeriod
            .PmtDate = Convertors.FormatXD(PaymentDate)
            .LateReason = LateReason
            ' PerNo goes to MonthNo or WeekNo depending on PerTyp. Any other PerTyp leaves both
            ' unset.
            Select Case PerTyp
                Case "MonthNo"
                    .MonthNo = PerNo
                Case "WeekNo"
                    .WeekNo = PerNo
            End Select
            .PeriodsCovered = PeriodsCovered
            .HoursWorked = HoursWorked
            .TaxCode = TaxCode
            .BasisNonCumulative = BasisNonCumulative
            ' Hourly details win over daily ones when both flags are set, because the daily branch
            ' is only reached through ElseIf.
            If IsRHW Then
                .IsHours = "yes"
                .NoHours = FormatCS(RHW)
                .HourRate = Convertors.FormatC(GPH)
            ElseIf IsRDW Then
                .IsDays = "yes"
                .NoDays = FormatCS(RDW)
                .DayRate = Convertors.FormatC(GPD)
            End If
            .OHours = FormatCP(OHW)
            .OGrossPH = FormatCS(OHR)
            .OHoursAlt = FormatCP(AOHW)
            .OGrossPHAlt = FormatCS(AOHR)
            .PostGradLoan = Convertors.FormatC2(PGLoan)
            .GrossPay = Convertors.FormatC2(GrossPay)
            .NonNICTermPayt = Convertors.FormatC2(NonNICTermPayt)
            .TaxablePay = Convertors.FormatC2(TaxablePay)
            .NonTaxOrNICPmt = Convertors.FormatC2(PayNotSubjectToNic)
            .DednsFromNetPay = Convertors.FormatC2(DednsFromNetPay)
            ' Worked example: gross 1000, statutory pay 100, tax 150, employer conts 80, pension
            ' 50 and non-NIC pay 20, with no loans or DR income, gives 1100 − 150 − 80 − 50 − 20 =
            ' 800.00. Deductions from net pay are stored separately and are not subtracted here.
            .PayAfterStatDedns = Convertors.FormatC2(GrossPay + AdjSunPay - Tax - EmeConts - StudentLoan - _
                    EmpPenConts - PGLoan + DRIncome - PayNotSubjectToNic)
            .BenefitsTaxedViaPayroll = Convertors.FormatC2(BenTaxViaPR)
            .EmpeeContribnsPaid = Convertors.FormatC2(EmpPenConts)
            .ItemsSubjectToClass1NIC = Convertors.FormatC2(SubToClass1NIC)
            .EmpeeContribnsNotPaid = Convertors.FormatC2(EmpeeContribnsNotPaid)
            .StudentLoanRecovered = Convertors.FormatC2(StudentLoan)
            .TaxDeductedOrRefunded = Convertors.FormatC2(Tax)
            .OnStrike = Convertors.IIf(OnStrike, "yes", "")
            .UnpaidAbsence = Convertors.IIf(UnpaidAbsence, "yes", "")
            ' These YTD fields are filled from the period totals passed in, while the year-to-date
            ' statutory figures went to the FTD_ fields above.
            .SSPYTD = Convertors.FormatC2(TotalSSP)
            .SMPYTD = Convertors.FormatC2(TotalSMP)
            .OSPPYTD = Convertors.FormatC2(TotalOSPP)
            .SAPYTD = Convertors.FormatC2(TotalSAP)
            .ASPPYTD = Convertors.FormatC2(TotalASPP)
            .ShPPYTD = Convertors.FormatC2(TotalShPP)
            .SPBPYTD = Convertors.FormatC2(SPBP)
            .SNCPYTD = Convertors.FormatC2(SNCP)
            'set the NILetter array
            .NILV = EMEDER
            'set all the sun pay ids
            .SetSSPID(sspIDS)
            .SetSAPID(sapIDS)
            .SetSMPID(smpIDS)
            .SetOSPPID(osppIDS)
            .SetASPPID(asppIDS)
            .SetShPPID(shppIDS)
            ' SCON is kept only for the letters listed. The letter is compared in upper case, so
            ' lower-case input matches too; any other letter stores an empty SCON.
            Select Case UCase(NILetter)
                Case "K", "I", "N", "E", "D", "L", "O", "V"
                    .SCON = SCON
                Case Else
                    .SCON = ""
            End Select
            'AE
            .AECat = AECat
            .AEStat = AEStat
            .AEEnrolementDate = AEEnroleDate
            .AEOptOutDate = AEOptOutDate
            .AECalcBasis = AECalcBasis
            .AEEmployeeCont = FormatCP(AEEmployeeCont)
            .AEEmployeeContAmt = Convertors.FormatC2(AEEmployeeContAmt)
            .AETaxRelief = AETaxRelief
            .AECalcBasisEmp = AECalcBasisEmp
            .AEEmployerCont = FormatCP(AEEmployerCont)
            .AEEmployerContAmt = Convertors.FormatC2(AEEmployerContAmt)
            .BasicPay = Convertors.FormatC2(BasicPay)
            .Overtime = Convertors.FormatC2(Overtime)
            .Bonus = Convertors.FormatC2(Bonus)
            .DRIncome = Convertors.FormatC2(DRIncome)
            .DRIncomeYTD = Convertors.FormatC2(DRIncomeYTD)
            .AEGrosQualEarn = Convertors.FormatC2(AEGrosQualEarn)
            .AEGrosPenEarn = Convertors.FormatC2(AEGrosPenEarn)
            .AEEmployeeContDed = Convertors.FormatC2(AEEmployeeContDed)
            .AEEmployerContDed = Convertors.FormatC2(AEEmployerContDed)
            .AEDatePaid = toDBDt(AEDatePaid)
            .AEPensionable = Convertors.FormatC2(AEPensionable)
            ' The check reads the already formatted AEPensionable. A non-numeric or zero value
            ' combined with status "IN" sets the reason INSEARN; otherwise no reason is written.
            ' Using And rather than AndAlso means both sides are always evaluated.
            If (Not IsNumeric(.AEPensionable) OrElse Convertors.CDecS(.AEPensionable) = 0) And AEStat = "IN" Then
                .AENonPaytReason = "INSEARN"
            End If
            .AETaxRelief = AETaxRelief
            .DEA = Convertors.FormatC2(DEAnicBase)
            .SmallEmpStatRecRate = SmallEmpStatRecRate

            .slPlanType = SLPlanType

            .ExternalPaymentRef = ExtEmpRef
            ' The record is saved before its ID is read, so the returned value is whatever ID the
            ' object holds after SaveEmployment.
            DataCon.SaveEmployment(EmplRec, pr, pe)
            CreateEmplPayment = .ID
        End With
    End Function

    ''' <summary>
    ''' Splits the amount into taxable and non-taxable parts, chooses the tax code and basis, runs
    ''' CalcTax2, optionally records a leaving date, then fills, saves and returns the ID of the
    ''' record. The NI, student loan and benefit fields are fixed at 0.00 because none of them are
    ''' calculated on this path.
    ''' </summary>
    Public Shared Function CreatePensionPayment(ByVal DataCon As DataConnection, ByVal RatesFile As String, ByVal pr As Long, ByVal pe As Long, _
    ByVal UpdateLeavingDate As Boolean, ByVal PaymentDate As Date, ByVal PayId As String, _
    ByVal GrossPayTD As Decimal, ByVal GrossToDate As Decimal, ByVal TaxToDate As Decimal, _
    ByVal IncBacs As Boolean, ByVal OSortCode As String, ByVal RSortCode As String, ByVal PayPeriod As String, _
    ByVal PerTyp As String, ByVal PerNo As Integer, ByVal LateReason As String, ByVal PeriodsCovered As Integer, _
    ByVal TaxCode As String, ByVal BasisNonCumulative As String, ByVal TxblAmt As Decimal, ByVal NonTxblAmt As Decimal, _
    ByRef TaxablePay As Decimal, ByRef Tax As Decimal, ByVal TCPPaymentTyp As String, ByRef Net As Decimal, ByVal Period As String, ByVal IncBacHC As Boolean, ByVal BHS As String, ByVal OSC As String, ByVal RSC As String, _
    ByVal EmergencyTaxCode As String, ByVal UseEmeTaxCode As Boolean, ByVal PaytTyp As String, ByVal AppSetIncBHC As Boolean, ByVal EmpRef As String, ByVal DednsFromNetPay As Decimal) As Long
        Dim IsFlexiblyAccessedPensionRights As Boolean
        Dim IsPensionDeathBenefit As Boolean
        Dim TotGrossPay As Decimal, TCP As Decimal, TotTCPorUCFPLSTot As Decimal, TCPNonTaxableAmt As Decimal
        Dim GrossPay As Decimal, NonTaxOrNICPmt As Decimal
        Dim UseTaxCode As String, UseBasisNonCumulative As String

        ' FLEXIDD and DEATHBEN only set flags. TCP is the one type that changes how the amounts
        ' are carried.
        IsFlexiblyAccessedPensionRights = (PaytTyp = "FLEXIDD")
        IsPensionDeathBenefit = (PaytTyp = "DEATHBEN")
        TotGrossPay = NonTxblAmt + TxblAmt
        NonTaxOrNICPmt = NonTxblAmt
        ' For TCP, GrossPay stays 0, so GrossPayExcTCP is stored as 0.00 and the whole amount is
        ' carried as TCP. For example, 800 taxable plus 200 non-taxable gives TCP and UCFPLSTot of
        ' 1000.00 and UCFPLSNonTax of 200.00. For other types the TCP values remain 0 and GrossPay
        ' equals the total.
        If PaytTyp <> "TCP" Then
            GrossPay = TotGrossPay
        Else
            TCP = NonTxblAmt + TxblAmt
            TCPNonTaxableAmt = NonTxblAmt
            TotTCPorUCFPLSTot = TCP
            'GrossPay is Gross Pay Excluding TCP 
        End If
        UseTaxCode = TaxCode
        UseBasisNonCumulative = BasisNonCumulative
        ' An emergency code always forces a non-cumulative basis of "yes". The code and basis
        ' actually used are what get stored on the record, not the caller's originals.
        If UseEmeTaxCode = True Then
            UseTaxCode = EmergencyTaxCode
            UseBasisNonCumulative = "yes"
        End If
        ' TaxablePay, Net and Tax are the caller's ByRef variables, so CalcTax2's results reach
        ' both the record and the caller. For non-TCP types the three TCP amounts passed are the
        ' zeros left above.
        TaxAndNICalcs.CalcTax2(DataCon, RatesFile, pr, pe, 0, UseTaxCode, Convertors.SToB(UseBasisNonCumulative), TaxablePay, TotGrossPay, NonTaxOrNICPmt, PerNo, GrossToDate, TaxToDate, PaymentDate, PayPeriod, Net, Tax, PeriodsCovered, Period, _
                False, _
                0, Convertors.CDecS(TCP), Convertors.CDecS(TotTCPorUCFPLSTot), Convertors.CDecS(TCPNonTaxableAmt))
        Dim PEC As New SolveTo.Employment
        ' The leaving date is set to the payment date, keyed by pe and pr, before the payment
        ' record is saved.
        If UpdateLeavingDate Then
            DataCon.UpdateLeavingDate(Convertors.FormatXD(PaymentDate), pe, pr)
        End If
        With PEC
            .PayId = PayId
            .FTD_GrossPay = Convertors.FormatC2(GrossPayTD)
            .FTD_TaxablePay = Convertors.FormatC2(GrossToDate)
            .FTD_TotalTax = Convertors.FormatC2(TaxToDate)
            ' BACS fields from the IncBacs arguments are written only when the application setting
            ' allows it. Here a new random string is always generated rather than reused.
            If AppSetIncBHC Then
                .IncBHC = Convertors.IIf(IncBacs, "yes", "")
                If IncBacs Then
                    .OrigSortCode = OSortCode
                    .RecSortCode = RSortCode
                    .BACSRndStr = BRS.GenerateBRS(4)
                End If
            End If
            .PayFreq = PayPeriod
            .PmtDate = toDBDt(PaymentDate)
            Select Case PerTyp
                Case "MonthNo"
                    .MonthNo = PerNo
                Case "WeekNo"
                    .WeekNo = PerNo
            End Select
            .LateReason = LateReason
            .PeriodsCovered = PeriodsCovered
            ' HoursWorked depends only on the payment date: on or after the cutoff in the
            ' condition it is "E", and before it "D".
            If PaymentDate >= #4/6/2014# Then
                .HoursWorked = "E"
            Else
                .HoursWorked = "D"
            End If
            .TaxCode = UseTaxCode
            .BasisNonCumulative = UseBasisNonCumulative
            .GrossPay = Convertors.FormatC2(TotGrossPay)
            .GrossPayExcTCP = Convertors.FormatC2(GrossPay)
            .TaxablePay = Convertors.FormatC2(TaxablePay)
            .NonTaxOrNICPmt = Convertors.FormatC2(NonTaxOrNICPmt)
            .DednsFromNetPay = Convertors.FormatC2(DednsFromNetPay)
            ' Example: 800 taxable plus 200 non-taxable with tax of 160 gives 1000 − 160 − 200 =
            ' 640.00. Deductions from net pay are stored but not subtracted.
            .PayAfterStatDedns = Convertors.FormatC2(TotGrossPay - Tax - NonTaxOrNICPmt)
            .BenefitsTaxedViaPayroll = "0.00"
            .EmpeeContribnsPaid = "0.00"
            .ItemsSubjectToClass1NIC = "0.00"
            .EmpeeContribnsNotPaid = "0.00"
            .StudentLoanRecovered = "0.00"
            .TaxDeductedOrRefunded = Convertors.FormatC2(Tax)
            If PaytTyp = "TCP" Then
                ' The TCP amount and type are written only when a TCP payment type is given, but
                ' the UCFPLS fields are written for every TCP payment.
                If TCPPaymentTyp <> "" Then
                    .TrivialCommutationPayment = Convertors.FormatC2(TCP)
                    .TCPType = TCPPaymentTyp
                End If
                .UCFPLSNonTax = Convertors.FormatC2(TCPNonTaxableAmt)
                .UCFPLSTot = Convertors.FormatC2(TotTCPorUCFPLSTot)
            End If
            ' This block runs after the AppSetIncBHC block, so when IncBacHC is set, its string
            ' and sort codes overwrite any values written above.
            If IncBacHC Then
                .IncBHC = "yes"
                .BACSRndStr = BHS
                .OrigSortCode = OSC
                .RecSortCode = RSC
            End If
            .PaytTyp = PaytTyp
            .FlexiblyAccPensRight = Convertors.IIf(IsFlexiblyAccessedPensionRights, "yes", "")
            .PensionDeathBen = Convertors.IIf(IsPensionDeathBenefit, "yes", "")
            .UseEmeTaxCode = Convertors.IIf(UseEmeTaxCode, "yes", "")
            .ExtRef = EmpRef
            DataCon.SaveEmployment(PEC, pr, pe)
            CreatePensionPayment = .ID
        End With
    End Function

    ''' <summary>
    ''' Searches for the gross pay whose calculated net matches Amt to the penny, using at most 20
    ''' correction rounds of CalcNet. Returns the last gross tried. CalcNIC receives the last net
    ''' computed, and PB is moved from 0 to 24 along the way.
    ''' </summary>
    Public Shared Function CalcGrossFromNet(ByVal Datacon As DataConnection, ByVal RatesFile As String, ByVal pr As Integer, _
        ByVal pe As Integer, ByVal pp As Integer, ByVal TxCd As String, ByVal W1M1 As Boolean, ByVal Amt As Decimal, ByVal SSP As Decimal, ByVal SMP As Decimal, _
        ByVal SAP As Decimal, ByVal ASPP As Decimal, ByVal OSPP As Decimal, ByVal ShPP As Decimal, _
        ByVal BenTaxViaPR As Decimal, _
        ByRef EmpPenConts As Decimal, ByVal SubToClass1NIC As Decimal, ByVal PerNo As Integer, ByVal GTD As Decimal, _
        ByVal TTD As Decimal, ByVal PymtDate As Date, ByVal PayPeriod As String, _
        ByVal PC As Short, ByVal NIL As String, ByVal DirCumTaxMethod As Boolean, ByVal Period As String, ByVal StudentLoanFg As Boolean, _
        ByVal DateAppt As Date, ByVal TaxWkOfApptOfDirector As String, ByVal SCON As String, ByVal CurrentTaxYearStartDate As Date, _
        ByVal SLPlanType As String, ByVal PGLoanFg As Boolean, ByVal DRIncome As Decimal, ByVal SPBP As Decimal, ByVal PayNotSubjectToNic As Decimal, _
        ByVal TermPayt As Decimal, ByVal SNCP As Decimal, ByRef Tax As Decimal, ByRef StudentLoan As Decimal, _
        ByRef PGLoan As Decimal, ByRef EmeConts As Decimal, ByRef PB As System.Windows.Forms.ProgressBar, _
        ByRef CalcNIC As Decimal, ByVal AE As TaxAndNICalcs.AECalcDets) As Decimal
        'calculate the gross pay from a given net pay

        Dim NICRate As Decimal
        ' CNIC and CTax are loaded from the rates file once here and then handed to every CalcNet
        ' call in this method.
        Dim CNIC As CNICalcs
        Dim CTax As CTaxCalc
        Dim LastChange As Decimal
        Dim EmpreeNIC As Decimal
        Dim TaxablePay As Decimal
        Dim NetPay As Decimal
        Dim LastEers As Decimal
        Dim PeriodsPerYear As Integer
        Dim AnnualisedPay As Decimal
        Dim change As Decimal

        PB.Minimum = 0
        PB.Maximum = 24
        'set up the nic calcs object
        CNIC = New CNICalcs()
        CNIC.InitXML(RatesFile)
        CNIC.ProRata = False 'just in case 
        'set up the tax calcs object
        PB.Value = 1
        CTax = New CTaxCalc
        CTax.InitXML(RatesFile)
        LastEers = 0
        PB.Value = 2
        NICRate = 1
        Dim TaxRate As Decimal = 1
        ' Annualised pay selects the bands below. For example, if GetPeriodPerYear gives 12, an
        ' Amt of 1500 annualises to 18000, which falls in the 0.111 NIC band and the 1.3 tax band.
        PeriodsPerYear = CInt(GeneralCalcs.GetPeriodPerYear(PayPeriod))
        AnnualisedPay = Amt * PeriodsPerYear
        'the Employee NIC rate is also determined by whether or not the employee is receiving a post graduate loan
        'and / or has student loans to be deducted based on the same criteria as used for the tax calcs ie. the annualised figure
        If AnnualisedPay <= 15000 Then
            NICRate = 0.106
        ElseIf AnnualisedPay <= 20000 Then
            NICRate = 0.111
        ElseIf AnnualisedPay <= 25000 Then
            NICRate = 0.116
        ElseIf AnnualisedPay <= 60000 Then
            NICRate = 0.12
        ElseIf AnnualisedPay <= 100000 Then
            NICRate = 0.13
        Else
            NICRate = 0.14
        End If
        If AnnualisedPay <= 12000 Then
            TaxRate = 1
        ElseIf AnnualisedPay <= 50000 Then
            TaxRate = 1.3
        ElseIf AnnualisedPay <= 125000 Then
            TaxRate = 1.45
        Else
            TaxRate = 1.5
        End If
        ' The PG loan adds 0.06 to TaxRate, and the student loan adds 0.09. Each adds to NICRate
        ' only above its own annual thresholds, all of which exceed 35000, so an annualised 18000
        ' leaves NICRate unchanged.
        If PGLoanFg = True Then
            TaxRate = TaxRate + 0.06
            If AnnualisedPay > 70000 Then
                NICRate = NICRate + 0.04
            ElseIf AnnualisedPay > 50000 Then
                NICRate = NICRate + 0.03
            ElseIf AnnualisedPay > 35000 Then
                NICRate = NICRate + 0.02
            End If
        End If
        If StudentLoanFg = True Then
            TaxRate = TaxRate + 0.09
            If AnnualisedPay > 70000 Then
                NICRate = NICRate + 0.05
            ElseIf AnnualisedPay > 55000 Then
                NICRate = NICRate + 0.04
            ElseIf AnnualisedPay > 45000 Then
                NICRate = NICRate + 0.03
            ElseIf AnnualisedPay > 40000 Then
                NICRate = NICRate + 0.02
            End If
        End If
        PB.Value = 3
        'calculate an initial gross pay
        TaxablePay = Amt * NICRate
        'try the net calculation 
        NetPay = TaxAndNICalcs.CalcNet(Datacon, RatesFile, pr, pe, pp, TxCd, W1M1, SSP, SMP, SAP, ASPP, OSPP, ShPP, EmpreeNIC, TaxablePay, BenTaxViaPR, EmpPenConts, SubToClass1NIC, PerNo, GTD, TTD, PymtDate, _
                PayPeriod, LastEers, Tax, PC, NIL, DirCumTaxMethod, Period, StudentLoanFg, StudentLoan, DateAppt, TaxWkOfApptOfDirector, SCON, CurrentTaxYearStartDate, SLPlanType, PGLoanFg, PGLoan, DRIncome, SPBP, PayNotSubjectToNic, TermPayt, SNCP, CTax, CNIC, EmeConts, AE)
        'this should be the initial gross
        CalcGrossFromNet = TaxablePay
        ' CalcGrossFromNet already holds TaxablePay as it stands after the first CalcNet call.
        ' LastChange starts at 0, so the reversal check cannot fire on the first round.
        LastChange = 0
        PB.Value = 4
        'so now increase the gross pay by the required amount using amending it by a factor until it matches the input net
        If Format(NetPay, "0.00") <> Format(Amt, "0.00") Then
            Dim howmany As Integer = 20
            ' At most 20 rounds run; together with the four earlier progress steps, this keeps the
            ' bar within its maximum of 24.
            While Format(NetPay, "0.00") <> Format(Amt, "0.00") And howmany > 0
                howmany = howmany - 1
                Dim adjec As Decimal = TaxRate
                'problem of it always differeing by a penny beyond a certain point
                If Math.Abs(NetPay - Amt) <= 0.05 Then
                    adjec = 1
                End If
                change = Math.Round((Amt - NetPay) * adjec, 2)
                If Math.Abs(NetPay - Amt) <= 0.03 Then
                    If NetPay < Amt Then
                        change = 0.01
                    Else
                        change = -0.01
                    End If
                End If
                'problem of looping in the same 'change' therefore if getting same change twice then break loop and end
                If LastChange = -change And Math.Abs(change) = 0.01 Then Exit While
                CalcGrossFromNet = CalcGrossFromNet + change
                LastChange = change
                NetPay = TaxAndNICalcs.CalcNet(Datacon, RatesFile, pr, pe, pp, TxCd, W1M1, SSP, SMP, SAP, ASPP, OSPP, ShPP, EmpreeNIC, CalcGrossFromNet, BenTaxViaPR, EmpPenConts, SubToClass1NIC, PerNo, GTD, TTD, PymtDate, PayPeriod,
                    LastEers, Tax, PC, NIL, DirCumTaxMethod, Period, StudentLoanFg, StudentLoan, DateAppt, TaxWkOfApptOfDirector, SCON, CurrentTaxYearStartDate, SLPlanType, PGLoanFg, PGLoan, DRIncome, SPBP, PayNotSubjectToNic, TermPayt, SNCP, CTax, CNIC, EmeConts, AE)
                ' Keeps Value from passing Maximum, since a WinForms ProgressBar throws when Value
                ' is set above its Maximum.
                If PB.Value < 24 Then
                    PB.Value = PB.Value + 1
                End If
            End While
        End If
        PB.Value = 24
        ' CalcNIC receives the final net pay, which can still differ from Amt if the loop ended on
        ' the round limit or on a reversal.
        CalcNIC = NetPay
    End Function
End Class
