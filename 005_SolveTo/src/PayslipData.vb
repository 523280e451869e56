''' <summary>
''' One payslip as read from a payment row: the header text, the amounts for the period and the
''' year-to-date figures, and how the employee takes the payslip (e-mail or paper).
''' </summary>
Public Class PayslipData
    ''' <summary>
    ''' paymentID and employeeID are numeric keys, kept apart from the text PayId below, and both
    ''' read 0 until they are set.
    ''' </summary>
    Public paymentID As Long
    Public employeeID As Long
    ''' <summary>
    ''' String fields start as "" rather than Nothing, so they can be read or joined before any
    ''' value is filled in.
    ''' </summary>
    Public PayId As String = ""
    Public Name As String = ""
    Public Add As String = ""
    Public NINO As String = ""
    Public TaxCode As String = ""
    Public PRName As String = ""
    Public PerNo As String = ""
    Public PmtDate As String = ""

    ''' <summary>
    ''' Amount fields are Decimal and start at 0, so any figure not taken from the payment row shows
    ''' as zero.
    ''' </summary>
    Public GPDesc As String = ""
    Public GPAmt As Decimal
    Public Basic As Decimal
    Public Bonus As Decimal
    Public Overtime As Decimal
    Public OTHours As Decimal
    Public OTRate As Decimal
    Public OTAHours As Decimal
    Public OTARate As Decimal
    Public BPHours As Decimal
    Public BPRate As Decimal
    Public Stat As Decimal
    Public DEA As Decimal
    Public DRIncome As Decimal
    Public TermPayt As Decimal
    Public NonTaxOrNICPmt As Decimal
    Public DednsFromNetPay As Decimal
    Public BenefitsTaxedViaPayroll As Decimal
    Public ItemsSubjectToClass1NIC As Decimal

    Public TaxablePay As Decimal
    Public TaxablePayTD As Decimal
    Public TaxDeductedOrRefunded As Decimal
    Public TotalTaxTD As Decimal
    Public GrossPayForPS As Decimal
    Public GrossPayTDForPS As Decimal
    Public GrossEarningsForNICsInPd As Decimal
    Public NetPay As Decimal

    Public StudentLoanRecovered As Decimal
    Public StudentLoansTD As Decimal
    Public PostGradLoan As Decimal
    Public PostGradLoanTD As Decimal

    Public EmpeeContribnsInPd As Decimal
    Public EmpeeContribnsPaid As Decimal
    Public EmpeeContribnsPaidYTD As Decimal
    Public EmpeeContribnsNotPaid As Decimal
    Public EmpeeContribnsNotPaidYTD As Decimal
    Public EmpeeContribnsYTD As Decimal

    Public Email As String = ""
    Public EmailPassword As String = ""
    ''' <summary>
    ''' EmailPayslip defaults to False, so a payslip counts as paper unless the flag is set.
    ''' </summary>
    Public EmailPayslip As Boolean
End Class
