' Read-only query helpers for the payroll's OleDb database, covering statutory sick pay periods,
' P60 year-end records, payslip rows, payrolled cars and per-period NI totals. Most properties
' build a parameterised OleDbCommand on the caller's open connection and return the live
' OleDbDataReader, so the caller owns that reader and must read and close it. LinkedToPayt,
' GetYearEndID, GetP45AmountInfo and IsPIWFormed instead consume their data and return plain
' values. The date-based GetP45AmountInfo overload works out the tax year and then delegates to
' the string-based overload. Every command uses positional "?" placeholders, so the order of the
' AddWithValue calls must match the order of the placeholders in the SQL text, whatever names the
' parameters are given.
Imports System.Data.OleDb

Partial Public Class DataConnection

#Region " Variables "

    ''' <summary>
    ''' Only checks whether at least one SchedRecPayt row exists for the scheduled record, and never
    ''' reads srpID itself, so one matching row or several give the same True.
    ''' </summary>
    Private Function LinkedToPayt(ByVal con As OleDb.OleDbConnection, ByVal schrecID As Long) As Boolean
        '---returns True if srID is linked to a payment / (each one is already linked to a scheduled record but if more are entered than you need (say to know what you can enter next month)
        '---when a payment is made you have to say (in the payments form) which sched recs are being actioned) so the remaining ones are still outstanding
        Dim boo As Boolean = False
        Dim cmd As New OleDb.OleDbCommand("SELECT srpID FROM SchedRecPayt WHERE srID=?", con)
        cmd.Parameters.AddWithValue("[srID]", schrecID)
        Dim DR As OleDb.OleDbDataReader = cmd.ExecuteReader
        If DR.Read() Then
            boo = True
        End If
        ' The reader is closed before returning so the connection is free for the caller's next
        ' command.
        DR.Close()
        Return boo
    End Function

    ''' <summary>
    ''' True when the inclusive day span from PIWFrom to PIWTo is at least 4. For example, from day
    ''' 1 to day 4 DateDiff gives 3, plus 1 is 4, so the result is True; from day 1 to day 3 gives 3
    ''' in total, so False. Any exception, such as a missing or unparsable date that makes CDate
    ''' throw, is treated as False rather than passed on. The reader must already be positioned on a
    ''' row.
    ''' </summary>
    Private Function IsPIWFormed(ByVal DR As OleDbDataReader) As Boolean
        Try
            If DateDiff(DateInterval.Day, CDate(GetTextTest(DR, "PIWFrom")), CDate(GetTextTest(DR, "PIWTo"))) + 1 >= 4 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns every SSP row in Statutory for the employee, with the current and previous PIW
    ''' figures side by side. There is no ORDER BY, so callers must not rely on the order of the
    ''' rows.
    ''' </summary>
    Private ReadOnly Property GetPrevPIWFigs(ByVal Con As OleDbConnection, ByVal EmpID As Long) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT Statutory.statID, Statutory.PIWTo, Statutory.PIWFrom, Statutory.AWE, Statutory.CondMet, Statutory.NoQualDays, Statutory.NoWaitingDays, Statutory.NoWeeks, Statutory.OddDays, Statutory.PrevLink, Statutory.PrevNoWaitingDays, Statutory.PrevNoWeeks, Statutory.PrevOddDays FROM Statutory WHERE Statutory.employeeID=? AND Statutory.StatType='SSP';", Con)
            cmd.Parameters.AddWithValue("EmpID", EmpID)
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' The inner join to yearEnds limits the P60s to the given payroll and tax year end. The left
    ''' join keeps P60 rows with no matching employee, and for those rows the email columns come
    ''' back null. TYED is bound as given, without formatting.
    ''' </summary>
    Private ReadOnly Property P60List(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal TYED As String) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT p60s.p60ID, p60s.PayID, p60s.ForenamesOrInitials, p60s.Surname, employees.Email, employees.EmailPaySlip, employees.EmailPassword FROM (p60s INNER JOIN yearEnds ON p60s.yearEndID = yearEnds.YearEndID) LEFT JOIN employees ON p60s.EmployeeID = employees.employeeID WHERE (((yearEnds.payrollID)=?) AND ((yearEnds.taxYearEndDate)=?));", DB)
            cmd.Parameters.AddWithValue("[prID]", prID)
            cmd.Parameters.AddWithValue("[TYED]", TYED)
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Returns the single P60 row, with all its columns, plus the employee's email settings. If no
    ''' employee row matches, the email fields are null.
    ''' </summary>
    Private ReadOnly Property P60Rec(ByVal DB As OleDbConnection, ByVal p60ID As Long) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT p60s.*, employees.Email, employees.EmailPaySlip, employees.EmailPassword FROM p60s LEFT JOIN employees ON p60s.EmployeeID = employees.employeeID WHERE p60s.p60ID=[?];", DB)
            cmd.Parameters.AddWithValue("[p60ID]", p60ID)
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Returns one row per NI letter stored for the P60, ordered by NILetter so printed output has
    ''' a stable order.
    ''' </summary>
    Private ReadOnly Property P60NILnV(ByVal DB As OleDbConnection, ByVal p60ID As Long) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT P60NILandV.* FROM P60NILandV WHERE P60NILandV.p60ID=? ORDER BY NILetter ASC;", DB)
            cmd.Parameters.AddWithValue("[p60ID]", p60ID)
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Only employees that have a PrevFigures row are returned, because of the inner join. An
    ''' employee is included when the start date is empty or on or before the year-end date, and the
    ''' leave date is empty or after it.
    ''' </summary>
    Private ReadOnly Property EmpsForP60(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal TYSD As Date, ByVal TYED As Date) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT employees.employeeID, employees.NINO, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.PayId, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, employees.P45LeavingDate, employees.P45TotalPay, employees.P45TotalTax, employees.TaxCode, employees.BasisNonCumulative, employees.PayFreq, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDGross, PrevFigures.PFTDTax, PrevFigures.PFTDNILetter, PrevFigures.PFTDGrossForNI, PrevFigures.PFTDLEL, PrevFigures.PFTDLELToPT, PrevFigures.PFTDPTToUEL, PrevFigures.PFTDEmployerNI, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDSMP, PrevFigures.PFTDSPP, PrevFigures.PFTDSAP, PrevFigures.PFTDShPP, PrevFigures.PFTDSL, PrevFigures.PFTDBenTaxedViaPR, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome FROM PrevFigures INNER JOIN employees ON PrevFigures.empID = employees.employeeID WHERE (employees.payrollID=?) AND ((employees.StartDate Is Null) OR (employees.StartDate<=?)) AND ((employees.leaveDate Is Null) OR (employees.leaveDate>?));", DB)
            cmd.Parameters.AddWithValue("[prID]", prID)
            ' The same formatted year-end date is bound twice because each "?" is a separate
            ' positional parameter, one for the StartDate test and one for the leaveDate test.
            cmd.Parameters.AddWithValue("[TYED1]", FormatXD(TYED))
            cmd.Parameters.AddWithValue("[TYED2]", FormatXD(TYED))
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Totals the employee's payments dated from TYSD to TYED inclusive. Because the aggregate has
    ''' no GROUP BY, the reader still yields exactly one row when there are no payments, and its
    ''' sums are then null, so callers must handle DBNull.
    ''' </summary>
    Private ReadOnly Property PaymentsForP60(ByVal DB As OleDbConnection, ByVal empID As Long, ByVal TYSD As Date, ByVal TYED As Date) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT Sum(payments.TaxablePay) AS SumOfTaxablePay, Sum(payments.TaxDeductedOrRefunded) AS SumOfTaxDeductedOrRefunded, SUM(payments.SSPYTD) AS SumOfSSPYTD, SUM(payments.SMPYTD) AS SumOfSMPYTD, SUM(payments.OSPPYTD) AS SumOfOSPPYTD, SUM(payments.SAPYTD) AS SumOfSAPYTD, SUM(payments.ASPPYTD) AS SumOfASPPYTD, SUM(payments.ShPPYTD) AS SumOfShPPYTD, SUM(payments.StudentLoanRecovered) AS SumOfStudentLoanRecovered, SUM(payments.PostGradLoan) AS SumOfPostGradLoan, SUM(payments.SPBPYTD) AS SumOfSPBPYTD, SUM(payments.SNCPYTD) AS SumOfSNCPYTD FROM payments WHERE payments.employeeID=? AND payments.PmtDate>=? And payments.PmtDate<=?;", DB)
            cmd.Parameters.AddWithValue("[empID]", empID)
            cmd.Parameters.AddWithValue("[TYSD]", FormatXD(TYSD))
            cmd.Parameters.AddWithValue("[TYED]", FormatXD(TYED))
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Returns one row per NI letter, with band and employee-contribution totals across the tax
    ''' year. The inner join means payments with no NILettersV rows add nothing, and an employee
    ''' with none at all gets no rows.
    ''' </summary>
    Private ReadOnly Property NILForForP60(ByVal DB As OleDbConnection, ByVal empID As Long, ByVal TYSD As Date, ByVal TYED As Date) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT NILettersV.Letter, Sum(NILettersV.LEL) AS SumOfLEL, Sum(NILettersV.LELtoPT) AS SumOfLELtoPT,Sum(NILettersV.LELtoST) AS SumOfLELtoST, Sum(NILettersV.STtoPT) AS SumOfSTtoPT, Sum(NILettersV.PTtoUAP) AS SumOfPTtoUAP, Sum(NILettersV.UAPtoUEL) AS SumOfUAPtoUEL, Sum(NILettersV.EmeConts) AS SumOfEmeConts FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? AND  payments.PmtDate>=? And payments.PmtDate<=? GROUP BY NILettersV.Letter;", DB)
            cmd.Parameters.AddWithValue("[empID]", empID)
            cmd.Parameters.AddWithValue("[TYSD]", FormatXD(TYSD))
            cmd.Parameters.AddWithValue("[TYED]", FormatXD(TYED))
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Returns the full payslip data for one payment, since eID is matched against
    ''' Payments.paymentID. The left join to NILettersV can produce one row per NI letter, and
    ''' grouping by every non-summed column collapses these back into one row whose EmeConts,
    ''' EmeContsYTD and GrossForNI values are summed across letters. The right join keeps the
    ''' payment even if PrevFigures has no row for the employee, and the PFTD columns are then null.
    ''' </summary>
    Private ReadOnly Property PayslipRec(ByVal DB As OleDbConnection, ByVal eID As Long) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT Payments.paymentID, employees.employeeID, employees.PaymentToNonInd, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, Payrolls.payrollName, Payments.PayFreq, Payments.GrossPay, Payments.SSPYTD, Payments.SMPYTD, Payments.OSPPYTD, Payments.SAPYTD, Payments.ASPPYTD, Payments.ShPPYTD, Payments.BenefitsTaxedViaPayroll, Payments.NonTaxOrNICPmt, Payments.TaxDeductedOrRefunded, Sum(NILettersV.EmeConts) AS SumOfEmeConts, Payments.StudentLoanRecovered, Payments.EmpeeContribnsPaid, Payments.EmpeeContribnsNotPaid, Payments.DednsFromNetPay, Payments.ItemsSubjectToClass1NIC, Payments.FTDGrossPay, Payments.FTD_SSPYTD, Payments.FTD_SMPYTD, Payments.FTD_SAPYTD, Payments.FTD_OSPPYTD, Payments.FTD_ASPPYTD, Payments.FTD_ShPPYTD, Payments.TaxablePay, Payments.FTDTaxablePay, Payments.TaxDeductedOrRefunded, Payments.FTDTotalTax, Sum(NILettersV.EmeContsYTD) AS SumOfEmeContsYTD, Payments.StudentLoanRecovered, Payments.FTD_StudentLoansTD, Payments.FTD_EmpeeContribnsPaidYTD, Payments.FTD_EmpeeContribnsNotPaidYTD, Sum(NILettersV.GrossForNI) AS SumOfGrossForNI, employees.NINO, Payments.MonthNo, Payments.WeekNo, Payments.PmtDate, Payments.TaxCode, Payments.BasisNonCumulative, Payments.PayId, Payments.BasicPay, Payments.Overtime, Payments.Bonus, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDSL, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome, Payments.DEA, Payments.PayAfterStatDedns, Payments.FTD_EmpeeContribnsYTD, Payments.PostGradLoan, Payments.PostGradLoanYTD, Payments.IsHours, Payments.NoHours, Payments.HourRate, Payments.OHoursAlt, Payments.OHours, Payments.OGrossPH, Payments.OGrossPHAlt, Payments.DRIncome, Payments.DRIncomeYTD, Payments.NonNICTermPayt, Payments.OffPRWrkr, Payments.TermPayt, Payments.SPBPYTD, Payments.FTD_SPBPYTD, employees.Email, employees.EmailPayslip, employees.EmailPassword, Payments.SNCPYTD, Payments.FTD_SNCPYTD FROM PrevFigures RIGHT JOIN (((Payments INNER JOIN employees ON Payments.employeeID = employees.employeeID) INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID) LEFT JOIN NILettersV ON Payments.paymentID = NILettersV.paymentID) ON PrevFigures.empID = employees.employeeID WHERE (((Payments.paymentID)=[?])) GROUP BY Payments.paymentID, employees.employeeID, employees.PaymentToNonInd, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, Payrolls.payrollName, Payments.PayFreq, Payments.GrossPay, Payments.SSPYTD, Payments.SMPYTD, Payments.OSPPYTD, Payments.SAPYTD, Payments.ASPPYTD, Payments.ShPPYTD, Payments.BenefitsTaxedViaPayroll, Payments.NonTaxOrNICPmt, Payments.TaxDeductedOrRefunded, Payments.StudentLoanRecovered, Payments.EmpeeContribnsPaid, Payments.EmpeeContribnsNotPaid, Payments.DednsFromNetPay, Payments.ItemsSubjectToClass1NIC, Payments.FTDGrossPay, Payments.FTD_SSPYTD, Payments.FTD_SMPYTD, Payments.FTD_SAPYTD, Payments.FTD_OSPPYTD, Payments.FTD_ASPPYTD, Payments.FTD_ShPPYTD, Payments.TaxablePay, Payments.FTDTaxablePay, Payments.TaxDeductedOrRefunded, Payments.FTDTotalTax, Payments.StudentLoanRecovered, Payments.FTD_StudentLoansTD, Payments.FTD_EmpeeContribnsPaidYTD, Payments.FTD_EmpeeContribnsNotPaidYTD, employees.NINO, Payments.MonthNo, Payments.WeekNo, Payments.PmtDate, Payments.TaxCode, Payments.BasisNonCumulative, Payments.PayId, Payments.BasicPay, Payments.Overtime, Payments.Bonus, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDSL, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome, Payments.DEA, Payments.PayAfterStatDedns, Payments.FTD_EmpeeContribnsYTD, Payments.PostGradLoan, Payments.PostGradLoanYTD, Payments.IsHours, Payments.NoHours, Payments.HourRate, Payments.OHoursAlt, Payments.OHours, Payments.OGrossPH, Payments.OGrossPHAlt, Payments.DRIncome, Payments.DRIncomeYTD, Payments.NonNICTermPayt, Payments.OffPRWrkr, Payments.TermPayt, Payments.SPBPYTD, Payments.FTD_SPBPYTD, employees.Email, employees.EmailPayslip, employees.EmailPassword, Payments.SNCPYTD, Payments.FTD_SNCPYTD;", DB)
            cmd.Parameters.AddWithValue("[paymentID]", eID)
            ' Any column added to the SELECT list that is not inside a Sum must also be added to
            ' the GROUP BY list, or the query will fail.
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Same columns and grouping as PayslipRec, but it returns every payment in the payroll whose
    ''' Printed flag is null or 0. Each payment still comes back as one row after the NI letters are
    ''' summed.
    ''' </summary>
    Private ReadOnly Property PayslipRecs(ByVal DB As OleDbConnection, ByVal prID As Long) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT Payments.paymentID, employees.employeeID, employees.PaymentToNonInd, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, Payrolls.payrollName, Payments.PayFreq, Payments.GrossPay, Payments.SSPYTD, Payments.SMPYTD, Payments.OSPPYTD, Payments.SAPYTD, Payments.ASPPYTD, Payments.ShPPYTD, Payments.BenefitsTaxedViaPayroll, Payments.NonTaxOrNICPmt, Payments.TaxDeductedOrRefunded, Sum(NILettersV.EmeConts) AS SumOfEmeConts, Payments.StudentLoanRecovered, Payments.EmpeeContribnsPaid, Payments.EmpeeContribnsNotPaid, Payments.DednsFromNetPay, Payments.ItemsSubjectToClass1NIC, Payments.FTDGrossPay, Payments.FTD_SSPYTD, Payments.FTD_SMPYTD, Payments.FTD_SAPYTD, Payments.FTD_OSPPYTD, Payments.FTD_ASPPYTD, Payments.FTD_ShPPYTD, Payments.TaxablePay, Payments.FTDTaxablePay, Payments.TaxDeductedOrRefunded, Payments.FTDTotalTax, Sum(NILettersV.EmeContsYTD) AS SumOfEmeContsYTD, Payments.StudentLoanRecovered, Payments.FTD_StudentLoansTD, Payments.FTD_EmpeeContribnsPaidYTD, Payments.FTD_EmpeeContribnsNotPaidYTD, Sum(NILettersV.GrossForNI) AS SumOfGrossForNI, employees.NINO, Payments.MonthNo, Payments.WeekNo, Payments.PmtDate, Payments.TaxCode, Payments.BasisNonCumulative, Payments.PayId, Payments.BasicPay, Payments.Overtime, Payments.Bonus, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDSL, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome, Payments.DEA, Payments.PayAfterStatDedns, Payments.FTD_EmpeeContribnsYTD, Payments.PostGradLoan, Payments.PostGradLoanYTD, Payments.IsHours, Payments.NoHours, Payments.HourRate, Payments.OHoursAlt, Payments.OHours, Payments.OGrossPH, Payments.OGrossPHAlt, Payments.DRIncome, Payments.DRIncomeYTD, Payments.NonNICTermPayt, Payments.OffPRWrkr, Payments.TermPayt, Payments.SPBPYTD, Payments.FTD_SPBPYTD, employees.Email, employees.EmailPayslip, employees.EmailPassword, Payments.SNCPYTD, Payments.FTD_SNCPYTD FROM PrevFigures RIGHT JOIN (((Payments INNER JOIN employees ON Payments.employeeID = employees.employeeID) INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID) LEFT JOIN NILettersV ON Payments.paymentID = NILettersV.paymentID) ON PrevFigures.empID = employees.employeeID WHERE (((Payrolls.payrollID)=?) AND (((Payments.Printed) Is Null) OR ((Payments.Printed)=0))) GROUP BY Payments.paymentID, employees.employeeID, employees.PaymentToNonInd, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, Payrolls.payrollName, Payments.PayFreq, Payments.GrossPay, Payments.SSPYTD, Payments.SMPYTD, Payments.OSPPYTD, Payments.SAPYTD, Payments.ASPPYTD, Payments.ShPPYTD, Payments.BenefitsTaxedViaPayroll, Payments.NonTaxOrNICPmt, Payments.TaxDeductedOrRefunded, Payments.StudentLoanRecovered, Payments.EmpeeContribnsPaid, Payments.EmpeeContribnsNotPaid, Payments.DednsFromNetPay, Payments.ItemsSubjectToClass1NIC, Payments.FTDGrossPay, Payments.FTD_SSPYTD, Payments.FTD_SMPYTD, Payments.FTD_SAPYTD, Payments.FTD_OSPPYTD, Payments.FTD_ASPPYTD, Payments.FTD_ShPPYTD, Payments.TaxablePay, Payments.FTDTaxablePay, Payments.TaxDeductedOrRefunded, Payments.FTDTotalTax, Payments.StudentLoanRecovered, Payments.FTD_StudentLoansTD, Payments.FTD_EmpeeContribnsPaidYTD, Payments.FTD_EmpeeContribnsNotPaidYTD, employees.NINO, Payments.MonthNo, Payments.WeekNo, Payments.PmtDate, Payments.TaxCode, Payments.BasisNonCumulative, Payments.PayId, Payments.BasicPay, Payments.Overtime, Payments.Bonus, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDSL, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome, Payments.DEA, Payments.PayAfterStatDedns, Payments.FTD_EmpeeContribnsYTD, Payments.PostGradLoan, Payments.PostGradLoanYTD, Payments.IsHours, Payments.NoHours, Payments.HourRate, Payments.OHoursAlt, Payments.OHours, Payments.OGrossPH, Payments.OGrossPHAlt, Payments.DRIncome, Payments.DRIncomeYTD, Payments.NonNICTermPayt, Payments.OffPRWrkr, Payments.TermPayt, Payments.SPBPYTD, Payments.FTD_SPBPYTD, employees.Email, employees.EmailPayslip, employees.EmailPassword, Payments.SNCPYTD, Payments.FTD_SNCPYTD;", DB)
            cmd.Parameters.AddWithValue("[payrollID]", prID)
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Derives the tax-year start from Dt with GetTaxYrStartDate. It then passes that range, ending
    ''' at Dt, together with the column name NonTaxOrNICPmt to TotalValueAmountBetweenDates and
    ''' returns the result unchanged.
    ''' </summary>
    Private ReadOnly Property NonTaxOrNICPmtTD(ByVal con As OleDbConnection, ByVal empID As Long, ByVal Dt As Date, ByVal PymtID As Long) As Decimal
        Get
            Dim TYSD As Date = GetTaxYrStartDate(Dt)
            Return TotalValueAmountBetweenDates(con, empID, TYSD, Dt, "NonTaxOrNICPmt")
        End Get
    End Property

    ''' <summary>
    ''' Both outputs are cleared first, so if the employee is not found or any failure occurs they
    ''' stay at zero, unless the failure comes after the final assignments.
    ''' </summary>
    Private Sub GetP45AmountInfo(ByVal Con As OleDbConnection, ByVal peID As Long, ByVal TYSD As String, ByVal TYED As String, ByRef P45Pay As Decimal, ByRef P45Tax As Decimal)
        'P45Pay and P45Tax are inclusive of this period but exclusive of where a separate P45Pay and P45Tax were entered - these are added later so it doesn't add them just here.
        P45Tax = 0 : P45Pay = 0
        Dim DR As OleDb.OleDbDataReader = Nothing
        Try
            DR = EmployeeRec(Con, peID)
            ' The P45 figures are copied only when both StartDate and P45LeavingDate fall within
            ' TYSD to TYED inclusive. If either date is empty or falls outside the range, both
            ' outputs stay at zero.
            If DR.Read() Then
                Dim DtS, DtE As String : Dim P45OK As Boolean
                DtS = GetText(DR, "StartDate") : DtE = GetText(DR, "P45LeavingDate")
                P45OK = False
                If DtS <> "" Then
                    ' VB's And does not short-circuit, so both comparisons run. A StartDate that
                    ' CDate cannot parse throws here and lands in the Catch.
                    If CDate(DtS) >= CDate(TYSD) And CDate(DtS) <= CDate(TYED) Then
                        P45OK = True
                    End If
                End If
                If P45OK Then
                    '--- staff start date was within the tax year ends - have to be an ongoing employee as the data is IN the tax year end record.
                    P45OK = False
                    If DtE <> "" Then
                        If CDate(DtE) >= CDate(TYSD) And CDate(DtE) <= CDate(TYED) Then
                            P45OK = True
                        End If
                    End If
                End If
                If P45OK Then '--- if it gets to this point both P45OK (above and P45OK (left year) are true
                    '-- WE enter the P45Pay and P45Tax amounts which is what the staff member provides upon leaving (cumulative figure, not adjusted for any re-employment)
                    P45Pay = CDecS(GetText(DR, "P45TotalPay"))
                    P45Tax = CDecS(GetText(DR, "P45TotalTax"))
                End If
            End If
            ' This Close runs only on the success path. The Catch closes the reader when an
            ' exception skipped this line.
            DR.Close()
        Catch ex As Exception
            If DR IsNot Nothing Then
                DR.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The tax year starts on 6 April of the payment's year, or of the year before if the payment
    ''' falls earlier. For a payment in year Y before 6 April, the start is 6 April of Y-1 and the
    ''' end is 5 April of Y. The end is always one year after the start, minus one day.
    ''' </summary>
    Private Sub GetP45AmountInfo(ByVal Con As OleDbConnection, ByVal peID As Long, ByVal PaymentDate As Date, ByRef P45Pay As Decimal, ByRef P45Tax As Decimal)
        '---routine called from PaymentForm to get the P45Pay and P45Tax for current tax year ends (if staff left this tax year and were re-engaged in the other, we still need those amounts)
        '---It uses the payment date of the form's current position to calc the tax year ends - then calls the overloaded sub above
        Dim TYSD As New Date(PaymentDate.Year, 4, 6)
        ' Only the date part of PaymentDate is compared, so a payment on 6 April at any time of
        ' day still counts in the new tax year.
        If TYSD > PaymentDate.Date Then
            TYSD = TYSD.AddYears(-1)
        End If
        Dim TYED As Date = TYSD.AddYears(1).AddDays(-1)
        GetP45AmountInfo(Con, peID, FormatXD(TYSD), FormatXD(TYED), P45Pay, P45Tax)
    End Sub

    ''' <summary>
    ''' Returns the yearEnds ID for the payroll and tax-year-end date. It returns 0 both when no row
    ''' exists and when any exception occurs, because the Catch is empty, so the caller cannot tell
    ''' these cases apart.
    ''' </summary>
    Private ReadOnly Property GetYearEndID(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal TaxYrEndDate As String) As Long
        Get
            '---finds if there is a taxYearEnd record - if not it returns 0 and one is added.
            Dim ID As Long = 0L
            Try
                Dim cmd As New OleDb.OleDbCommand("SELECT yearEndID FROM yearEnds WHERE payrollID=? AND taxYearEndDate=?", DB)
                cmd.Parameters.AddWithValue("[prID]", prID)
                cmd.Parameters.AddWithValue("[TYED]", FormatXD(TaxYrEndDate))
                Dim DR As OleDbDataReader = cmd.ExecuteReader
                ' If the reader is already closed, it is neither read nor closed, and the result
                ' stays 0.
                If Not DR.IsClosed Then
                    If DR.Read Then
                        ID = CDecL(GetData(DR, "yearEndID"))
                    End If
                    DR.Close()
                End If
            Catch ex As Exception

            End Try
            Return ID
        End Get
    End Property

    ''' <summary>
    ''' Returns a lightweight list of the employee's payrolled cars, sorted by Make, for display or
    ''' selection.
    ''' </summary>
    Private ReadOnly Property PayrolledCarList(ByVal DB As OleDbConnection, ByVal empID As Long) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT prcID, Make, ID, AvailFrom FROM PayrolledCars WHERE EmpID=? ORDER BY Make ASC;", DB)
            cmd.Parameters.AddWithValue("[empID]", empID)
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Returns every column of a single car, chosen by its prcID.
    ''' </summary>
    Private ReadOnly Property PayrolledCarRec(ByVal DB As OleDbConnection, ByVal prcID As Long) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT * FROM PayrolledCars WHERE prcID=?;", DB)
            cmd.Parameters.AddWithValue("[prcID]", prcID)
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Returns the employee's cars whose FPSComplete is 0 or null, meaning those not yet marked
    ''' complete.
    ''' </summary>
    Private ReadOnly Property PayrolledCarsToSub(ByVal DB As OleDbConnection, ByVal empID As Long) As OleDbDataReader
        Get
            Dim cmd As New OleDb.OleDbCommand("SELECT PayrolledCars.* FROM PayrolledCars WHERE (((PayrolledCars.empID)=[?]) AND ((PayrolledCars.FPSComplete)=0 Or (PayrolledCars.FPSComplete) Is Null));", DB)
            cmd.Parameters.AddWithValue("[empID]", empID)
            Return cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Sums the NI band and contribution columns for the employee's payments with the given pay
    ''' frequency and period number. Typ is placed directly into the SQL as a column name of
    ''' payments, so it must be a real column name, not user text.
    ''' </summary>
    Private ReadOnly Property CurrPeriodNI(ByVal Con As OleDbConnection, ByVal PaytID As Long, ByVal EmpID As Long, ByVal No As Integer, ByVal Typ As String, ByVal PF As String) As OleDbDataReader
        Get
            'Typ = payments.weekno or payments.monthno
            Dim strA As String = ""
            ' When PaytID is positive, only payments with a lower paymentID count. For example,
            ' PaytID 120 adds " AND payments.paymentID<120", which leaves out that payment and any
            ' later one in the same period. A PaytID of 0 or less includes every payment in the
            ' period.
            If PaytID > 0 Then
                strA = " AND payments.paymentID<" & PaytID
            End If
            ' The left join keeps payments that have no NI rows. With no GROUP BY, the reader
            ' always returns one row, whose sums are null when nothing matches.
            Dim str As String = "SELECT Sum(NILettersV.GrossForNI) AS SumOfGrossForNI, Sum(NILettersV.LEL) AS SumOfLEL, Sum(NILettersV.LELtoPT) AS SumOfLELtoPT, Sum(NILettersV.LELtoST) AS SumOfLELtoST, Sum(NILettersV.STtoPT) AS SumOfSTtoPT, Sum(NILettersV.PTtoUAP) AS SumOfPTtoUAP, Sum(NILettersV.UAPtoUEL) AS SumOfUAPtoUEL, Sum(NILettersV.OverUEL) AS SumOfOverUEL, Sum(NILettersV.EmrConts) AS SumOfEmrConts, Sum(NILettersV.EmeConts) AS SumOfEmeConts, Sum(NILettersV.PTtoFUST) AS SumOfPTtoFUST, Sum(NILettersV.FUSTtoUEL) AS SumOfFUSTtoUEL, Sum(NILettersV.ST) AS SumOfST, Sum(NILettersV.STtoLEL) AS SumOfSTtoLEL FROM payments LEFT JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? AND payments.payFreq=? AND Payments." & Typ & "=?" & strA & ";"
            Dim cmd As New OleDb.OleDbCommand(str, Con)
            ' The parameters are added in the order EmpID, pay frequency, period number to match
            ' the three placeholders. The optional paymentID filter is concatenated into the SQL
            ' as text, so it needs no parameter.
            cmd.Parameters.AddWithValue("[EmpID]", EmpID)
            cmd.Parameters.AddWithValue("[Freq]", PF)
            cmd.Parameters.AddWithValue("[PerNo]", No)
            Return cmd.ExecuteReader
        End Get
    End Property

#End Region

#Region " Methods and Functions "

#End Region

End Class
