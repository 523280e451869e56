Imports System.Data.SqlClient
Imports VELROLIXConstants


''' <summary>
''' This holds one employee's pay-period record as mostly text fields, with a snapshot of
''' originals so callers can ask per field whether it changed since the last Clear or SetOrigs.
''' Amounts, dates and codes are stored as strings, and this class neither parses nor validates
''' them.
''' </summary>
Public Class Employment

#Region "Class Member Declararions"
    ''' <summary>
    ''' Each field comes as a pair: m_ holds the current value and o_ holds the value captured
    ''' at the last SetOrigs. Touched_ properties compare the two. A field added without an o_
    ''' twin and a matching SetOrigs line cannot report its changes.
    ''' </summary>
    Protected m_EmpID As Long, o_EmpID As Long

    ''' <summary>
    ''' ID is the record's own number and is kept apart from EmpID. It is the only numeric field
    ''' IsBlank reads. Any value above zero makes the record non-blank even when every text field is
    ''' empty, while zero or a negative value leaves the decision to the string scan. Clear zeroes
    ''' it and then snapshots that zero, so Old_ID cannot recover the number the record held before
    ''' it was cleared.
    ''' </summary>
    Protected m_ID As Long, o_ID As Long
    ''' <summary>
    ''' FPSSubmitted and Refunded are plain Booleans, so they cannot hold Nothing and their Touched_
    ''' properties never meet the Nothing-versus-empty case. Clear forces both to False before it
    ''' snapshots. A flag that was True before Clear is therefore gone from both the current and the
    ''' original value afterwards.
    ''' </summary>
    Protected m_FPSSubmitted As Boolean, o_FPSSubmitted As Boolean
    Protected m_Refunded As Boolean, o_Refunded As Boolean
    ''' <summary>
    ''' RefundID is text, while ID and EmpID are Long. Any content assigned here is kept exactly as
    ''' given, including leading zeros or letters, and Touched_RefundID compares it character by
    ''' character rather than as a number.
    ''' </summary>
    Protected m_RefundID As String, o_RefundID As String
    ''' <summary>
    ''' DirectorsNIC, PayId and IsDirector are the first three fields IsBlank tests. IsDirector is a
    ''' String, not a Boolean, so any non-empty text counts as filled. With ID 0 and IsDirector set
    ''' to "N", the count reaches 1 and IsBlank returns False, whatever that letter may mean to the
    ''' caller.
    ''' </summary>
    Protected m_DirectorsNIC As String, o_DirectorsNIC As String
    Protected m_PayId As String, o_PayId As String
    Protected m_IsDirector As String, o_IsDirector As String
    ''' <summary>
    ''' The FTD_ amounts are strings, so their Touched_ properties compare text rather than value.
    ''' With an original of "100" and a current of "100.00", Touched_FTD_GrossPay is True even
    ''' though both may denote the same sum. Moving from "0" to "" also counts as a change, but
    ''' moving from Nothing to "" does not.
    ''' </summary>
    Protected m_FTD_GrossPay As String, o_FTD_GrossPay As String
    Protected m_FTD_TaxablePay As String, o_FTD_TaxablePay As String
    Protected m_FTD_TotalTax As String, o_FTD_TotalTax As String
    Protected m_FTD_StudentLoansTD As String, o_FTD_StudentLoansTD As String
    ''' <summary>
    ''' FTD_PostGradLoanYTD is declared in the FTD_ group, but its property, its Clear line, its
    ''' IsBlank test and its SetOrigs line all sit near the end of the class beside PostGradLoan. A
    ''' new field needs an entry in each of those four places, wherever its declaration goes.
    ''' </summary>
    Protected m_FTD_PostGradLoanYTD As String, o_FTD_PostGradLoanYTD As String
    Protected m_FTD_BenefitsTaxedViaPayrollYTD As String, o_FTD_BenefitsTaxedViaPayrollYTD As String
    Protected m_FTD_EmpeeContribnsPaidYTD As String, o_FTD_EmpeeContribnsPaidYTD As String
    Protected m_FTD_EmpeeContribnsNotPaidYTD As String, o_FTD_EmpeeContribnsNotPaidYTD As String
    ''' <summary>
    ''' FTD_EmpeeContribnsYTD is a separate string from the paid and not-paid FTD_ fields above it.
    ''' Setting those two parts never updates this one, and no code in the class checks that the
    ''' three agree.
    ''' </summary>
    Protected m_FTD_EmpeeContribnsYTD As String, o_FTD_EmpeeContribnsYTD As String
    Protected m_FTD_GrossEarningsForNICsYTD As String, o_FTD_GrossEarningsForNICsYTD As String
    Protected m_FTD_SSPYTD As String, o_FTD_SSPYTD As String
    Protected m_FTD_SMPYTD As String, o_FTD_SMPYTD As String
    Protected m_FTD_SAPYTD As String, o_FTD_SAPYTD As String
    Protected m_FTD_OSPPYTD As String, o_FTD_OSPPYTD As String
    Protected m_FTD_ASPPYTD As String, o_FTD_ASPPYTD As String
    Protected m_FTD_ShPPYTD As String, o_FTD_ShPPYTD As String
    Protected m_FTD_SPBPYTD As String, o_FTD_SPBPYTD As String
    Protected m_FTD_SNCPYTD As String, o_FTD_SNCPYTD As String
    ''' <summary>
    ''' m_SNCPYTD and m_FTD_SNCPYTD are two independent fields, each with its own property, Clear
    ''' line, IsBlank test and SetOrigs line. Writing one leaves the other untouched, so its
    ''' Touched_ property keeps reading False.
    ''' </summary>
    Protected m_SNCPYTD As String, o_SNCPYTD As String
    Protected m_IncBHC As String, o_IncBHC As String
    ''' <summary>
    ''' Both sort codes and BACSRndStr are held as text with no check on length or characters. A
    ''' value such as "012345" keeps its leading zero, and a change from "01-23-45" to "012345" is
    ''' reported by Touched_ as a change, because only the characters are compared.
    ''' </summary>
    Protected m_OrigSortCode As String, o_OrigSortCode As String
    Protected m_RecSortCode As String, o_RecSortCode As String
    Protected m_BACSRndStr As String, o_BACSRndStr As String
    ''' <summary>
    ''' PayFreq, PmtDate, WeekNo, MonthNo and PeriodsCovered are plain strings as well.
    ''' Touched_WeekNo is True when an original "5" is replaced by "05". A caller that needs numeric
    ''' or date equality has to parse both values itself.
    ''' </summary>
    Protected m_PayFreq As String, o_PayFreq As String
    Protected m_PmtDate As String, o_PmtDate As String
    Protected m_WeekNo As String, o_WeekNo As String
    Protected m_MonthNo As String, o_MonthNo As String
    Protected m_PeriodsCovered As String, o_PeriodsCovered As String
    Protected m_HoursWorked As String, o_HoursWorked As String
    ''' <summary>
    ''' TaxCode and BasisNonCumulative are compared as text. Under the default Option Compare
    ''' Binary, a code changed only in letter case is reported as touched.
    ''' </summary>
    Protected m_TaxCode As String, o_TaxCode As String
    Protected m_BasisNonCumulative As String, o_BasisNonCumulative As String
    ''' <summary>
    ''' IsHours and IsDays are stored as strings, like the counts and rates that follow them. No
    ''' code in the class links an indicator to its count or rate. NoHours can be filled while
    ''' IsHours is "", and IsBlank still counts NoHours as a filled field.
    ''' </summary>
    Protected m_IsHours As String, o_IsHours As String
    Protected m_NoHours As String, o_NoHours As String
    Protected m_HourRate As String, o_HourRate As String
    Protected m_IsDays As String, o_IsDays As String
    Protected m_NoDays As String, o_NoDays As String
    Protected m_DayRate As String, o_DayRate As String
    ''' <summary>
    ''' The pay amounts from GrossPay to EmpeeContribnsNotPaid are separate strings, and no property
    ''' here derives one from another. GrossPay and GrossPayExcTCP are stored independently, and
    ''' setting TrivialCommutationPayment changes neither of them.
    ''' </summary>
    Protected m_GrossPay As String, o_GrossPay As String
    Protected m_GrossPayExcTCP As String, o_GrossPayExcTCP As String
    Protected m_TaxablePay As String, o_TaxablePay As String
    Protected m_NonTaxOrNICPmt As String, o_NonTaxOrNICPmt As String
    Protected m_DednsFromNetPay As String, o_DednsFromNetPay As String
    Protected m_PayAfterStatDedns As String, o_PayAfterStatDedns As String
    Protected m_BenefitsTaxedViaPayroll As String, o_BenefitsTaxedViaPayroll As String
    Protected m_EmpeeContribnsPaid As String, o_EmpeeContribnsPaid As String
    Protected m_ItemsSubjectToClass1NIC As String, o_ItemsSubjectToClass1NIC As String
    Protected m_EmpeeContribnsNotPaid As String, o_EmpeeContribnsNotPaid As String
    ''' <summary>
    ''' StudentLoanRecovered and TaxDeductedOrRefunded are kept as text. A sign written into the
    ''' string stays as given, and no code in this class interprets it.
    ''' </summary>
    Protected m_StudentLoanRecovered As String, o_StudentLoanRecovered As String
    Protected m_TaxDeductedOrRefunded As String, o_TaxDeductedOrRefunded As String
    ''' <summary>
    ''' OnStrike and UnpaidAbsence are string flags, not Booleans. Because IsBlank counts any
    ''' non-empty text, setting either one to "false" with ID 0 still makes the record non-blank.
    ''' </summary>
    Protected m_OnStrike As String, o_OnStrike As String
    Protected m_UnpaidAbsence As String, o_UnpaidAbsence As String
    ''' <summary>
    ''' These year-to-date strings are distinct from the FTD_ fields with similar names, and each
    ''' has its own Touched_ property. Updating SSPYTD leaves FTD_SSPYTD as it was, and the reverse
    ''' is also true.
    ''' </summary>
    Protected m_SSPYTD As String, o_SSPYTD As String
    Protected m_SMPYTD As String, o_SMPYTD As String
    Protected m_OSPPYTD As String, o_OSPPYTD As String
    Protected m_SAPYTD As String, o_SAPYTD As String
    Protected m_ASPPYTD As String, o_ASPPYTD As String
    Protected m_ShPPYTD As String, o_ShPPYTD As String
    Protected m_SPBPYTD As String, o_SPBPYTD As String
    ''' <summary>
    ''' TrivialCommutationPayment and TCPType are independent strings. Setting TCPType does not fill
    ''' the payment amount, and IsBlank counts each of them on its own.
    ''' </summary>
    Protected m_TrivialCommutationPayment As String, o_TrivialCommutationPayment As String
    Protected m_TCPType As String, o_TCPType As String
    ''' <summary>
    ''' The statutory-payment ID lists are stored as strings, although SetXXXID takes integers
    ''' and GetXXXID returns them. These lists have Old_ properties but no Touched_ ones.
    ''' </summary>
    Protected m_SSPID() As String, o_SSPID() As String
    ''' <summary>
    ''' The remaining ID lists follow the SSPID pattern. Each is a string array that Clear sets to
    ''' Nothing and SetOrigs captures by reference. Each has a SetXXXID method that copies integers
    ''' in as text and a GetXXXID method that converts them back. SPBP has a year-to-date string but
    ''' no ID list of its own.
    ''' </summary>
    Protected m_SMPID() As String, o_SMPID() As String
    Protected m_OSPPID() As String, o_OSPPID() As String
    Protected m_ASPPID() As String, o_ASPPID() As String
    Protected m_SAPID() As String, o_SAPID() As String
    Protected m_ShPPID() As String, o_ShPPID() As String

    ''' <summary>
    ''' LateReason and SCON are cleared to "" and snapshotted like the other strings. SetOrigs
    ''' copies o_SCON much later than o_LateReason, beside the UCFPLS fields. Each copy line there
    ''' is independent, so the order of those lines has no effect on the result.
    ''' </summary>
    Protected m_LateReason As String, o_LateReason As String
    Protected m_SCON As String, o_SCON As String
    ''' <summary>
    ''' The AE fields, from AECat to AEFLPenEarnEmpeeCont, are all free text, including the dates
    ''' and amounts. On a cleared record with ID 0, setting only AEOptOutDate makes IsBlank False
    ''' and Touched_AEOptOutDate True, and leaves every other Touched_ property False.
    ''' </summary>
    Protected m_AECat As String, o_AECat As String
    Protected m_AEStat As String, o_AEStat As String
    Protected m_AEEnrolementDate As String, o_AEEnrolementDate As String
    Protected m_AEOptOutDate As String, o_AEOptOutDate As String
    Protected m_AECalcBasis As String, o_AECalcBasis As String
    Protected m_AEEmployeeCont As String, o_AEEmployeeCont As String
    Protected m_AEEmployeeContAmt As String, o_AEEmployeeContAmt As String
    Protected m_AETaxRelief As String, o_AETaxRelief As String
    Protected m_AECalcBasisEmp As String, o_AECalcBasisEmp As String
    Protected m_AEEmployerCont As String, o_AEEmployerCont As String
    Protected m_AEEmployerContAmt As String, o_AEEmployerContAmt As String
    Protected m_AEGrosQualEarn As String, o_AEGrosQualEarn As String
    Protected m_AEGrosPenEarn As String, o_AEGrosPenEarn As String
    Protected m_AEEmployeeContDed As String, o_AEEmployeeContDed As String
    Protected m_AEEmployerContDed As String, o_AEEmployerContDed As String
    Protected m_AEDatePaid As String, o_AEDatePaid As String
    Protected m_AENonPaytReason As String, o_AENonPaytReason As String
    Protected m_AEPensionable As String, o_AEPensionable As String
    Protected m_AEFLPenEarnEmpeeCont As String, o_AEFLPenEarnEmpeeCont As String
    ''' <summary>
    ''' NILV has no o_ counterpart, so it has no Old_ or Touched_ property and SetOrigs does not
    ''' capture it.
    ''' </summary>
    Protected m_NILV() As NILettersV
    ''' <summary>
    ''' UCFPLSTot and UCFPLSNonTax are separate strings. No code here checks one against the other
    ''' or derives either from the pay fields.
    ''' </summary>
    Protected m_UCFPLSTot As String, o_UCFPLSTot As String
    Protected m_UCFPLSNonTax As String, o_UCFPLSNonTax As String
    ''' <summary>
    ''' UseEmeTaxCode is a string indicator. Any non-empty value, including "0", counts as filled in
    ''' IsBlank.
    ''' </summary>
    Protected m_UseEmeTaxCode As String, o_UseEmeTaxCode As String
    ''' <summary>
    ''' BasicPay, Overtime and Bonus are three independent amounts. GrossPay is not computed from
    ''' them anywhere in this class, so a caller that changes one of them must also set GrossPay if
    ''' the two should agree.
    ''' </summary>
    Protected m_BasicPay As String, o_BasicPay As String
    Protected m_Overtime As String, o_Overtime As String
    Protected m_Bonus As String, o_Bonus As String
    ''' <summary>
    ''' OHours, ORate and OGrossPH, and their Alt counterparts, are six separate strings. Setting
    ''' the hours and the rate does not fill OGrossPH. A caller that wants their product must
    ''' compute it and assign it.
    ''' </summary>
    Protected m_OHours As String, o_OHours As String
    Protected m_ORate As String, o_ORate As String
    Protected m_OGrossPH As String, o_OGrossPH As String
    Protected m_OHoursAlt As String, o_OHoursAlt As String
    Protected m_ORateAlt As String, o_ORateAlt As String
    Protected m_OGrossPHAlt As String, o_OGrossPHAlt As String
    ''' <summary>
    ''' DRIncome and DRIncomeYTD are kept apart, and this class never adds the period figure into
    ''' the year-to-date one.
    ''' </summary>
    Protected m_DRIncome As String, o_DRIncome As String
    Protected m_DRIncomeYTD As String, o_DRIncomeYTD As String
    Protected m_DEA As String, o_DEA As String
    ''' <summary>
    ''' PaytTyp is the only stored field behind PensionDeathBen and FlexiblyAccPensRight, and their
    ''' Old_ versions read o_PaytTyp. IsBlank counts PaytTyp itself but never the derived flags. A
    ''' record whose only content is a PaytTyp of "FLEXIDD" is therefore non-blank.
    ''' </summary>
    Protected m_PaytTyp As String, o_PaytTyp As String
    Protected m_ExtRef As String, o_ExtRef As String
    Protected m_SmallEmpStatRecRate As String, o_SmallEmpStatRecRate As String
    ''' <summary>
    ''' slPlanType and PostGradLoan are independent strings. PostGradLoan and FTD_PostGradLoanYTD
    ''' are also separate, and setting one never changes the other.
    ''' </summary>
    Protected m_slPlanType As String, o_slPlanType As String
    Protected m_PostGradLoan As String, o_PostGradLoan As String
    Protected m_ExternalPaymentRef As String, o_ExternalPaymentRef As String
    ''' <summary>
    ''' NonNICTermPayt, OffPRWrkr and TermPayt are plain strings. Their Touched_ getters put the
    ''' current value on the left, unlike most others. String &lt;&gt; gives the same answer in
    ''' either order.
    ''' </summary>
    Protected m_NonNICTermPayt As String, o_NonNICTermPayt As String
    Protected m_OffPRWrkr As String, o_OffPRWrkr As String
    Protected m_TermPayt As String, o_TermPayt As String
    ''' <summary>
    ''' The Man_ fields are cleared, snapshotted and tested by IsBlank like the other strings. They
    ''' are the last five tests in the IsBlank scan.
    ''' </summary>
    Protected m_Man_SSP As String, o_Man_SSP As String
    Protected m_Man_SMP As String, o_Man_SMP As String
    Protected m_Man_SAP As String, o_Man_SAP As String
    Protected m_Man_SPP As String, o_Man_SPP As String
    Protected m_Man_ShPP As String, o_Man_ShPP As String


#End Region
#Region "Public Accessor Declarations"
    ''' <summary>
    ''' EmpID is the one value Clear does not reset. A record reused for another employee keeps the
    ''' previous EmpID until a caller assigns a new one. A new record holds the Long default of 0,
    ''' and IsBlank does not look at this field.
    ''' </summary>
    Public Property EmpID() As Long
        Get
            Return m_EmpID
        End Get
        Set(Value As Long)
            ' The setter writes only the current field. Old_EmpID keeps its snapshot until
            ' SetOrigs or Clear runs, and that gap is what lets Touched_EmpID report the
            ' assignment.
            m_EmpID = Value
        End Set
    End Property
    Public ReadOnly Property Old_EmpID() As Long
        Get
            Return o_EmpID
        End Get
    End Property
    ''' <summary>
    ''' Clear ends with SetOrigs, which copies m_EmpID into o_EmpID. This property is therefore
    ''' False straight after Clear, even though EmpID itself was not reset.
    ''' </summary>
    Public ReadOnly Property Touched_EmpID() As Boolean
        Get
            Return o_EmpID <> m_EmpID
        End Get
    End Property
    ''' <summary>
    ''' Assigning any positive number here decides IsBlank on its own. After Clear, setting ID to 7
    ''' makes IsBlank False while every text field still holds "".
    ''' </summary>
    Public Property ID() As Long
        Get
            Return m_ID
        End Get
        Set(Value As Long)
            m_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Straight after Clear this returns 0, not the ID held before, because Clear zeroes the field
    ''' before it snapshots.
    ''' </summary>
    Public ReadOnly Property Old_ID() As Long
        Get
            Return o_ID
        End Get
    End Property
    Public ReadOnly Property Touched_ID() As Boolean
        Get
            ' A new or cleared record has both values at 0. Assigning any other ID after the
            ' last SetOrigs makes this True.
            Return o_ID <> m_ID
        End Get
    End Property
    Public Property FPSSubmitted() As Boolean
        Get
            Return m_FPSSubmitted
        End Get
        Set(Value As Boolean)
            m_FPSSubmitted = Value
        End Set
    End Property
    Public ReadOnly Property Old_FPSSubmitted() As Boolean
        Get
            Return o_FPSSubmitted
        End Get
    End Property
    Public ReadOnly Property Touched_FPSSubmitted() As Boolean
        Get
            ' Boolean flags follow the same rule as the strings: True only while the current
            ' value differs from the one captured at the last SetOrigs or Clear.
            Return o_FPSSubmitted <> m_FPSSubmitted
        End Get
    End Property
    Public Property Refunded() As Boolean
        Get
            Return m_Refunded
        End Get
        Set(Value As Boolean)
            m_Refunded = Value
        End Set
    End Property
    Public ReadOnly Property Old_Refunded() As Boolean
        Get
            Return o_Refunded
        End Get
    End Property
    Public ReadOnly Property Touched_Refunded() As Boolean
        Get
            Return o_Refunded <> m_Refunded
        End Get
    End Property
    ''' <summary>
    ''' The setter accepts Nothing as well as text. After such an assignment the getter returns
    ''' Nothing until Clear puts "" back. Callers that read Length or call string methods on the
    ''' result need a Nothing check, even though Touched_RefundID treats Nothing and "" alike.
    ''' </summary>
    Public Property RefundID() As String
        Get
            Return m_RefundID
        End Get
        Set(Value As String)
            m_RefundID = Value
        End Set
    End Property
    Public ReadOnly Property Old_RefundID() As String
        Get
            Return o_RefundID
        End Get
    End Property
    Public ReadOnly Property Touched_RefundID() As Boolean
        Get
            ' VB string comparison treats Nothing and "" as equal, so moving between them is
            ' not reported as a change. Under the default Option Compare Binary, a change of
            ' letter case alone does count.
            Return o_RefundID <> m_RefundID
        End Get
    End Property

    Public Property DirectorsNIC() As String
        Get
            Return m_DirectorsNIC
        End Get
        Set(Value As String)
            m_DirectorsNIC = Value
        End Set
    End Property
    Public ReadOnly Property Old_DirectorsNIC() As String
        Get
            Return o_DirectorsNIC
        End Get
    End Property
    Public ReadOnly Property Touched_DirectorsNIC() As Boolean
        Get
            Return o_DirectorsNIC <> m_DirectorsNIC
        End Get
    End Property
    Public Property PayId() As String
        Get
            Return m_PayId
        End Get
        Set(Value As String)
            m_PayId = Value
        End Set
    End Property
    Public ReadOnly Property Old_PayId() As String
        Get
            Return o_PayId
        End Get
    End Property
    Public ReadOnly Property Touched_PayId() As Boolean
        Get
            Return o_PayId <> m_PayId
        End Get
    End Property
    Public Property IsDirector() As String
        Get
            Return m_IsDirector
        End Get
        Set(Value As String)
            m_IsDirector = Value
        End Set
    End Property
    Public ReadOnly Property Old_IsDirector() As String
        Get
            Return o_IsDirector
        End Get
    End Property
    Public ReadOnly Property Touched_IsDirector() As Boolean
        Get
            Return o_IsDirector <> m_IsDirector
        End Get
    End Property
    ''' <summary>
    ''' The setter stores whatever text it receives, with no check. Assigning "abc" is kept as is,
    ''' IsBlank counts it as a filled field, and Touched_FTD_GrossPay reports it against the
    ''' snapshot.
    ''' </summary>
    Public Property FTD_GrossPay() As String
        Get
            Return m_FTD_GrossPay
        End Get
        Set(Value As String)
            m_FTD_GrossPay = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_GrossPay() As String
        Get
            Return o_FTD_GrossPay
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_GrossPay() As Boolean
        Get
            Return o_FTD_GrossPay <> m_FTD_GrossPay
        End Get
    End Property
    Public Property FTD_TaxablePay() As String
        Get
            Return m_FTD_TaxablePay
        End Get
        Set(Value As String)
            m_FTD_TaxablePay = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_TaxablePay() As String
        Get
            Return o_FTD_TaxablePay
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_TaxablePay() As Boolean
        Get
            Return o_FTD_TaxablePay <> m_FTD_TaxablePay
        End Get
    End Property
    Public Property FTD_TotalTax() As String
        Get
            Return m_FTD_TotalTax
        End Get
        Set(Value As String)
            m_FTD_TotalTax = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_TotalTax() As String
        Get
            Return o_FTD_TotalTax
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_TotalTax() As Boolean
        Get
            Return o_FTD_TotalTax <> m_FTD_TotalTax
        End Get
    End Property
    Public Property FTD_StudentLoansTD() As String
        Get
            Return m_FTD_StudentLoansTD
        End Get
        Set(Value As String)
            m_FTD_StudentLoansTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_StudentLoansTD() As String
        Get
            Return o_FTD_StudentLoansTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_StudentLoansTD() As Boolean
        Get
            Return o_FTD_StudentLoansTD <> m_FTD_StudentLoansTD
        End Get
    End Property
    Public Property FTD_BenefitsTaxedViaPayrollYTD() As String
        Get
            Return m_FTD_BenefitsTaxedViaPayrollYTD
        End Get
        Set(Value As String)
            m_FTD_BenefitsTaxedViaPayrollYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_BenefitsTaxedViaPayrollYTD() As String
        Get
            Return o_FTD_BenefitsTaxedViaPayrollYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_BenefitsTaxedViaPayrollYTD() As Boolean
        Get
            Return o_FTD_BenefitsTaxedViaPayrollYTD <> m_FTD_BenefitsTaxedViaPayrollYTD
        End Get
    End Property
    Public Property FTD_EmpeeContribnsPaidYTD() As String
        Get
            Return m_FTD_EmpeeContribnsPaidYTD
        End Get
        Set(Value As String)
            m_FTD_EmpeeContribnsPaidYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_EmpeeContribnsPaidYTD() As String
        Get
            Return o_FTD_EmpeeContribnsPaidYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_EmpeeContribnsPaidYTD() As Boolean
        Get
            Return o_FTD_EmpeeContribnsPaidYTD <> m_FTD_EmpeeContribnsPaidYTD
        End Get
    End Property
    Public Property FTD_EmpeeContribnsNotPaidYTD() As String
        Get
            Return m_FTD_EmpeeContribnsNotPaidYTD
        End Get
        Set(Value As String)
            m_FTD_EmpeeContribnsNotPaidYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_EmpeeContribnsNotPaidYTD() As String
        Get
            Return o_FTD_EmpeeContribnsNotPaidYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_EmpeeContribnsNotPaidYTD() As Boolean
        Get
            Return o_FTD_EmpeeContribnsNotPaidYTD <> m_FTD_EmpeeContribnsNotPaidYTD
        End Get
    End Property
    Public Property FTD_EmpeeContribnsYTD() As String
        Get
            Return m_FTD_EmpeeContribnsYTD
        End Get
        Set(Value As String)
            m_FTD_EmpeeContribnsYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_EmpeeContribnsYTD() As String
        Get
            Return o_FTD_EmpeeContribnsYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_EmpeeContribnsYTD() As Boolean
        Get
            Return o_FTD_EmpeeContribnsYTD <> m_FTD_EmpeeContribnsYTD
        End Get
    End Property
    Public Property FTD_GrossEarningsForNICsYTD() As String
        Get
            Return m_FTD_GrossEarningsForNICsYTD
        End Get
        Set(Value As String)
            m_FTD_GrossEarningsForNICsYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_GrossEarningsForNICsYTD() As String
        Get
            Return o_FTD_GrossEarningsForNICsYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_GrossEarningsForNICsYTD() As Boolean
        Get
            ' The operands are in the reverse order from the neighbouring properties, but <>
            ' is symmetric, so the result is the same.
            Return m_FTD_GrossEarningsForNICsYTD <> o_FTD_GrossEarningsForNICsYTD
        End Get
    End Property
    Public Property FTD_SSPYTD() As String
        Get
            Return m_FTD_SSPYTD
        End Get
        Set(Value As String)
            m_FTD_SSPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_SSPYTD() As String
        Get
            Return o_FTD_SSPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_SSPYTD() As Boolean
        Get
            Return o_FTD_SSPYTD <> m_FTD_SSPYTD
        End Get
    End Property
    Public Property FTD_SMPYTD() As String
        Get
            Return m_FTD_SMPYTD
        End Get
        Set(Value As String)
            m_FTD_SMPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_SMPYTD() As String
        Get
            Return o_FTD_SMPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_SMPYTD() As Boolean
        Get
            Return o_FTD_SMPYTD <> m_FTD_SMPYTD
        End Get
    End Property
    Public Property FTD_SAPYTD() As String
        Get
            Return m_FTD_SAPYTD
        End Get
        Set(Value As String)
            m_FTD_SAPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_SAPYTD() As String
        Get
            Return o_FTD_SAPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_SAPYTD() As Boolean
        Get
            Return o_FTD_SAPYTD <> m_FTD_SAPYTD
        End Get
    End Property
    Public Property FTD_OSPPYTD() As String
        Get
            Return m_FTD_OSPPYTD
        End Get
        Set(Value As String)
            m_FTD_OSPPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_OSPPYTD() As String
        Get
            Return o_FTD_OSPPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_OSPPYTD() As Boolean
        Get
            Return o_FTD_OSPPYTD <> m_FTD_OSPPYTD
        End Get
    End Property
    Public Property FTD_ASPPYTD() As String
        Get
            Return m_FTD_ASPPYTD
        End Get
        Set(Value As String)
            m_FTD_ASPPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_ASPPYTD() As String
        Get
            Return o_FTD_ASPPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_ASPPYTD() As Boolean
        Get
            Return o_FTD_ASPPYTD <> m_FTD_ASPPYTD
        End Get
    End Property
    Public Property FTD_ShPPYTD() As String
        Get
            Return m_FTD_ShPPYTD
        End Get
        Set(Value As String)
            m_FTD_ShPPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_ShPPYTD() As String
        Get
            Return o_FTD_ShPPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_ShPPYTD() As Boolean
        Get
            Return o_FTD_ShPPYTD <> m_FTD_ShPPYTD
        End Get
    End Property
    Public Property FTD_SPBPYTD() As String
        Get
            Return m_FTD_SPBPYTD
        End Get
        Set(Value As String)
            m_FTD_SPBPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_SPBPYTD() As String
        Get
            Return o_FTD_SPBPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_SPBPYTD() As Boolean
        Get
            Return o_FTD_SPBPYTD <> m_FTD_SPBPYTD
        End Get
    End Property
    Public Property FTD_SNCPYTD() As String
        Get
            Return m_FTD_SNCPYTD
        End Get
        Set(Value As String)
            m_FTD_SNCPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_SNCPYTD() As String
        Get
            Return o_FTD_SNCPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_SNCPYTD() As Boolean
        Get
            Return o_FTD_SNCPYTD <> m_FTD_SNCPYTD
        End Get
    End Property
    ''' <summary>
    ''' This is the field without the FTD_ prefix. Its Old_ and Touched_ properties are separate
    ''' from those of FTD_SNCPYTD, and they read o_SNCPYTD only.
    ''' </summary>
    Public Property SNCPYTD() As String
        Get
            Return m_SNCPYTD
        End Get
        Set(Value As String)
            m_SNCPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_SNCPYTD() As String
        Get
            Return o_SNCPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_SNCPYTD() As Boolean
        Get
            Return o_SNCPYTD <> m_SNCPYTD
        End Get
    End Property
    Public Property IncBHC() As String
        Get
            Return m_IncBHC
        End Get
        Set(Value As String)
            m_IncBHC = Value
        End Set
    End Property
    Public ReadOnly Property Old_IncBHC() As String
        Get
            Return o_IncBHC
        End Get
    End Property
    Public ReadOnly Property Touched_IncBHC() As Boolean
        Get
            Return o_IncBHC <> m_IncBHC
        End Get
    End Property
    ''' <summary>
    ''' The sort code comes back exactly as stored, so spacing, dashes and leading zeros depend
    ''' wholly on the caller that assigned it.
    ''' </summary>
    Public Property OrigSortCode() As String
        Get
            Return m_OrigSortCode
        End Get
        Set(Value As String)
            m_OrigSortCode = Value
        End Set
    End Property
    Public ReadOnly Property Old_OrigSortCode() As String
        Get
            Return o_OrigSortCode
        End Get
    End Property
    Public ReadOnly Property Touched_OrigSortCode() As Boolean
        Get
            Return o_OrigSortCode <> m_OrigSortCode
        End Get
    End Property
    Public Property RecSortCode() As String
        Get
            Return m_RecSortCode
        End Get
        Set(Value As String)
            m_RecSortCode = Value
        End Set
    End Property
    Public ReadOnly Property Old_RecSortCode() As String
        Get
            Return o_RecSortCode
        End Get
    End Property
    Public ReadOnly Property Touched_RecSortCode() As Boolean
        Get
            Return o_RecSortCode <> m_RecSortCode
        End Get
    End Property
    Public Property BACSRndStr() As String
        Get
            Return m_BACSRndStr
        End Get
        Set(Value As String)
            m_BACSRndStr = Value
        End Set
    End Property
    Public ReadOnly Property Old_BACSRndStr() As String
        Get
            Return o_BACSRndStr
        End Get
    End Property
    Public ReadOnly Property Touched_BACSRndStr() As Boolean
        Get
            Return o_BACSRndStr <> m_BACSRndStr
        End Get
    End Property
    Public Property PayFreq() As String
        Get
            Return m_PayFreq
        End Get
        Set(Value As String)
            m_PayFreq = Value
        End Set
    End Property
    Public ReadOnly Property Old_PayFreq() As String
        Get
            Return o_PayFreq
        End Get
    End Property
    Public ReadOnly Property Touched_PayFreq() As Boolean
        Get
            Return o_PayFreq <> m_PayFreq
        End Get
    End Property
    Public Property PmtDate() As String
        Get
            Return m_PmtDate
        End Get
        Set(Value As String)
            m_PmtDate = Value
        End Set
    End Property
    Public ReadOnly Property Old_PmtDate() As String
        Get
            Return o_PmtDate
        End Get
    End Property
    Public ReadOnly Property Touched_PmtDate() As Boolean
        Get
            Return o_PmtDate <> m_PmtDate
        End Get
    End Property
    ''' <summary>
    ''' WeekNo and MonthNo are independent. Both may be filled at once or both left empty, and this
    ''' class enforces neither choice.
    ''' </summary>
    Public Property WeekNo() As String
        Get
            Return m_WeekNo
        End Get
        Set(Value As String)
            m_WeekNo = Value
        End Set
    End Property
    Public ReadOnly Property Old_WeekNo() As String
        Get
            Return o_WeekNo
        End Get
    End Property
    Public ReadOnly Property Touched_WeekNo() As Boolean
        Get
            Return o_WeekNo <> m_WeekNo
        End Get
    End Property
    Public Property MonthNo() As String
        Get
            Return m_MonthNo
        End Get
        Set(Value As String)
            m_MonthNo = Value
        End Set
    End Property
    Public ReadOnly Property Old_MonthNo() As String
        Get
            Return o_MonthNo
        End Get
    End Property
    Public ReadOnly Property Touched_MonthNo() As Boolean
        Get
            Return o_MonthNo <> m_MonthNo
        End Get
    End Property
    Public Property PeriodsCovered() As String
        Get
            Return m_PeriodsCovered
        End Get
        Set(Value As String)
            m_PeriodsCovered = Value
        End Set
    End Property
    Public ReadOnly Property Old_PeriodsCovered() As String
        Get
            Return o_PeriodsCovered
        End Get
    End Property
    Public ReadOnly Property Touched_PeriodsCovered() As Boolean
        Get
            Return o_PeriodsCovered <> m_PeriodsCovered
        End Get
    End Property
    Public Property HoursWorked() As String
        Get
            Return m_HoursWorked
        End Get
        Set(Value As String)
            m_HoursWorked = Value
        End Set
    End Property
    Public ReadOnly Property Old_HoursWorked() As String
        Get
            Return o_HoursWorked
        End Get
    End Property
    Public ReadOnly Property Touched_HoursWorked() As Boolean
        Get
            Return o_HoursWorked <> m_HoursWorked
        End Get
    End Property
    ''' <summary>
    ''' The tax code is returned as stored text. This class neither splits it into parts nor checks
    ''' its format.
    ''' </summary>
    Public Property TaxCode() As String
        Get
            Return m_TaxCode
        End Get
        Set(Value As String)
            m_TaxCode = Value
        End Set
    End Property
    Public ReadOnly Property Old_TaxCode() As String
        Get
            Return o_TaxCode
        End Get
    End Property
    Public ReadOnly Property Touched_TaxCode() As Boolean
        Get
            Return o_TaxCode <> m_TaxCode
        End Get
    End Property
    Public Property BasisNonCumulative() As String
        Get
            Return m_BasisNonCumulative
        End Get
        Set(Value As String)
            m_BasisNonCumulative = Value
        End Set
    End Property
    Public ReadOnly Property Old_BasisNonCumulative() As String
        Get
            Return o_BasisNonCumulative
        End Get
    End Property
    Public ReadOnly Property Touched_BasisNonCumulative() As Boolean
        Get
            Return o_BasisNonCumulative <> m_BasisNonCumulative
        End Get
    End Property
    Public Property IsHours() As String
        Get
            Return m_IsHours
        End Get
        Set(Value As String)
            m_IsHours = Value
        End Set
    End Property
    Public ReadOnly Property Old_IsHours() As String
        Get
            Return o_IsHours
        End Get
    End Property
    Public ReadOnly Property Touched_IsHours() As Boolean
        Get
            Return o_IsHours <> m_IsHours
        End Get
    End Property
    Public Property NoHours() As String
        Get
            Return m_NoHours
        End Get
        Set(Value As String)
            m_NoHours = Value
        End Set
    End Property
    Public ReadOnly Property Old_NoHours() As String
        Get
            Return o_NoHours
        End Get
    End Property
    Public ReadOnly Property Touched_NoHours() As Boolean
        Get
            Return o_NoHours <> m_NoHours
        End Get
    End Property
    Public Property HourRate() As String
        Get
            Return m_HourRate
        End Get
        Set(Value As String)
            m_HourRate = Value
        End Set
    End Property
    Public ReadOnly Property Old_HourRate() As String
        Get
            Return o_HourRate
        End Get
    End Property
    Public ReadOnly Property Touched_HourRate() As Boolean
        Get
            Return o_HourRate <> m_HourRate
        End Get
    End Property
    Public Property IsDays() As String
        Get
            Return m_IsDays
        End Get
        Set(Value As String)
            m_IsDays = Value
        End Set
    End Property
    Public ReadOnly Property Old_IsDays() As String
        Get
            Return o_IsDays
        End Get
    End Property
    Public ReadOnly Property Touched_IsDays() As Boolean
        Get
            Return o_IsDays <> m_IsDays
        End Get
    End Property
    Public Property NoDays() As String
        Get
            Return m_NoDays
        End Get
        Set(Value As String)
            m_NoDays = Value
        End Set
    End Property
    Public ReadOnly Property Old_NoDays() As String
        Get
            Return o_NoDays
        End Get
    End Property
    Public ReadOnly Property Touched_NoDays() As Boolean
        Get
            Return o_NoDays <> m_NoDays
        End Get
    End Property
    Public Property DayRate() As String
        Get
            Return m_DayRate
        End Get
        Set(Value As String)
            m_DayRate = Value
        End Set
    End Property
    Public ReadOnly Property Old_DayRate() As String
        Get
            Return o_DayRate
        End Get
    End Property
    Public ReadOnly Property Touched_DayRate() As Boolean
        Get
            Return o_DayRate <> m_DayRate
        End Get
    End Property
    ''' <summary>
    ''' GrossPay is not derived from BasicPay, Overtime, Bonus or the hour and day rates. It holds
    ''' only what was last assigned here, or "" after Clear.
    ''' </summary>
    Public Property GrossPay() As String
        Get
            Return m_GrossPay
        End Get
        Set(Value As String)
            m_GrossPay = Value
        End Set
    End Property
    Public ReadOnly Property Old_GrossPay() As String
        Get
            Return o_GrossPay
        End Get
    End Property
    Public ReadOnly Property Touched_GrossPay() As Boolean
        Get
            Return o_GrossPay <> m_GrossPay
        End Get
    End Property
    Public Property GrossPayExcTCP() As String
        Get
            Return m_GrossPayExcTCP
        End Get
        Set(Value As String)
            m_GrossPayExcTCP = Value
        End Set
    End Property
    Public ReadOnly Property Old_GrossPayExcTCP() As String
        Get
            Return o_GrossPayExcTCP
        End Get
    End Property
    Public ReadOnly Property Touched_GrossPayExcTCP() As Boolean
        Get
            Return o_GrossPayExcTCP <> m_GrossPayExcTCP
        End Get
    End Property
    Public Property TaxablePay() As String
        Get
            Return m_TaxablePay
        End Get
        Set(Value As String)
            m_TaxablePay = Value
        End Set
    End Property
    Public ReadOnly Property Old_TaxablePay() As String
        Get
            Return o_TaxablePay
        End Get
    End Property
    Public ReadOnly Property Touched_TaxablePay() As Boolean
        Get
            Return o_TaxablePay <> m_TaxablePay
        End Get
    End Property
    Public Property NonTaxOrNICPmt() As String
        Get
            Return m_NonTaxOrNICPmt
        End Get
        Set(Value As String)
            m_NonTaxOrNICPmt = Value
        End Set
    End Property
    Public ReadOnly Property Old_NonTaxOrNICPmt() As String
        Get
            Return o_NonTaxOrNICPmt
        End Get
    End Property
    Public ReadOnly Property Touched_NonTaxOrNICPmt() As Boolean
        Get
            Return o_NonTaxOrNICPmt <> m_NonTaxOrNICPmt
        End Get
    End Property
    Public Property DednsFromNetPay() As String
        Get
            Return m_DednsFromNetPay
        End Get
        Set(Value As String)
            m_DednsFromNetPay = Value
        End Set
    End Property
    Public ReadOnly Property Old_DednsFromNetPay() As String
        Get
            Return o_DednsFromNetPay
        End Get
    End Property
    Public ReadOnly Property Touched_DednsFromNetPay() As Boolean
        Get
            Return o_DednsFromNetPay <> m_DednsFromNetPay
        End Get
    End Property
    Public Property PayAfterStatDedns() As String
        Get
            Return m_PayAfterStatDedns
        End Get
        Set(Value As String)
            m_PayAfterStatDedns = Value
        End Set
    End Property
    Public ReadOnly Property Old_PayAfterStatDedns() As String
        Get
            Return o_PayAfterStatDedns
        End Get
    End Property
    Public ReadOnly Property Touched_PayAfterStatDedns() As Boolean
        Get
            Return o_PayAfterStatDedns <> m_PayAfterStatDedns
        End Get
    End Property
    Public Property BenefitsTaxedViaPayroll() As String
        Get
            Return m_BenefitsTaxedViaPayroll
        End Get
        Set(Value As String)
            m_BenefitsTaxedViaPayroll = Value
        End Set
    End Property
    Public ReadOnly Property Old_BenefitsTaxedViaPayroll() As String
        Get
            Return o_BenefitsTaxedViaPayroll
        End Get
    End Property
    Public ReadOnly Property Touched_BenefitsTaxedViaPayroll() As Boolean
        Get
            Return o_BenefitsTaxedViaPayroll <> m_BenefitsTaxedViaPayroll
        End Get
    End Property
    Public Property EmpeeContribnsPaid() As String
        Get
            Return m_EmpeeContribnsPaid
        End Get
        Set(Value As String)
            m_EmpeeContribnsPaid = Value
        End Set
    End Property
    Public ReadOnly Property Old_EmpeeContribnsPaid() As String
        Get
            Return o_EmpeeContribnsPaid
        End Get
    End Property
    Public ReadOnly Property Touched_EmpeeContribnsPaid() As Boolean
        Get
            Return o_EmpeeContribnsPaid <> m_EmpeeContribnsPaid
        End Get
    End Property
    Public Property ItemsSubjectToClass1NIC() As String
        Get
            Return m_ItemsSubjectToClass1NIC
        End Get
        Set(Value As String)
            m_ItemsSubjectToClass1NIC = Value
        End Set
    End Property
    Public ReadOnly Property Old_ItemsSubjectToClass1NIC() As String
        Get
            Return o_ItemsSubjectToClass1NIC
        End Get
    End Property
    Public ReadOnly Property Touched_ItemsSubjectToClass1NIC() As Boolean
        Get
            Return o_ItemsSubjectToClass1NIC <> m_ItemsSubjectToClass1NIC
        End Get
    End Property
    Public Property EmpeeContribnsNotPaid() As String
        Get
            Return m_EmpeeContribnsNotPaid
        End Get
        Set(Value As String)
            m_EmpeeContribnsNotPaid = Value
        End Set
    End Property
    Public ReadOnly Property Old_EmpeeContribnsNotPaid() As String
        Get
            Return o_EmpeeContribnsNotPaid
        End Get
    End Property
    Public ReadOnly Property Touched_EmpeeContribnsNotPaid() As Boolean
        Get
            Return o_EmpeeContribnsNotPaid <> m_EmpeeContribnsNotPaid
        End Get
    End Property
    Public Property StudentLoanRecovered() As String
        Get
            Return m_StudentLoanRecovered
        End Get
        Set(Value As String)
            m_StudentLoanRecovered = Value
        End Set
    End Property
    Public ReadOnly Property Old_StudentLoanRecovered() As String
        Get
            Return o_StudentLoanRecovered
        End Get
    End Property
    Public ReadOnly Property Touched_StudentLoanRecovered() As Boolean
        Get
            Return o_StudentLoanRecovered <> m_StudentLoanRecovered
        End Get
    End Property
    Public Property TaxDeductedOrRefunded() As String
        Get
            Return m_TaxDeductedOrRefunded
        End Get
        Set(Value As String)
            m_TaxDeductedOrRefunded = Value
        End Set
    End Property
    Public ReadOnly Property Old_TaxDeductedOrRefunded() As String
        Get
            Return o_TaxDeductedOrRefunded
        End Get
    End Property
    Public ReadOnly Property Touched_TaxDeductedOrRefunded() As Boolean
        Get
            Return o_TaxDeductedOrRefunded <> m_TaxDeductedOrRefunded
        End Get
    End Property
    Public Property OnStrike() As String
        Get
            Return m_OnStrike
        End Get
        Set(Value As String)
            m_OnStrike = Value
        End Set
    End Property
    Public ReadOnly Property Old_OnStrike() As String
        Get
            Return o_OnStrike
        End Get
    End Property
    Public ReadOnly Property Touched_OnStrike() As Boolean
        Get
            Return o_OnStrike <> m_OnStrike
        End Get
    End Property
    Public Property UnpaidAbsence() As String
        Get
            Return m_UnpaidAbsence
        End Get
        Set(Value As String)
            m_UnpaidAbsence = Value
        End Set
    End Property
    Public ReadOnly Property Old_UnpaidAbsence() As String
        Get
            Return o_UnpaidAbsence
        End Get
    End Property
    Public ReadOnly Property Touched_UnpaidAbsence() As Boolean
        Get
            Return o_UnpaidAbsence <> m_UnpaidAbsence
        End Get
    End Property
    ''' <summary>
    ''' SSPYTD is separate from both FTD_SSPYTD and Man_SSP. Each of the three is set, cleared,
    ''' snapshotted and compared on its own.
    ''' </summary>
    Public Property SSPYTD() As String
        Get
            Return m_SSPYTD
        End Get
        Set(Value As String)
            m_SSPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_SSPYTD() As String
        Get
            Return o_SSPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_SSPYTD() As Boolean
        Get
            Return o_SSPYTD <> m_SSPYTD
        End Get
    End Property
    Public Property SMPYTD() As String
        Get
            Return m_SMPYTD
        End Get
        Set(Value As String)
            m_SMPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_SMPYTD() As String
        Get
            Return o_SMPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_SMPYTD() As Boolean
        Get
            Return o_SMPYTD <> m_SMPYTD
        End Get
    End Property
    Public Property OSPPYTD() As String
        Get
            Return m_OSPPYTD
        End Get
        Set(Value As String)
            m_OSPPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_OSPPYTD() As String
        Get
            Return o_OSPPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_OSPPYTD() As Boolean
        Get
            Return o_OSPPYTD <> m_OSPPYTD
        End Get
    End Property
    Public Property SAPYTD() As String
        Get
            Return m_SAPYTD
        End Get
        Set(Value As String)
            m_SAPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_SAPYTD() As String
        Get
            Return o_SAPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_SAPYTD() As Boolean
        Get
            Return o_SAPYTD <> m_SAPYTD
        End Get
    End Property
    Public Property ASPPYTD() As String
        Get
            Return m_ASPPYTD
        End Get
        Set(Value As String)
            m_ASPPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_ASPPYTD() As String
        Get
            Return o_ASPPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_ASPPYTD() As Boolean
        Get
            Return o_ASPPYTD <> m_ASPPYTD
        End Get
    End Property
    Public Property ShPPYTD() As String
        Get
            Return m_ShPPYTD
        End Get
        Set(Value As String)
            m_ShPPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_ShPPYTD() As String
        Get
            Return o_ShPPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_ShPPYTD() As Boolean
        Get
            Return o_ShPPYTD <> m_ShPPYTD
        End Get
    End Property
    Public Property SPBPYTD() As String
        Get
            Return m_SPBPYTD
        End Get
        Set(Value As String)
            m_SPBPYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_SPBPYTD() As String
        Get
            Return o_SPBPYTD
        End Get
    End Property
    Public ReadOnly Property Touched_SPBPYTD() As Boolean
        Get
            Return o_SPBPYTD <> m_SPBPYTD
        End Get
    End Property
    ''' <summary>
    ''' The Man_ values have no link to the matching YTD or FTD_ fields. Writing Man_SSP changes
    ''' only m_Man_SSP, and Touched_Man_SSP is the only property that then reads True.
    ''' </summary>
    Public Property Man_SSP() As String
        Get
            Return m_Man_SSP
        End Get
        Set(Value As String)
            m_Man_SSP = Value
        End Set
    End Property
    Public ReadOnly Property Old_Man_SSP() As String
        Get
            Return o_Man_SSP
        End Get
    End Property
    Public ReadOnly Property Touched_Man_SSP() As Boolean
        Get
            Return o_Man_SSP <> m_Man_SSP
        End Get
    End Property
    Public Property Man_SMP() As String
        Get
            Return m_Man_SMP
        End Get
        Set(Value As String)
            m_Man_SMP = Value
        End Set
    End Property
    Public ReadOnly Property Old_Man_SMP() As String
        Get
            Return o_Man_SMP
        End Get
    End Property
    Public ReadOnly Property Touched_Man_SMP() As Boolean
        Get
            Return o_Man_SMP <> m_Man_SMP
        End Get
    End Property
    Public Property Man_SAP() As String
        Get
            Return m_Man_SAP
        End Get
        Set(Value As String)
            m_Man_SAP = Value
        End Set
    End Property
    Public ReadOnly Property Old_Man_SAP() As String
        Get
            Return o_Man_SAP
        End Get
    End Property
    Public ReadOnly Property Touched_Man_SAP() As Boolean
        Get
            Return o_Man_SAP <> m_Man_SAP
        End Get
    End Property
    Public Property Man_SPP() As String
        Get
            Return m_Man_SPP
        End Get
        Set(Value As String)
            m_Man_SPP = Value
        End Set
    End Property
    Public ReadOnly Property Old_Man_SPP() As String
        Get
            Return o_Man_SPP
        End Get
    End Property
    Public ReadOnly Property Touched_Man_SPP() As Boolean
        Get
            Return o_Man_SPP <> m_Man_SPP
        End Get
    End Property
    Public Property Man_ShPP() As String
        Get
            Return m_Man_ShPP
        End Get
        Set(Value As String)
            m_Man_ShPP = Value
        End Set
    End Property
    Public ReadOnly Property Old_Man_ShPP() As String
        Get
            Return o_Man_ShPP
        End Get
    End Property
    Public ReadOnly Property Touched_Man_ShPP() As Boolean
        Get
            Return o_Man_ShPP <> m_Man_ShPP
        End Get
    End Property

    ''' <summary>
    ''' TrivialCommutationPayment and GrossPayExcTCP are not linked by any code here. The class
    ''' stores both and leaves their relation to the caller.
    ''' </summary>
    Public Property TrivialCommutationPayment() As String
        Get
            Return m_TrivialCommutationPayment
        End Get
        Set(Value As String)
            m_TrivialCommutationPayment = Value
        End Set
    End Property
    Public ReadOnly Property Old_TrivialCommutationPayment() As String
        Get
            Return o_TrivialCommutationPayment
        End Get
    End Property
    Public ReadOnly Property Touched_TrivialCommutationPayment() As Boolean
        Get
            Return o_TrivialCommutationPayment <> m_TrivialCommutationPayment
        End Get
    End Property
    Public Property TCPType() As String
        Get
            Return m_TCPType
        End Get
        Set(Value As String)
            m_TCPType = Value
        End Set
    End Property
    Public ReadOnly Property Old_TCPType() As String
        Get
            Return o_TCPType
        End Get
    End Property
    Public ReadOnly Property Touched_TCPType() As Boolean
        Get
            Return o_TCPType <> m_TCPType
        End Get
    End Property

    ''' <summary>
    ''' This returns and accepts the array itself, not a copy, so a caller editing its elements
    ''' changes this record directly. SetSSPID and GetSSPID copy instead, and they also convert
    ''' between text and integers.
    ''' </summary>
    Public Property SSPID() As String()
        Get
            ' A caller can put any text into the returned array, because this getter skips the
            ' integer conversion done by SetSSPID. GetSSPID later reads each entry through Val,
            ' which ignores blanks, so an element " 1 2" comes back as 12.
            Return m_SSPID
        End Get
        Set(Value As String())
            ' Assigning a new array here changes m_SSPID only. Old_SSPID keeps the array captured
            ' by the last SetOrigs, so after SetOrigs followed by a fresh assignment the two
            ' properties refer to different arrays.
            m_SSPID = Value
        End Set
    End Property
    ''' <summary>
    ''' This holds the array captured at the last SetOrigs. It is the same array object as SSPID
    ''' until SSPID is replaced.
    ''' </summary>
    Public ReadOnly Property Old_SSPID() As String()
        Get
            Return o_SSPID
        End Get
    End Property

    ''' <summary>
    ''' Like SSPID, this exposes the stored array directly. Text that is not numeric can be placed
    ''' in it, and GetSMPID turns such an entry into 0 through Val.
    ''' </summary>
    Public Property SMPID() As String()
        Get
            Return m_SMPID
        End Get
        Set(Value As String())
            m_SMPID = Value
        End Set
    End Property
    ''' <summary>
    ''' There is no Touched_SMPID. A caller that needs to know whether the list changed must compare
    ''' Old_SMPID with SMPID element by element, bearing in mind that both may be the same array
    ''' object.
    ''' </summary>
    Public ReadOnly Property Old_SMPID() As String()
        Get
            Return o_SMPID
        End Get
    End Property
    Public Property OSPPID() As String()
        Get
            Return m_OSPPID
        End Get
        Set(Value As String())
            m_OSPPID = Value
        End Set
    End Property
    Public ReadOnly Property Old_OSPPID() As String()
        Get
            Return o_OSPPID
        End Get
    End Property
    Public Property ASPPID() As String()
        Get
            Return m_ASPPID
        End Get
        Set(Value As String())
            m_ASPPID = Value
        End Set
    End Property
    Public ReadOnly Property Old_ASPPID() As String()
        Get
            Return o_ASPPID
        End Get
    End Property
    Public Property SAPID() As String()
        Get
            Return m_SAPID
        End Get
        Set(Value As String())
            m_SAPID = Value
        End Set
    End Property
    Public ReadOnly Property Old_SAPID() As String()
        Get
            Return o_SAPID
        End Get
    End Property
    Public Property ShPPID() As String()
        Get
            Return m_ShPPID
        End Get
        Set(Value As String())
            m_ShPPID = Value
        End Set
    End Property
    Public ReadOnly Property Old_ShPPID() As String()
        Get
            Return o_ShPPID
        End Get
    End Property

    ''' <summary>
    ''' This runs the full reset, so a new record starts with "" rather than Nothing in its
    ''' string fields, with originals equal to current values, and with every Touched_ property
    ''' False.
    ''' </summary>
    Public Sub New()
        ' This starts the chain constructor, InitNew, Clear, SetOrigs. A fresh record thus needs
        ' no separate SetOrigs call before its Touched_ properties can be trusted.
        InitNew()
    End Sub

    ''' <summary>
    ''' This stores and returns the caller's array as given, with no copy. Clear sets it back to
    ''' Nothing.
    ''' </summary>
    Public Property NILV() As NILettersV()
        Get
            ' After Clear this returns Nothing, not an empty array. Code that loops over NILV has
            ' to test for Nothing first.
            Return m_NILV
        End Get
        Set(Value() As NILettersV)
            m_NILV = Value
        End Set
    End Property

    ''' <summary>
    ''' LateReason is reset and snapshotted like the other strings, so Touched_LateReason works
    ''' normally even though IsBlank never reads this field.
    ''' </summary>
    Public Property LateReason() As String
        Get
            Return m_LateReason
        End Get
        Set(Value As String)
            m_LateReason = Value
        End Set
    End Property
    Public ReadOnly Property Old_LateReason() As String
        Get
            Return o_LateReason
        End Get
    End Property
    Public ReadOnly Property Touched_LateReason() As Boolean
        Get
            Return o_LateReason <> m_LateReason
        End Get
    End Property
    ''' <summary>
    ''' SCON has full Old_ and Touched_ support, even though it is absent from the IsBlank scan.
    ''' </summary>
    Public Property SCON() As String
        Get
            Return m_SCON
        End Get
        Set(Value As String)
            m_SCON = Value
        End Set
    End Property
    Public ReadOnly Property Old_SCON() As String
        Get
            Return o_SCON
        End Get
    End Property
    Public ReadOnly Property Touched_SCON() As Boolean
        Get
            Return o_SCON <> m_SCON
        End Get
    End Property
    Public Property AECat() As String
        Get
            Return m_AECat
        End Get
        Set(Value As String)
            m_AECat = Value
        End Set
    End Property
    Public ReadOnly Property Old_AECat() As String
        Get
            Return o_AECat
        End Get
    End Property
    Public ReadOnly Property Touched_AECat() As Boolean
        Get
            Return o_AECat <> m_AECat
        End Get
    End Property
    Public Property AEStat() As String
        Get
            Return m_AEStat
        End Get
        Set(Value As String)
            m_AEStat = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEStat() As String
        Get
            Return o_AEStat
        End Get
    End Property
    Public ReadOnly Property Touched_AEStat() As Boolean
        Get
            Return o_AEStat <> m_AEStat
        End Get
    End Property
    ''' <summary>
    ''' The enrolment date is plain text. Two spellings of the same date compare as different, so
    ''' Touched_AEEnrolementDate can read True when the date itself did not move.
    ''' </summary>
    Public Property AEEnrolementDate() As String
        Get
            Return m_AEEnrolementDate
        End Get
        Set(Value As String)
            m_AEEnrolementDate = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEEnrolementDate() As String
        Get
            Return o_AEEnrolementDate
        End Get
    End Property
    Public ReadOnly Property Touched_AEEnrolementDate() As Boolean
        Get
            Return o_AEEnrolementDate <> m_AEEnrolementDate
        End Get
    End Property
    Public Property AEOptOutDate() As String
        Get
            Return m_AEOptOutDate
        End Get
        Set(Value As String)
            m_AEOptOutDate = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEOptOutDate() As String
        Get
            Return o_AEOptOutDate
        End Get
    End Property
    Public ReadOnly Property Touched_AEOptOutDate() As Boolean
        Get
            Return o_AEOptOutDate <> m_AEOptOutDate
        End Get
    End Property
    Public Property AECalcBasis() As String
        Get
            Return m_AECalcBasis
        End Get
        Set(Value As String)
            m_AECalcBasis = Value
        End Set
    End Property
    Public ReadOnly Property Old_AECalcBasis() As String
        Get
            Return o_AECalcBasis
        End Get
    End Property
    Public ReadOnly Property Touched_AECalcBasis() As Boolean
        Get
            Return o_AECalcBasis <> m_AECalcBasis
        End Get
    End Property
    Public Property AEEmployeeCont() As String
        Get
            Return m_AEEmployeeCont
        End Get
        Set(Value As String)
            m_AEEmployeeCont = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployeeCont() As String
        Get
            Return o_AEEmployeeCont
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployeeCont() As Boolean
        Get
            Return o_AEEmployeeCont <> m_AEEmployeeCont
        End Get
    End Property
    Public Property AEEmployeeContAmt() As String
        Get
            Return m_AEEmployeeContAmt
        End Get
        Set(Value As String)
            m_AEEmployeeContAmt = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployeeContAmt() As String
        Get
            Return o_AEEmployeeContAmt
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployeeContAmt() As Boolean
        Get
            Return o_AEEmployeeContAmt <> m_AEEmployeeContAmt
        End Get
    End Property
    Public Property AETaxRelief() As String
        Get
            Return m_AETaxRelief
        End Get
        Set(Value As String)
            m_AETaxRelief = Value
        End Set
    End Property
    Public ReadOnly Property Old_AETaxRelief() As String
        Get
            Return o_AETaxRelief
        End Get
    End Property
    Public ReadOnly Property Touched_AETaxRelief() As Boolean
        Get
            Return o_AETaxRelief <> m_AETaxRelief
        End Get
    End Property
    Public Property AECalcBasisEmp() As String
        Get
            Return m_AECalcBasisEmp
        End Get
        Set(Value As String)
            m_AECalcBasisEmp = Value
        End Set
    End Property
    Public ReadOnly Property Old_AECalcBasisEmp() As String
        Get
            Return o_AECalcBasisEmp
        End Get
    End Property
    Public ReadOnly Property Touched_AECalcBasisEmp() As Boolean
        Get
            Return o_AECalcBasisEmp <> m_AECalcBasisEmp
        End Get
    End Property
    Public Property AEEmployerCont() As String
        Get
            Return m_AEEmployerCont
        End Get
        Set(Value As String)
            m_AEEmployerCont = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployerCont() As String
        Get
            Return o_AEEmployerCont
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployerCont() As Boolean
        Get
            Return o_AEEmployerCont <> m_AEEmployerCont
        End Get
    End Property
    Public Property AEEmployerContAmt() As String
        Get
            Return m_AEEmployerContAmt
        End Get
        Set(Value As String)
            m_AEEmployerContAmt = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployerContAmt() As String
        Get
            Return o_AEEmployerContAmt
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployerContAmt() As Boolean
        Get
            Return o_AEEmployerContAmt <> m_AEEmployerContAmt
        End Get
    End Property
    Public Property AEGrosQualEarn() As String
        Get
            Return m_AEGrosQualEarn
        End Get
        Set(Value As String)
            m_AEGrosQualEarn = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEGrosQualEarn() As String
        Get
            Return o_AEGrosQualEarn
        End Get
    End Property
    Public ReadOnly Property Touched_AEGrosQualEarn() As Boolean
        Get
            Return o_AEGrosQualEarn <> m_AEGrosQualEarn
        End Get
    End Property
    Public Property AEGrosPenEarn() As String
        Get
            Return m_AEGrosPenEarn
        End Get
        Set(Value As String)
            m_AEGrosPenEarn = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEGrosPenEarn() As String
        Get
            Return o_AEGrosPenEarn
        End Get
    End Property
    Public ReadOnly Property Touched_AEGrosPenEarn() As Boolean
        Get
            Return o_AEGrosPenEarn <> m_AEGrosPenEarn
        End Get
    End Property
    Public Property AEEmployeeContDed() As String
        Get
            Return m_AEEmployeeContDed
        End Get
        Set(Value As String)
            m_AEEmployeeContDed = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployeeContDed() As String
        Get
            Return o_AEEmployeeContDed
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployeeContDed() As Boolean
        Get
            Return o_AEEmployeeContDed <> m_AEEmployeeContDed
        End Get
    End Property
    Public Property AEEmployerContDed() As String
        Get
            Return m_AEEmployerContDed
        End Get
        Set(Value As String)
            m_AEEmployerContDed = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployerContDed() As String
        Get
            Return o_AEEmployerContDed
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployerContDed() As Boolean
        Get
            Return o_AEEmployerContDed <> m_AEEmployerContDed
        End Get
    End Property
    Public Property AEDatePaid() As String
        Get
            Return m_AEDatePaid
        End Get
        Set(Value As String)
            m_AEDatePaid = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEDatePaid() As String
        Get
            Return o_AEDatePaid
        End Get
    End Property
    Public ReadOnly Property Touched_AEDatePaid() As Boolean
        Get
            Return o_AEDatePaid <> m_AEDatePaid
        End Get
    End Property
    Public Property AENonPaytReason() As String
        Get
            Return m_AENonPaytReason
        End Get
        Set(Value As String)
            m_AENonPaytReason = Value
        End Set
    End Property
    Public ReadOnly Property Old_AENonPaytReason() As String
        Get
            Return o_AENonPaytReason
        End Get
    End Property
    ''' <summary>
    ''' The current value is on the left here, while most neighbours put the original first. String
    ''' &lt;&gt; is symmetric, so the result is the same.
    ''' </summary>
    Public ReadOnly Property Touched_AENonPaytReason() As Boolean
        Get
            Return m_AENonPaytReason <> o_AENonPaytReason
        End Get
    End Property
    Public Property AEPensionable() As String
        Get
            Return m_AEPensionable
        End Get
        Set(Value As String)
            m_AEPensionable = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEPensionable() As String
        Get
            Return o_AEPensionable
        End Get
    End Property
    Public ReadOnly Property Touched_AEPensionable() As Boolean
        Get
            Return m_AEPensionable <> o_AEPensionable
        End Get
    End Property
    Public Property AEFLPenEarnEmpeeCont() As String
        Get
            Return m_AEFLPenEarnEmpeeCont
        End Get
        Set(Value As String)
            m_AEFLPenEarnEmpeeCont = Value
        End Set
    End Property
    Public ReadOnly Property Old_AEFLPenEarnEmpeeCont() As String
        Get
            Return o_AEFLPenEarnEmpeeCont
        End Get
    End Property
    Public ReadOnly Property Touched_AEFLPenEarnEmpeeCont() As Boolean
        Get
            Return m_AEFLPenEarnEmpeeCont <> o_AEFLPenEarnEmpeeCont
        End Get
    End Property
    Public Property UCFPLSTot() As String
        Get
            Return m_UCFPLSTot
        End Get
        Set(Value As String)
            m_UCFPLSTot = Value
        End Set
    End Property
    Public ReadOnly Property Old_UCFPLSTot() As String
        Get
            Return o_UCFPLSTot
        End Get
    End Property
    Public ReadOnly Property Touched_UCFPLSTot() As Boolean
        Get
            Return o_UCFPLSTot <> m_UCFPLSTot
        End Get
    End Property
    Public Property UCFPLSNonTax() As String
        Get
            Return m_UCFPLSNonTax
        End Get
        Set(Value As String)
            m_UCFPLSNonTax = Value
        End Set
    End Property
    Public ReadOnly Property Old_UCFPLSNonTax() As String
        Get
            Return o_UCFPLSNonTax
        End Get
    End Property
    Public ReadOnly Property Touched_UCFPLSNonTax() As Boolean
        Get
            Return o_UCFPLSNonTax <> m_UCFPLSNonTax
        End Get
    End Property
    Public Property UseEmeTaxCode() As String
        Get
            Return m_UseEmeTaxCode
        End Get
        Set(Value As String)
            m_UseEmeTaxCode = Value
        End Set
    End Property
    Public ReadOnly Property Old_UseEmeTaxCode() As String
        Get
            Return o_UseEmeTaxCode
        End Get
    End Property
    Public ReadOnly Property Touched_UseEmeTaxCode() As Boolean
        Get
            Return o_UseEmeTaxCode <> m_UseEmeTaxCode
        End Get
    End Property
    ''' <summary>
    ''' DEA is an ordinary tracked string, counted by IsBlank, with no derived properties built on
    ''' it.
    ''' </summary>
    Public Property DEA() As String
        Get
            Return m_DEA
        End Get
        Set(Value As String)
            m_DEA = Value
        End Set
    End Property
    Public ReadOnly Property Old_DEA() As String
        Get
            Return o_DEA
        End Get
    End Property
    Public ReadOnly Property Touched_DEA() As Boolean
        Get
            Return o_DEA <> m_DEA
        End Get
    End Property
    ''' <summary>
    ''' Setting PaytTyp moves PensionDeathBen and FlexiblyAccPensRight together. "DEATHBEN" turns on
    ''' only the first, "FLEXIDD" turns on only the second, and any other value, "" included, turns
    ''' both to "0".
    ''' </summary>
    Public Property PaytTyp() As String
        Get
            Return m_PaytTyp
        End Get
        Set(Value As String)
            m_PaytTyp = Value
        End Set
    End Property
    Public ReadOnly Property Old_PaytTyp() As String
        Get
            Return o_PaytTyp
        End Get
    End Property
    ''' <summary>
    ''' Touched_PaytTyp compares text. Changing PaytTyp from "OTHER" to "" reports True even though
    ''' both derived flags stay at "0" before and after.
    ''' </summary>
    Public ReadOnly Property Touched_PaytTyp() As Boolean
        Get
            Return o_PaytTyp <> m_PaytTyp
        End Get
    End Property
    ''' <summary>
    ''' This flag has no field of its own, and the setter throws the value away. The only way to
    ''' change it is to set PaytTyp, so writing "1" here has no effect.
    ''' </summary>
    Public Property PensionDeathBen() As String
        Get
            ' This value is derived, not stored. A PaytTyp of exactly "DEATHBEN" gives "1",
            ' and anything else gives "0", including "" and Nothing. Under the default Option
            ' Compare Binary the match is case-sensitive, so "deathben" gives "0".
            Return If(m_PaytTyp = "DEATHBEN", "1", "0")
        End Get
        Set(value As String)
            ' Do nothing
        End Set
    End Property
    ''' <summary>
    ''' This reads the o_PaytTyp snapshot, so it reflects PaytTyp as it stood at the last
    ''' SetOrigs or Clear.
    ''' </summary>
    Public ReadOnly Property Old_PensionDeathBen() As String
        Get
            ' Worked case: with o_PaytTyp "DEATHBEN" and m_PaytTyp "FLEXIDD", Old_PensionDeathBen
            ' is "1" and PensionDeathBen is "0", while Old_FlexiblyAccPensRight is "0" and
            ' FlexiblyAccPensRight is "1". Touched_PaytTyp is True and both derived Touched_
            ' properties stay False.
            Return If(o_PaytTyp = "DEATHBEN", "1", "0")
        End Get
    End Property
    ''' <summary>
    ''' This is always False, even when PaytTyp moves to or from "DEATHBEN". Touched_PaytTyp is
    ''' the property that shows whether this derived flag changed.
    ''' </summary>
    Public ReadOnly Property Touched_PensionDeathBen() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' BasicPay has no effect on GrossPay or TaxablePay. Each of them holds only its own assigned
    ''' text.
    ''' </summary>
    Public Property BasicPay() As String
        Get
            Return m_BasicPay
        End Get
        Set(Value As String)
            m_BasicPay = Value
        End Set
    End Property
    Public ReadOnly Property Old_BasicPay() As String
        Get
            Return o_BasicPay
        End Get
    End Property
    Public ReadOnly Property Touched_BasicPay() As Boolean
        Get
            Return o_BasicPay <> m_BasicPay
        End Get
    End Property
    Public Property Overtime() As String
        Get
            Return m_Overtime
        End Get
        Set(Value As String)
            m_Overtime = Value
        End Set
    End Property
    Public ReadOnly Property Old_Overtime() As String
        Get
            Return o_Overtime
        End Get
    End Property
    Public ReadOnly Property Touched_Overtime() As Boolean
        Get
            Return o_Overtime <> m_Overtime
        End Get
    End Property
    Public Property Bonus() As String
        Get
            Return m_Bonus
        End Get
        Set(Value As String)
            m_Bonus = Value
        End Set
    End Property
    Public ReadOnly Property Old_Bonus() As String
        Get
            Return o_Bonus
        End Get
    End Property
    Public ReadOnly Property Touched_Bonus() As Boolean
        Get
            Return o_Bonus <> m_Bonus
        End Get
    End Property
    ''' <summary>
    ''' OHours is counted in IsBlank and tracked like other strings. It has no numeric link to ORate
    ''' or OGrossPH.
    ''' </summary>
    Public Property OHours() As String
        Get
            Return m_OHours
        End Get
        Set(Value As String)
            m_OHours = Value
        End Set
    End Property
    Public ReadOnly Property Old_OHours() As String
        Get
            Return o_OHours
        End Get
    End Property
    Public ReadOnly Property Touched_OHours() As Boolean
        Get
            Return o_OHours <> m_OHours
        End Get
    End Property
    Public Property ORate() As String
        Get
            Return m_ORate
        End Get
        Set(Value As String)
            m_ORate = Value
        End Set
    End Property
    Public ReadOnly Property Old_ORate() As String
        Get
            Return o_ORate
        End Get
    End Property
    Public ReadOnly Property Touched_ORate() As Boolean
        Get
            Return o_ORate <> m_ORate
        End Get
    End Property
    Public Property OGrossPH() As String
        Get
            Return m_OGrossPH
        End Get
        Set(Value As String)
            m_OGrossPH = Value
        End Set
    End Property
    Public ReadOnly Property Old_OGrossPH() As String
        Get
            Return o_OGrossPH
        End Get
    End Property
    Public ReadOnly Property Touched_OGrossPH() As Boolean
        Get
            Return o_OGrossPH <> m_OGrossPH
        End Get
    End Property
    Public Property OHoursAlt() As String
        Get
            Return m_OHoursAlt
        End Get
        Set(Value As String)
            m_OHoursAlt = Value
        End Set
    End Property
    Public ReadOnly Property Old_OHoursAlt() As String
        Get
            Return o_OHoursAlt
        End Get
    End Property
    Public ReadOnly Property Touched_OHoursAlt() As Boolean
        Get
            Return o_OHoursAlt <> m_OHoursAlt
        End Get
    End Property
    Public Property ORateAlt() As String
        Get
            Return m_ORateAlt
        End Get
        Set(Value As String)
            m_ORateAlt = Value
        End Set
    End Property
    Public ReadOnly Property Old_ORateAlt() As String
        Get
            Return o_ORateAlt
        End Get
    End Property
    Public ReadOnly Property Touched_ORateAlt() As Boolean
        Get
            Return o_ORateAlt <> m_ORateAlt
        End Get
    End Property
    Public Property OGrossPHAlt() As String
        Get
            Return m_OGrossPHAlt
        End Get
        Set(Value As String)
            m_OGrossPHAlt = Value
        End Set
    End Property
    Public ReadOnly Property Old_OGrossPHAlt() As String
        Get
            Return o_OGrossPHAlt
        End Get
    End Property
    Public ReadOnly Property Touched_OGrossPHAlt() As Boolean
        Get
            Return o_OGrossPHAlt <> m_OGrossPHAlt
        End Get
    End Property
    ''' <summary>
    ''' DRIncome is kept apart from DRIncomeYTD. Setting the period figure does not change the
    ''' year-to-date figure.
    ''' </summary>
    Public Property DRIncome() As String
        Get
            Return m_DRIncome
        End Get
        Set(Value As String)
            m_DRIncome = Value
        End Set
    End Property
    Public ReadOnly Property Old_DRIncome() As String
        Get
            Return o_DRIncome
        End Get
    End Property
    Public ReadOnly Property Touched_DRIncome() As Boolean
        Get
            Return o_DRIncome <> m_DRIncome
        End Get
    End Property
    Public Property DRIncomeYTD() As String
        Get
            Return m_DRIncomeYTD
        End Get
        Set(Value As String)
            m_DRIncomeYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_DRIncomeYTD() As String
        Get
            Return o_DRIncomeYTD
        End Get
    End Property
    Public ReadOnly Property Touched_DRIncomeYTD() As Boolean
        Get
            Return o_DRIncomeYTD <> m_DRIncomeYTD
        End Get
    End Property
    Public Property ExtRef() As String
        Get
            Return m_ExtRef
        End Get
        Set(Value As String)
            m_ExtRef = Value
        End Set
    End Property
    Public ReadOnly Property Old_ExtRef() As String
        Get
            Return o_ExtRef
        End Get
    End Property
    Public ReadOnly Property Touched_ExtRef() As Boolean
        Get
            Return o_ExtRef <> m_ExtRef
        End Get
    End Property
    ''' <summary>
    ''' The rate is stored as text. "0" and "" differ here, so a move between them reports as
    ''' touched, and only "0" makes IsBlank count the field.
    ''' </summary>
    Public Property SmallEmpStatRecRate() As String
        Get
            Return m_SmallEmpStatRecRate
        End Get
        Set(Value As String)
            m_SmallEmpStatRecRate = Value
        End Set
    End Property
    Public ReadOnly Property Old_SmallEmpStatRecRate() As String
        Get
            Return o_SmallEmpStatRecRate
        End Get
    End Property
    ''' <summary>
    ''' The operands are written with the current value first. The comparison is symmetric, so this
    ''' behaves like the other Touched_ getters.
    ''' </summary>
    Public ReadOnly Property Touched_SmallEmpStatRecRate() As Boolean
        Get
            Return m_SmallEmpStatRecRate <> o_SmallEmpStatRecRate
        End Get
    End Property
    Public Property slPlanType() As String
        Get
            Return m_slPlanType
        End Get
        Set(Value As String)
            m_slPlanType = Value
        End Set
    End Property
    Public ReadOnly Property Old_slPlanType() As String
        Get
            Return o_slPlanType
        End Get
    End Property
    Public ReadOnly Property Touched_slPlanType() As Boolean
        Get
            Return o_slPlanType <> m_slPlanType
        End Get
    End Property
    Public Property PostGradLoan() As String
        Get
            Return m_PostGradLoan
        End Get
        Set(Value As String)
            m_PostGradLoan = Value
        End Set
    End Property
    Public ReadOnly Property Old_PostGradLoan() As String
        Get
            Return o_PostGradLoan
        End Get
    End Property
    Public ReadOnly Property Touched_PostGradLoan() As Boolean
        Get
            Return o_PostGradLoan <> m_PostGradLoan
        End Get
    End Property
    ''' <summary>
    ''' This property sits here rather than with the other FTD_ properties. Its Clear, IsBlank and
    ''' SetOrigs entries are also near PostGradLoan.
    ''' </summary>
    Public Property FTD_PostGradLoanYTD() As String
        Get
            Return m_FTD_PostGradLoanYTD
        End Get
        Set(Value As String)
            m_FTD_PostGradLoanYTD = Value
        End Set
    End Property
    Public ReadOnly Property Old_FTD_PostGradLoanYTD() As String
        Get
            Return o_FTD_PostGradLoanYTD
        End Get
    End Property
    Public ReadOnly Property Touched_FTD_PostGradLoanYTD() As Boolean
        Get
            Return o_FTD_PostGradLoanYTD <> m_FTD_PostGradLoanYTD
        End Get
    End Property
    Public Property ExternalPaymentRef() As String
        Get
            Return m_ExternalPaymentRef
        End Get
        Set(Value As String)
            m_ExternalPaymentRef = Value
        End Set
    End Property
    Public ReadOnly Property Old_ExternalPaymentRef() As String
        Get
            Return o_ExternalPaymentRef
        End Get
    End Property
    Public ReadOnly Property Touched_ExternalPaymentRef() As Boolean
        Get
            Return o_ExternalPaymentRef <> m_ExternalPaymentRef
        End Get
    End Property
    Public Property NonNICTermPayt() As String
        Get
            Return m_NonNICTermPayt
        End Get
        Set(Value As String)
            m_NonNICTermPayt = Value
        End Set
    End Property
    Public ReadOnly Property Old_NonNICTermPayt() As String
        Get
            Return o_NonNICTermPayt
        End Get
    End Property
    ''' <summary>
    ''' The current value is on the left in this getter and in the next two. String &lt;&gt; gives
    ''' the same result whichever side each operand is on.
    ''' </summary>
    Public ReadOnly Property Touched_NonNICTermPayt() As Boolean
        Get
            Return m_NonNICTermPayt <> o_NonNICTermPayt
        End Get
    End Property
    Public Property OffPRWrkr() As String
        Get
            Return m_OffPRWrkr
        End Get
        Set(Value As String)
            m_OffPRWrkr = Value
        End Set
    End Property
    Public ReadOnly Property Old_OffPRWrkr() As String
        Get
            Return o_OffPRWrkr
        End Get
    End Property
    Public ReadOnly Property Touched_OffPRWrkr() As Boolean
        Get
            Return m_OffPRWrkr <> o_OffPRWrkr
        End Get
    End Property
    Public Property TermPayt() As String
        Get
            Return m_TermPayt
        End Get
        Set(Value As String)
            m_TermPayt = Value
        End Set
    End Property
    Public ReadOnly Property Old_TermPayt() As String
        Get
            Return o_TermPayt
        End Get
    End Property
    Public ReadOnly Property Touched_TermPayt() As Boolean
        Get
            Return m_TermPayt <> o_TermPayt
        End Get
    End Property
    ''' <summary>
    ''' A record is blank only when its ID is not positive and every string field tested below
    ''' is empty. EmpID, the Boolean flags, the statutory-payment ID lists, NILV, RefundID,
    ''' LateReason and SCON are not examined. A record with only those set still reports blank.
    ''' </summary>
    Public ReadOnly Property IsBlank() As Boolean
        Get
            ' This counts the filled fields. Only whether the count is above zero is used, so
            ' the total itself has no meaning outside this getter.
            Dim myVal As Integer = 0
            ' This starts True so that a record with no positive ID and no filled field
            ' reports blank.
            Dim myReturn As Boolean = True
            ' Any ID above zero makes the record non-blank, whatever its fields hold. An ID of
            ' zero or below falls through to the field scan.
            If m_ID > 0 Then
                ' On this path no field is examined at all. The scan below runs only for an ID of
                ' zero or less.
                myReturn = False
            Else
                ' Each test treats Nothing the same as "", because the VB string operator
                ' compares Nothing as an empty string. A field holding only a space does count
                ' as filled. For example, ID 0 with only PayFreq set gives a count of 1 and a
                ' non-blank result.
                If m_DirectorsNIC <> "" Then myVal += 1
                ' The scan tests every listed field even after the first filled one. The count can
                ' only rise, and the final test reads only whether it passed zero.
                If m_PayId <> "" Then myVal += 1
                If m_IsDirector <> "" Then myVal += 1
                If m_FTD_GrossPay <> "" Then myVal += 1
                If m_FTD_TaxablePay <> "" Then myVal += 1
                If m_FTD_TotalTax <> "" Then myVal += 1
                If m_FTD_StudentLoansTD <> "" Then myVal += 1
                If m_FTD_BenefitsTaxedViaPayrollYTD <> "" Then myVal += 1
                If m_FTD_EmpeeContribnsPaidYTD <> "" Then myVal += 1
                If m_FTD_EmpeeContribnsNotPaidYTD <> "" Then myVal += 1
                If m_FTD_EmpeeContribnsYTD <> "" Then myVal += 1
                If m_FTD_GrossEarningsForNICsYTD <> "" Then myVal += 1
                If m_FTD_SSPYTD <> "" Then myVal += 1
                If m_FTD_SMPYTD <> "" Then myVal += 1
                If m_FTD_SAPYTD <> "" Then myVal += 1
                If m_FTD_OSPPYTD <> "" Then myVal += 1
                If m_FTD_ASPPYTD <> "" Then myVal += 1
                If m_FTD_ShPPYTD <> "" Then myVal += 1
                If m_FTD_SPBPYTD <> "" Then myVal += 1
                If m_FTD_SNCPYTD <> "" Then myVal += 1
                If m_SNCPYTD <> "" Then myVal += 1
                If m_IncBHC <> "" Then myVal += 1
                If m_OrigSortCode <> "" Then myVal += 1
                If m_RecSortCode <> "" Then myVal += 1
                If m_BACSRndStr <> "" Then myVal += 1
                If m_PayFreq <> "" Then myVal += 1
                If m_PmtDate <> "" Then myVal += 1
                If m_WeekNo <> "" Then myVal += 1
                If m_MonthNo <> "" Then myVal += 1
                If m_PeriodsCovered <> "" Then myVal += 1
                If m_HoursWorked <> "" Then myVal += 1
                If m_TaxCode <> "" Then myVal += 1
                If m_BasisNonCumulative <> "" Then myVal += 1
                If m_IsHours <> "" Then myVal += 1
                If m_NoHours <> "" Then myVal += 1
                If m_HourRate <> "" Then myVal += 1
                If m_IsDays <> "" Then myVal += 1
                If m_NoDays <> "" Then myVal += 1
                If m_DayRate <> "" Then myVal += 1
                If m_GrossPay <> "" Then myVal += 1
                If m_GrossPayExcTCP <> "" Then myVal += 1
                If m_TaxablePay <> "" Then myVal += 1
                If m_NonTaxOrNICPmt <> "" Then myVal += 1
                If m_DednsFromNetPay <> "" Then myVal += 1
                If m_PayAfterStatDedns <> "" Then myVal += 1
                If m_BenefitsTaxedViaPayroll <> "" Then myVal += 1
                If m_EmpeeContribnsPaid <> "" Then myVal += 1
                If m_ItemsSubjectToClass1NIC <> "" Then myVal += 1
                If m_EmpeeContribnsNotPaid <> "" Then myVal += 1
                If m_StudentLoanRecovered <> "" Then myVal += 1
                If m_TaxDeductedOrRefunded <> "" Then myVal += 1
                If m_OnStrike <> "" Then myVal += 1
                If m_UnpaidAbsence <> "" Then myVal += 1
                If m_SSPYTD <> "" Then myVal += 1
                If m_SMPYTD <> "" Then myVal += 1
                If m_OSPPYTD <> "" Then myVal += 1
                If m_SAPYTD <> "" Then myVal += 1
                If m_ASPPYTD <> "" Then myVal += 1
                If m_ShPPYTD <> "" Then myVal += 1
                If m_SPBPYTD <> "" Then myVal += 1
                If m_TrivialCommutationPayment <> "" Then myVal += 1
                If m_TCPType <> "" Then myVal += 1
                If m_AECat <> "" Then myVal += 1
                If m_AEStat <> "" Then myVal += 1
                If m_AEEnrolementDate <> "" Then myVal += 1
                If m_AEOptOutDate <> "" Then myVal += 1
                If m_AECalcBasis <> "" Then myVal += 1
                If m_AEEmployeeCont <> "" Then myVal += 1
                If m_AEEmployeeContAmt <> "" Then myVal += 1
                If m_AETaxRelief <> "" Then myVal += 1
                If m_AECalcBasisEmp <> "" Then myVal += 1
                If m_AEEmployerCont <> "" Then myVal += 1
                If m_AEEmployerContAmt <> "" Then myVal += 1
                If m_AEGrosQualEarn <> "" Then myVal += 1
                If m_AEGrosPenEarn <> "" Then myVal += 1
                If m_AEEmployeeContDed <> "" Then myVal += 1
                If m_AEEmployerContDed <> "" Then myVal += 1
                If m_AEDatePaid <> "" Then myVal += 1
                If m_AENonPaytReason <> "" Then myVal += 1
                If m_AEPensionable <> "" Then myVal += 1
                If m_AEFLPenEarnEmpeeCont <> "" Then myVal += 1
                If m_UCFPLSTot <> "" Then myVal += 1
                If m_UCFPLSNonTax <> "" Then myVal += 1
                If m_UseEmeTaxCode <> "" Then myVal += 1
                If m_BasicPay <> "" Then myVal += 1
                If m_Overtime <> "" Then myVal += 1
                If m_Bonus <> "" Then myVal += 1
                If m_DEA <> "" Then myVal += 1
                If m_OHours <> "" Then myVal += 1
                If m_ORate <> "" Then myVal += 1
                If m_OGrossPH <> "" Then myVal += 1
                If m_OHoursAlt <> "" Then myVal += 1
                If m_ORateAlt <> "" Then myVal += 1
                If m_OGrossPHAlt <> "" Then myVal += 1
                If m_DRIncome <> "" Then myVal += 1
                If m_DRIncomeYTD <> "" Then myVal += 1
                ' PaytTyp is tested as text, so "DEATHBEN" or "FLEXIDD" makes the record
                ' non-blank. The two derived flags built on it have no fields of their own and are
                ' not tested.
                If m_PaytTyp <> "" Then myVal += 1
                If m_ExtRef <> "" Then myVal += 1
                If m_SmallEmpStatRecRate <> "" Then myVal += 1
                If m_slPlanType <> "" Then myVal += 1
                If m_ExternalPaymentRef <> "" Then myVal += 1
                ' FTD_PostGradLoanYTD is tested here, away from the other FTD_ tests, so the order
                ' of tests does not follow the order of declarations.
                If m_FTD_PostGradLoanYTD <> "" Then myVal += 1
                If m_PostGradLoan <> "" Then myVal += 1
                If m_NonNICTermPayt <> "" Then myVal += 1
                If m_OffPRWrkr <> "" Then myVal += 1
                If m_TermPayt <> "" Then myVal += 1
                ' The five Man_ fields close the scan. With ID 0 and only Man_ShPP filled, the
                ' count ends at 1 and IsBlank returns False.
                If m_Man_SSP <> "" Then myVal += 1
                If m_Man_SMP <> "" Then myVal += 1
                If m_Man_SAP <> "" Then myVal += 1
                If m_Man_SPP <> "" Then myVal += 1
                If m_Man_ShPP <> "" Then myVal += 1
                ' One filled field is enough to make the record non-blank. A string field
                ' added to the class only affects this result if it also gets a test in the
                ' list above.
                If myVal > 0 Then myReturn = False
            End If
            ' The result is a plain Boolean computed fresh on each read. Nothing is cached, so a
            ' field assigned just before the read is reflected at once.
            Return myReturn
        End Get
    End Property
