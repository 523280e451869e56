''' <summary>
''' Delegate types nested in a module are promoted to the enclosing namespace, so callers can name
''' them as TalviVio.AddPayment without the module name.
''' </summary>
Public Module Delegates
    ''' <summary>
    ''' Takes the calling form and a ListViewItem as well as a Long, so an implementation can work
    ''' with both the form and that list row; the Boolean result lets callers branch on the outcome.
    ''' </summary>
    Public Delegate Function AddPayment(ByVal frm As Form, ByVal pe As Long, ByVal lvi As ListViewItem) As Boolean
    Public Delegate Function AddPaymentScreen(ByVal pr As Long, ByVal pe As Long) As Long
    Public Delegate Function EmergencyTaxCode(ByVal Dt As Date) As String
    ''' <summary>
    ''' Same shape as AddPayment with one more Long parameter between the first Long and the list
    ''' item.
    ''' </summary>
    Public Delegate Function LoadPayment(ByVal frm As Form, ByVal pe As Long, ByVal pp As Long, ByVal lvi As ListViewItem) As Boolean
    ''' <summary>
    ''' Takes the same Longs as LoadPayment but returns nothing, unlike AddPaymentScreen, which
    ''' returns a Long.
    ''' </summary>
    Public Delegate Sub LoadPaymentScreen(ByVal pr As Long, ByVal pe As Long, ByVal pp As Long)
    ''' <summary>
    ''' The three RunPayroll1 delegates all take only a Form; this one returns nothing, while Save
    ''' and Validate return a Boolean.
    ''' </summary>
    Public Delegate Sub LoadRunPayroll1(ByVal frm As Form)
    Public Delegate Function SaveRunPayroll1(ByVal frm As Form) As Boolean
    ''' <summary>
    ''' Has no parameters and no result, so any effect must come through state outside the call.
    ''' </summary>
    Public Delegate Sub SetASIncBACSCrossRef()
    Public Delegate Function ValidateRunPayroll1(ByVal frm As Form) As Boolean

End Module
    ''' <summary>
    ''' Sits outside the module at namespace level. As a value type, assigning it copies every
    ''' field, and a new instance starts with each field Nothing rather than an empty string.
    ''' </summary>
    Public Structure PayRows
        Public PRID As String
        Public PAYEREF As String
        Public MatchToID As String
        Public EmpID As String
        Public Msg As String
        Public NINO As String
        Public Name As String
        Public WorksNo As String
        Public TaxCode As String
        Public Week1Month1 As String
        Public Frequency As String
        Public PaymentDate As String
        Public PeriodsCovered As String
        Public PaymentType As String
        ''' <summary>
        ''' Amounts, dates and counts are all held as String, so callers must parse them before
        ''' doing arithmetic or comparisons.
        ''' </summary>
        Public TxblAmt As String
        Public NonTxblAmt As String
        Public TrivialCommutationPaymentType As String
        Public LeavingDate As String
        Public IncBACSHash As String
        Public BACRandomString As String
        Public OSortCode As String
        Public RSortCode As String
        Public Rec_OSortCode As String
        Public Rec_RSortCode As String
        Public PaymentID As String
        Public ExtRef As String
        Public ExternalPaymentRef As String
        Public ExternalEmployeeRef As String
        Public TaxRegime As String
        Public LateReportingReason As String
        Public BasicPay As String
        Public OvertimePay As String
        Public BonusPay As String
        Public NumberofEarningsPeriods As String
        Public ValueofBenefitsTaxedviaPayroll As String
        Public NontaxableAmount As String
        Public SSP As String
        Public SMP As String
        Public SAP As String
        Public SPP As String
        Public ShPP As String
        Public SPBP As String
        Public SNCP As String
        Public EMEPensionCalcBasis As String
        Public EMEPensionTaxReliefBasis As String
        Public EMEPensionAmount As String
        Public EMRPensionCalcBasis As String
        Public EMRPensionAmount As String
        ''' <summary>
        ''' The underscore prefix gives no different access; these fields are Public like the rest.
        ''' </summary>
        Public _EmpNIL As String
        Public _EmpDOB As String
        Public _EmpGender As String
        Public dedsFromNetPay As String
    End Structure
