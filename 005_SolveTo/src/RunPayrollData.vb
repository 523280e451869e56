''' <summary>
''' Holds one employee's figures for a payroll run. Amounts, dates and identifiers are kept as
''' strings; only EmployeeID is a Long and only Created is a Boolean. Three constructors cover a
''' blank record, a record without the Taxable and NonTaxable pair, and a full record. Unlike the
''' Rec classes, this class has no Old_ snapshot, so nothing here tracks changes.
''' </summary>
Public Class RunPayrollData
    Public EmployeeID As Long
    Public Name As String
    Public NINO As String
    Public WorksNo As String
    Public PayPeriod As String
    Public PayPeriodRef As String
    Public LastPaymentDate As String
    Public GrossAmount As String
    Public TaxDeducted As String
    Public EmployeeNI As String
    Public NetPayment As String
    Public LeavingDate As String
    ''' <summary>
    ''' The only flag in the record. Each constructor sets it, and the default is False.
    ''' </summary>
    Public Created As Boolean
    Public PaymentID As String
    Public Taxable As String
    Public NonTaxable As String

    ''' <summary>
    ''' Sets every string to empty rather than Nothing, EmployeeID to 0 and Created to False, so
    ''' callers can compare fields with "" straight away without a Nothing check.
    ''' </summary>
    Public Sub New()
        EmployeeID = 0
        Name = ""
        NINO = ""
        WorksNo = ""
        PayPeriod = ""
        PayPeriodRef = ""
        LastPaymentDate = ""
        GrossAmount = ""
        TaxDeducted = ""
        EmployeeNI = ""
        NetPayment = ""
        LeavingDate = ""
        Created = False
        PaymentID = ""
        Taxable = ""
        NonTaxable = ""
    End Sub

    ''' <summary>
    ''' This fourteen-argument form copies each argument into the field of the same name and sets
    ''' Taxable and NonTaxable to empty. Values are stored as given, with no parsing or checking.
    ''' </summary>
    Public Sub New(ByVal f_EmployeeID As Long, ByVal f_Name As String, _
                ByVal f_NINO As String, ByVal f_WorksNo As String, _
                ByVal f_PayPeriod As String, ByVal f_PayPeriodRef As String, _
                ByVal f_LastPaymentDate As String, ByVal f_GrossAmount As String, _
                ByVal f_TaxDeducted As String, ByVal f_EmployeeNI As String, _
                ByVal f_NetPayment As String, ByVal f_LeavingDate As String, _
                ByVal f_Created As Boolean, ByVal f_PaymentID As String)

        EmployeeID = f_EmployeeID
        Name = f_Name
        NINO = f_NINO
        WorksNo = f_WorksNo
        PayPeriod = f_PayPeriod
        PayPeriodRef = f_PayPeriodRef
        LastPaymentDate = f_LastPaymentDate
        GrossAmount = f_GrossAmount
        TaxDeducted = f_TaxDeducted
        EmployeeNI = f_EmployeeNI
        NetPayment = f_NetPayment
        LeavingDate = f_LeavingDate
        Created = f_Created
        PaymentID = f_PaymentID
        Taxable = ""
        NonTaxable = ""
    End Sub

    ''' <summary>
    ''' The full form also takes f_Taxable and f_NonTaxable. Nothing here ties them to GrossAmount
    ''' or to each other, so any consistency between these figures rests with the caller.
    ''' </summary>
    Public Sub New(ByVal f_EmployeeID As Long, ByVal f_Name As String, _
                ByVal f_NINO As String, ByVal f_WorksNo As String, _
                ByVal f_PayPeriod As String, ByVal f_PayPeriodRef As String, _
                ByVal f_LastPaymentDate As String, ByVal f_GrossAmount As String, _
                ByVal f_TaxDeducted As String, ByVal f_EmployeeNI As String, _
                ByVal f_NetPayment As String, ByVal f_LeavingDate As String, _
                ByVal f_Created As Boolean, ByVal f_PaymentID As String, _
                ByVal f_Taxable As String, ByVal f_NonTaxable As String)

        EmployeeID = f_EmployeeID
        Name = f_Name
        NINO = f_NINO
        WorksNo = f_WorksNo
        PayPeriod = f_PayPeriod
        PayPeriodRef = f_PayPeriodRef
        LastPaymentDate = f_LastPaymentDate
        GrossAmount = f_GrossAmount
        TaxDeducted = f_TaxDeducted
        EmployeeNI = f_EmployeeNI
        NetPayment = f_NetPayment
        LeavingDate = f_LeavingDate
        Created = f_Created
        PaymentID = f_PaymentID
        Taxable = f_Taxable
        NonTaxable = f_NonTaxable
    End Sub
End Class