#End Region
#Region "Public Functions and Subs"
    ''' <summary>
    ''' This has the same effect as Clear. The constructor goes through here, so a new record
    ''' and a reused one start from the same state.
    ''' </summary>
    Public Sub InitNew()
        ' Clear already ends with SetOrigs, so InitNew adds no step of its own. A record built by
        ' New and one passed through InitNew are in the same state.
        Clear()
    End Sub
    ''' <summary>
    ''' This resets every current field except EmpID to its empty state (0, False, "" or
    ''' Nothing), then snapshots those values as originals. A cleared record is therefore blank
    ''' by IsBlank and reports no changes. EmpID keeps its value.
    ''' </summary>
    Public Sub Clear()
        ' With ID back at 0, IsBlank no longer returns False at once and scans the fields
        ' instead.
        m_ID = 0
        ' Both flags become False, and the SetOrigs call at the end then makes their originals
        ' False too. A True flag that existed before Clear cannot be read back through the Old_
        ' properties.
        m_FPSSubmitted = False
        m_Refunded = False
        ' Strings are reset to "" rather than Nothing. After Clear, callers can read Length or
        ' call string methods on these values without a Nothing check, until a setter stores
        ' Nothing again.
        m_RefundID = ""
        m_DirectorsNIC = ""
        m_PayId = ""
        m_IsDirector = ""
        m_FTD_GrossPay = ""
        m_FTD_TaxablePay = ""
        m_FTD_TotalTax = ""
        m_FTD_StudentLoansTD = ""
        m_FTD_BenefitsTaxedViaPayrollYTD = ""
        m_FTD_EmpeeContribnsPaidYTD = ""
        m_FTD_EmpeeContribnsNotPaidYTD = ""
        m_FTD_EmpeeContribnsYTD = ""
        m_FTD_GrossEarningsForNICsYTD = ""
        m_FTD_SSPYTD = ""
        m_FTD_SMPYTD = ""
        m_FTD_SAPYTD = ""
        m_FTD_OSPPYTD = ""
        m_FTD_ASPPYTD = ""
        m_FTD_ShPPYTD = ""
        m_FTD_SPBPYTD = ""
        m_FTD_SNCPYTD = ""
        m_SNCPYTD = ""
        m_IncBHC = ""
        m_OrigSortCode = ""
        m_RecSortCode = ""
        m_BACSRndStr = ""
        m_PayFreq = ""
        m_PmtDate = ""
        m_WeekNo = ""
        m_MonthNo = ""
        m_PeriodsCovered = ""
        m_HoursWorked = ""
        m_TaxCode = ""
        m_BasisNonCumulative = ""
        m_IsHours = ""
        m_NoHours = ""
        m_HourRate = ""
        m_IsDays = ""
        m_NoDays = ""
        m_DayRate = ""
        m_GrossPay = ""
        m_GrossPayExcTCP = ""
        m_TaxablePay = ""
        m_NonTaxOrNICPmt = ""
        m_DednsFromNetPay = ""
        m_PayAfterStatDedns = ""
        m_BenefitsTaxedViaPayroll = ""
        m_EmpeeContribnsPaid = ""
        m_ItemsSubjectToClass1NIC = ""
        m_EmpeeContribnsNotPaid = ""
        m_StudentLoanRecovered = ""
        m_TaxDeductedOrRefunded = ""
        m_OnStrike = ""
        m_UnpaidAbsence = ""
        m_SSPYTD = ""
        m_SMPYTD = ""
        m_OSPPYTD = ""
        m_SAPYTD = ""
        m_ASPPYTD = ""
        m_ShPPYTD = ""
        m_SPBPYTD = ""
        m_TrivialCommutationPayment = ""
        m_TCPType = ""
        ' The ID lists go to Nothing rather than to empty arrays, and the Get methods return
        ' Nothing for them.
        m_SSPID = Nothing
        ' The rest of the ID lists are reset in the same way. Each Get method then returns
        ' Nothing, and each Old_ property also returns Nothing once SetOrigs has run.
        m_SMPID = Nothing
        m_OSPPID = Nothing
        m_ASPPID = Nothing
        m_SAPID = Nothing
        m_ShPPID = Nothing
        ' NILV is reset here but has no original copy, so no earlier value of it is kept
        ' anywhere.
        m_NILV = Nothing
        ' LateReason and SCON are cleared here even though IsBlank ignores them. Their Touched_
        ' properties therefore start False after Clear, like all the others.
        m_LateReason = ""
        m_SCON = ""
        m_AECat = ""
        m_AEStat = ""
        m_AEEnrolementDate = ""
        m_AEOptOutDate = ""
        m_AECalcBasis = ""
        m_AEEmployeeCont = ""
        m_AEEmployeeContAmt = ""
        m_AETaxRelief = ""
        m_AECalcBasisEmp = ""
        m_AEEmployerCont = ""
        m_AEEmployerContAmt = ""
        m_AEGrosQualEarn = ""
        m_AEGrosPenEarn = ""
        m_AEEmployeeContDed = ""
        m_AEEmployerContDed = ""
        m_AEDatePaid = ""
        m_AENonPaytReason = ""
        m_AEPensionable = ""
        m_AEFLPenEarnEmpeeCont = ""
        m_UCFPLSTot = ""
        m_UCFPLSNonTax = ""
        m_UseEmeTaxCode = ""
        m_BasicPay = ""
        m_Overtime = ""
        m_Bonus = ""
        m_DEA = ""
        m_OHours = ""
        m_ORate = ""
        m_OGrossPH = ""
        m_OHoursAlt = ""
        m_ORateAlt = ""
        m_OGrossPHAlt = ""
        m_DRIncome = ""
        m_DRIncomeYTD = ""
        ' With PaytTyp at "", both PensionDeathBen and FlexiblyAccPensRight read "0" after Clear,
        ' and so do their Old_ versions once SetOrigs has run.
        m_PaytTyp = ""
        m_ExtRef = ""
        m_SmallEmpStatRecRate = ""
        m_slPlanType = ""
        m_ExternalPaymentRef = ""
        m_PostGradLoan = ""
        m_FTD_PostGradLoanYTD = ""
        m_NonNICTermPayt = ""
        m_OffPRWrkr = ""
        m_TermPayt = ""
        m_Man_SSP = ""
        m_Man_SMP = ""
        m_Man_SAP = ""
        m_Man_SPP = ""
        ' Every string field with an o_ twin has now been reset. EmpID is skipped on purpose in
        ' the sense that no line here touches it, so it survives Clear.
        m_Man_ShPP = ""

        ' This must run after the resets above, so the originals equal the cleared values. If
        ' it ran first, each field that was not already empty would compare unequal to its old
        ' original and report as touched.
        SetOrigs()
    End Sub
    ''' <summary>
    ''' This takes the current values as the new originals. Afterwards every Old_ property
    ''' matches its current one, and every Touched_ property reads False until a field is
    ''' reassigned. Any assignment made before this call is no longer reported as a change. NILV
    ''' has no original field, so it is not part of the snapshot.
    ''' </summary>
    Public Sub SetOrigs()
        ' o_EmpID is captured even though Clear never resets m_EmpID. This is what keeps
        ' Touched_EmpID False right after Clear.
        o_EmpID = m_EmpID
        ' After this copy, Touched_ID reads False until the ID is assigned a value different from
        ' this one. Assigning the same value again does not make it True.
        o_ID = m_ID
        o_FPSSubmitted = m_FPSSubmitted
        o_Refunded = m_Refunded
        ' String copies share the same string object, but .NET strings cannot be changed in place.
        ' Later assignments to the current field therefore leave this original untouched.
        o_RefundID = m_RefundID
        o_DirectorsNIC = m_DirectorsNIC
        o_PayId = m_PayId
        o_IsDirector = m_IsDirector
        o_FTD_GrossPay = m_FTD_GrossPay
        o_FTD_TaxablePay = m_FTD_TaxablePay
        o_FTD_TotalTax = m_FTD_TotalTax
        o_FTD_StudentLoansTD = m_FTD_StudentLoansTD
        o_FTD_BenefitsTaxedViaPayrollYTD = m_FTD_BenefitsTaxedViaPayrollYTD
        o_FTD_EmpeeContribnsPaidYTD = m_FTD_EmpeeContribnsPaidYTD
        o_FTD_EmpeeContribnsNotPaidYTD = m_FTD_EmpeeContribnsNotPaidYTD
        o_FTD_EmpeeContribnsYTD = m_FTD_EmpeeContribnsYTD
        o_FTD_GrossEarningsForNICsYTD = m_FTD_GrossEarningsForNICsYTD
        o_FTD_SSPYTD = m_FTD_SSPYTD
        o_FTD_SMPYTD = m_FTD_SMPYTD
        o_FTD_SAPYTD = m_FTD_SAPYTD
        o_FTD_OSPPYTD = m_FTD_OSPPYTD
        o_FTD_ASPPYTD = m_FTD_ASPPYTD
        o_FTD_ShPPYTD = m_FTD_ShPPYTD
        o_FTD_SPBPYTD = m_FTD_SPBPYTD
        o_FTD_SNCPYTD = m_FTD_SNCPYTD
        o_SNCPYTD = m_SNCPYTD
        o_IncBHC = m_IncBHC
        o_OrigSortCode = m_OrigSortCode
        o_RecSortCode = m_RecSortCode
        o_BACSRndStr = m_BACSRndStr
        o_PayFreq = m_PayFreq
        o_PmtDate = m_PmtDate
        o_WeekNo = m_WeekNo
        o_MonthNo = m_MonthNo
        o_PeriodsCovered = m_PeriodsCovered
        o_HoursWorked = m_HoursWorked
        o_TaxCode = m_TaxCode
        o_BasisNonCumulative = m_BasisNonCumulative
        o_IsHours = m_IsHours
        o_NoHours = m_NoHours
        o_HourRate = m_HourRate
        o_IsDays = m_IsDays
        o_NoDays = m_NoDays
        o_DayRate = m_DayRate
        o_GrossPay = m_GrossPay
        o_GrossPayExcTCP = m_GrossPayExcTCP
        o_TaxablePay = m_TaxablePay
        o_NonTaxOrNICPmt = m_NonTaxOrNICPmt
        o_DednsFromNetPay = m_DednsFromNetPay
        o_PayAfterStatDedns = m_PayAfterStatDedns
        o_BenefitsTaxedViaPayroll = m_BenefitsTaxedViaPayroll
        o_EmpeeContribnsPaid = m_EmpeeContribnsPaid
        o_ItemsSubjectToClass1NIC = m_ItemsSubjectToClass1NIC
        o_EmpeeContribnsNotPaid = m_EmpeeContribnsNotPaid
        o_StudentLoanRecovered = m_StudentLoanRecovered
        o_TaxDeductedOrRefunded = m_TaxDeductedOrRefunded
        o_OnStrike = m_OnStrike
        o_UnpaidAbsence = m_UnpaidAbsence
        o_SSPYTD = m_SSPYTD
        o_SMPYTD = m_SMPYTD
        o_OSPPYTD = m_OSPPYTD
        o_SAPYTD = m_SAPYTD
        o_ASPPYTD = m_ASPPYTD
        o_ShPPYTD = m_ShPPYTD
        o_SPBPYTD = m_SPBPYTD
        o_TrivialCommutationPayment = m_TrivialCommutationPayment
        o_TCPType = m_TCPType
        ' These six lines copy array references, not elements. Until a Set method or an array
        ' property replaces m_SSPID, Old_SSPID and SSPID return the same array, so editing an
        ' element through one shows through the other.
        o_SSPID = m_SSPID
        ' Each list is copied by reference. The SetXXXID methods allocate a new array, which
        ' separates current from original, but writing into an element through the array property
        ' does not.
        o_SMPID = m_SMPID
        o_OSPPID = m_OSPPID
        o_ASPPID = m_ASPPID
        o_SAPID = m_SAPID
        o_ShPPID = m_ShPPID
        ' LateReason is captured here, while SCON is captured further down. Each line is
        ' independent, so their order does not matter.
        o_LateReason = m_LateReason
        o_AECat = m_AECat
        o_AEStat = m_AEStat
        o_AEEnrolementDate = m_AEEnrolementDate
        o_AEOptOutDate = m_AEOptOutDate
        o_AECalcBasis = m_AECalcBasis
        o_AEEmployeeCont = m_AEEmployeeCont
        o_AEEmployeeContAmt = m_AEEmployeeContAmt
        o_AETaxRelief = m_AETaxRelief
        o_AECalcBasisEmp = m_AECalcBasisEmp
        o_AEEmployerCont = m_AEEmployerCont
        o_AEEmployerContAmt = m_AEEmployerContAmt
        o_AEGrosQualEarn = m_AEGrosQualEarn
        o_AEGrosPenEarn = m_AEGrosPenEarn
        o_AEEmployeeContDed = m_AEEmployeeContDed
        o_AEEmployerContDed = m_AEEmployerContDed
        o_AEDatePaid = m_AEDatePaid
        o_AENonPaytReason = m_AENonPaytReason
        o_AEPensionable = m_AEPensionable
        o_AEFLPenEarnEmpeeCont = m_AEFLPenEarnEmpeeCont
        ' o_SCON is captured apart from o_LateReason. Its position in this list has no effect on
        ' the result.
        o_SCON = m_SCON
        o_UCFPLSNonTax = m_UCFPLSNonTax
        o_UCFPLSTot = m_UCFPLSTot
        o_UseEmeTaxCode = m_UseEmeTaxCode
        o_BasicPay = m_BasicPay
        o_Overtime = m_Overtime
        o_Bonus = m_Bonus
        o_DEA = m_DEA
        o_OHours = m_OHours
        o_ORate = m_ORate
        o_OGrossPH = m_OGrossPH
        o_OHoursAlt = m_OHoursAlt
        o_ORateAlt = m_ORateAlt
        o_OGrossPHAlt = m_OGrossPHAlt
        o_DRIncome = m_DRIncome
        o_DRIncomeYTD = m_DRIncomeYTD
        ' This copy is what both derived Old_ properties read. After it runs, Old_PensionDeathBen
        ' and Old_FlexiblyAccPensRight agree with their current values until PaytTyp is set again.
        o_PaytTyp = m_PaytTyp
        o_ExtRef = m_ExtRef
        o_SmallEmpStatRecRate = m_SmallEmpStatRecRate
        o_slPlanType = m_slPlanType
        o_ExternalPaymentRef = m_ExternalPaymentRef
        o_PostGradLoan = m_PostGradLoan
        o_FTD_PostGradLoanYTD = m_FTD_PostGradLoanYTD
        o_NonNICTermPayt = m_NonNICTermPayt
        o_OffPRWrkr = m_OffPRWrkr
        o_TermPayt = m_TermPayt
        o_Man_SSP = m_Man_SSP
        o_Man_SMP = m_Man_SMP
        o_Man_SAP = m_Man_SAP
        o_Man_SPP = m_Man_SPP
        ' The snapshot ends with the Man_ fields. NILV has no o_ field, so nothing here captures
        ' it.
        o_Man_ShPP = m_Man_ShPP
    End Sub
    ''' <summary>
    ''' This stores the IDs as text, converting each Integer to its decimal form: 42 is held as
    ''' "42" and -5 as "-5". GetSSPID turns them back through Val.
    ''' </summary>
    Public Sub SetSSPID(ByVal A() As Integer)
        ' The Nothing test has to come first, because UBound raises ArgumentNullException when it
        ' is given Nothing.
        If A Is Nothing Then
            ' Nothing, not an empty array, stands for "no IDs", and GetSSPID hands Nothing
            ' back in this case.
            m_SSPID = Nothing
        Else
            Dim I As Integer
            ' This allocates a new array instead of keeping A. Later edits to the caller's
            ' array do not reach this record, and the array captured by the last SetOrigs
            ' keeps its old contents. An empty A has UBound -1, which gives a zero-length
            ' array and skips the loop.
            ReDim m_SSPID(UBound(A))
            ' The loop copies every element in order from 0 to the upper bound. The new array
            ' therefore has the same length as A and the same order of entries.
            For I = 0 To UBound(A)
                ' Each Integer is converted to text by an implicit narrowing conversion, which VB
                ' accepts only when Option Strict is Off.
                m_SSPID(I) = A(I)
            Next I
        End If
    End Sub
    ''' <summary>
    ''' This has the same contract as SetSSPID, for the SMP list. Nothing clears the list, an
    ''' empty array leaves it zero-length, and the values are copied into a new array as text.
    ''' </summary>
    Public Sub SetSMPID(ByVal A() As Integer)
        ' As in SetSSPID, the Nothing check guards UBound, which raises ArgumentNullException on
        ' Nothing.
        If A Is Nothing Then
            m_SMPID = Nothing
        Else
            Dim I As Integer
            ' A new array of the same length as A is allocated. The list captured by the last
            ' SetOrigs keeps its old contents, so Old_SMPID and SMPID now refer to different
            ' arrays.
            ReDim m_SMPID(UBound(A))
            For I = 0 To UBound(A)
                ' Each Integer becomes its decimal text through the same implicit conversion used
                ' in SetSSPID.
                m_SMPID(I) = A(I)
            Next I
        End If
    End Sub

    ''' <summary>
    ''' This has the same contract as SetSSPID, for the SAP list. Nothing clears it, and the
    ''' values are copied into a new array as text.
    ''' </summary>
    Public Sub SetSAPID(ByVal A() As Integer)
        ' The Nothing branch runs before any call to UBound, which would raise
        ' ArgumentNullException on a Nothing array.
        If A Is Nothing Then
            m_SAPID = Nothing
        Else
            Dim I As Integer
            ReDim m_SAPID(UBound(A))
            For I = 0 To UBound(A)
                m_SAPID(I) = A(I)
            Next I
        End If
    End Sub
    ''' <summary>
    ''' This has the same contract as SetSSPID, for the ASPP list. Nothing clears it, and the
    ''' values are copied into a new array as text.
    ''' </summary>
    Public Sub SetASPPID(ByVal A() As Integer)
        ' The Nothing branch comes first, because UBound cannot be called on a Nothing array.
        If A Is Nothing Then
            m_ASPPID = Nothing
        Else
            Dim I As Integer
            ReDim m_ASPPID(UBound(A))
            For I = 0 To UBound(A)
                m_ASPPID(I) = A(I)
            Next I
        End If
    End Sub
    ''' <summary>
    ''' This has the same contract as SetSSPID, for the OSPP list. Nothing clears it, and the
    ''' values are copied into a new array as text.
    ''' </summary>
    Public Sub SetOSPPID(ByVal A() As Integer)
        ' This works like SetSSPID. The Nothing branch is checked first, and an empty A gives a
        ' zero-length list.
        If A Is Nothing Then
            m_OSPPID = Nothing
        Else
            Dim I As Integer
            ReDim m_OSPPID(UBound(A))
            For I = 0 To UBound(A)
                m_OSPPID(I) = A(I)
            Next I
        End If
    End Sub
    ''' <summary>
    ''' This has the same contract as SetSSPID, for the ShPP list. Nothing clears it, and the
    ''' values are copied into a new array as text.
    ''' </summary>
    Public Sub SetShPPID(ByVal A() As Integer)
        ' This works like SetSSPID. The Nothing branch is checked first, and an empty A gives a
        ' zero-length list.
        If A Is Nothing Then
            m_ShPPID = Nothing
        Else
            Dim I As Integer
            ReDim m_ShPPID(UBound(A))
            For I = 0 To UBound(A)
                m_ShPPID(I) = A(I)
            Next I
        End If
    End Sub
    ''' <summary>
    ''' This returns Nothing when m_SSPID is Nothing, and an empty array when m_SSPID has no
    ''' elements. Callers must handle both cases.
    ''' </summary>
    Public Function GetSSPID() As Integer()
        ' A starts as Nothing, so when no list is stored the function returns Nothing without
        ' allocating anything.
        Dim A() As Integer = Nothing
        Dim I As Integer
        ' The UBound calls below are reached only when the list exists, because UBound raises
        ' ArgumentNullException on a Nothing array.
        If Not m_SSPID Is Nothing Then
            ' This builds a fresh array on each call, so changing the returned numbers never
            ' alters the stored IDs.
            ReDim A(UBound(m_SSPID))
            For I = 0 To UBound(m_SSPID)
                ' Val reads the leading number and stops at the first character it cannot
                ' parse. The Double it returns is then narrowed to Integer. So "42" gives 42,
                ' "7x" gives 7, "" and "abc" give 0, and "2.5" gives 2, because the narrowing
                ' rounds halves to even. A value outside the Integer range raises an
                ' OverflowException.
                A(I) = Val(m_SSPID(I))
            Next I
        End If
        ' The returned array belongs to the caller. A later SetSSPID or Clear does not change an
        ' array already handed out.
        Return A
    End Function
    ''' <summary>
    ''' This works like GetSSPID. Nothing stored gives Nothing back, and each entry goes through
    ''' Val, so text with no leading number becomes 0.
    ''' </summary>
    Public Function GetSMPID() As Integer()
        ' Starting from Nothing means an unset list comes back as Nothing rather than as an empty
        ' array.
        Dim A() As Integer = Nothing
        Dim I As Integer
        If Not m_SMPID Is Nothing Then
            ReDim A(UBound(m_SMPID))
            For I = 0 To UBound(m_SMPID)
                ' The Double returned by Val is narrowed to Integer, with halves rounded to even.
                ' Text outside the Integer range raises OverflowException, which stops the whole
                ' call.
                A(I) = Val(m_SMPID(I))
            Next I
        End If
        Return A
    End Function

    ''' <summary>
    ''' This works like GetSSPID. Nothing stored gives Nothing back, and each entry goes through
    ''' Val, so text with no leading number becomes 0.
    ''' </summary>
    Public Function GetSAPID() As Integer()
        ' A starts as Nothing and stays so when m_SAPID is Nothing. A stored zero-length list
        ' gives a zero-length result instead.
        Dim A() As Integer = Nothing
        Dim I As Integer
        If Not m_SAPID Is Nothing Then
            ReDim A(UBound(m_SAPID))
            For I = 0 To UBound(m_SAPID)
                A(I) = Val(m_SAPID(I))
            Next I
        End If
        Return A
    End Function
    ''' <summary>
    ''' This works like GetSSPID. Nothing stored gives Nothing back, and each entry goes through
    ''' Val, so text with no leading number becomes 0.
    ''' </summary>
    Public Function GetOSPPID() As Integer()
        ' A starts as Nothing and stays so when m_OSPPID is Nothing. A stored zero-length list
        ' gives a zero-length result instead.
        Dim A() As Integer = Nothing
        Dim I As Integer
        If Not m_OSPPID Is Nothing Then
            ReDim A(UBound(m_OSPPID))
            For I = 0 To UBound(m_OSPPID)
                A(I) = Val(m_OSPPID(I))
            Next I
        End If
        Return A
    End Function
    ''' <summary>
    ''' This works like GetSSPID. Nothing stored gives Nothing back, and each entry goes through
    ''' Val, so text with no leading number becomes 0.
    ''' </summary>
    Public Function GetASPPID() As Integer()
        ' A starts as Nothing and stays so when m_ASPPID is Nothing. A stored zero-length list
        ' gives a zero-length result instead.
        Dim A() As Integer = Nothing
        Dim I As Integer
        If Not m_ASPPID Is Nothing Then
            ReDim A(UBound(m_ASPPID))
            For I = 0 To UBound(m_ASPPID)
                A(I) = Val(m_ASPPID(I))
            Next I
        End If
        Return A
    End Function

    ''' <summary>
    ''' This works like GetSSPID. Nothing stored gives Nothing back, and each entry goes through
    ''' Val, so text with no leading number becomes 0.
    ''' </summary>
    Public Function GetShPPID() As Integer()
        ' A starts as Nothing and stays so when m_ShPPID is Nothing. A stored zero-length list
        ' gives a zero-length result instead.
        Dim A() As Integer = Nothing
        Dim I As Integer
        If Not m_ShPPID Is Nothing Then
            ReDim A(UBound(m_ShPPID))
            For I = 0 To UBound(m_ShPPID)
                A(I) = Val(m_ShPPID(I))
            Next I
        End If
        ' A fresh array is built on each call, so two calls return two separate arrays even when
        ' the stored list has not changed.
        Return A
    End Function
    ''' <summary>
    ''' This follows the same pattern as PensionDeathBen, keyed on PaytTyp being exactly
    ''' "FLEXIDD". Writes are discarded, and the value moves only when PaytTyp does.
    ''' </summary>
    Public Property FlexiblyAccPensRight() As String
        Get
            ' For example, PaytTyp "FLEXIDD" returns "1", while "DEATHBEN" or "" returns "0".
            ' Both derived flags read the one PaytTyp field, so at most one of them can be "1"
            ' at a time.
            Return If(m_PaytTyp = "FLEXIDD", "1", "0")
        End Get
        Set(value As String)
            ' Do nothing
        End Set
    End Property
    ''' <summary>
    ''' This is built from o_PaytTyp, so it compares against the snapshot taken by the last
    ''' SetOrigs.
    ''' </summary>
    Public ReadOnly Property Old_FlexiblyAccPensRight() As String
        Get
            ' If PaytTyp was "FLEXIDD" at the last SetOrigs and is now "", this returns "1" while
            ' FlexiblyAccPensRight returns "0". Comparing the two is the only way to see that this
            ' flag changed.
            Return If(o_PaytTyp = "FLEXIDD", "1", "0")
        End Get
    End Property
    ''' <summary>
    ''' This is always False whatever PaytTyp holds. Use Touched_PaytTyp as the change signal
    ''' for this flag.
    ''' </summary>
    Public ReadOnly Property Touched_FlexiblyAccPensRight() As Boolean
        Get
            ' A constant result means that code scanning every Touched_ property finds no change
            ' here. It has to check Touched_PaytTyp as well.
            Return False
        End Get
    End Property
#End Region


End Class
