' Builds parameterised OleDb queries over the payments tables and their NI letter, statutory
' schedule and archive counterparts, scoped to one employee or payroll and to a date range or pay
' period. The members returning OleDbDataReader hand back an open reader that the caller owns and
' must close. The scalar ones read one row, close their own reader and return a date string,
' count, flag or decimal total. OleDb placeholders are positional, so each AddWithValue call must
' match the order of the ? marks in its SQL, and the names passed are only labels. Any column name
' supplied by a caller goes through SqlFieldName before it is spliced into SQL text.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Win32

Partial Public Class DataConnection
#Region "New Payments"

#Region "Retrieve"

    ''' <summary>
    ''' Returns auto-enrolment pension rows for every employee on payroll prID with a payment dated
    ''' SDt to EDt inclusive. The rows come from the live tables and from the Arc tables, joined by
    ''' UNION ALL. The final ORDER BY sorts the combined set by employeeID, so live and archived
    ''' rows for one employee sit together. Rows found in both halves are kept twice. The reader is
    ''' left open for the caller to close.
    ''' </summary>
    Private ReadOnly Property AutoEnrolementPaymentRecs_Arc(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal SDt As Date, ByVal EDt As Date) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand

            Cmd = New OleDbCommand("SELECT employees.employeeID, payments.PmtDate, payments.AENonPaytReason, payments.AEStat, " &
                                    "employees.Sur, employees.NINO, employees.PayId, payments.AEPensionable, payments.AEEmployeeContDed, " &
                                    "payments.AEEmployerContDed, payments.AEFLPenEarnEmpeeCont, employees.leaveDate, employees.AEOptOutRef, " &
                                    "employees.AEOptOutFormSub " &
                                    "FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID " &
                                    "WHERE (((employees.payrollID)=?) AND " &
                                    "((payments.PmtDate)>=? And (payments.PmtDate)<=?)) " &
                                    "UNION ALL " &
                                    "SELECT Arcemployees.employeeID, Arcpayments.PmtDate, Arcpayments.AENonPaytReason, Arcpayments.AEStat, " &
                                    "Arcemployees.Sur, Arcemployees.NINO, Arcemployees.PayId, Arcpayments.AEPensionable, Arcpayments.AEEmployeeContDed, " &
                                    "Arcpayments.AEEmployerContDed, Arcpayments.AEFLPenEarnEmpeeCont, Arcemployees.leaveDate, Arcemployees.AEOptOutRef, " &
                                    "Arcemployees.AEOptOutFormSub " &
                                    "FROM Arcemployees INNER JOIN Arcpayments ON Arcemployees.employeeID = Arcpayments.employeeID " &
                                    "WHERE (((Arcemployees.payrollID)=?) AND ((Arcpayments.PmtDate)>=? And (Arcpayments.PmtDate)<=?)) " &
                                    "ORDER BY employeeID ASC;", DB)
            ' The SQL has six ? marks, three in each half of the UNION, so the three values are
            ' added twice in the same order. Dropping the second set would leave the archive half
            ' without values and the command would fail.
            Cmd.Parameters.AddWithValue("[prID]", prID)
            Cmd.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
            Cmd.Parameters.AddWithValue("[endDate]", FormatXD(EDt))
            Cmd.Parameters.AddWithValue("[prID]", prID)
            Cmd.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
            Cmd.Parameters.AddWithValue("[endDate]", FormatXD(EDt))
            Return Cmd.ExecuteReader()

        End Get
    End Property

    Private ReadOnly Property EmploymentRec(ByVal DB As OleDbConnection,
                                                ByVal eID As Long) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand

            ' eID is compared with paymentID, not employeeID, so callers must pass a payment's ID
            ' here. Every payments column is returned.
            Cmd = New OleDbCommand("SELECT payments.* FROM payments WHERE (((payments.paymentID)=?));", DB)
            Cmd.Parameters.AddWithValue("[paymentID]", eID)
            Return Cmd.ExecuteReader()

        End Get
    End Property

    ''' <summary>
    ''' Lists one employee's payments newest first, each with its employee NI contributions summed
    ''' across its NILettersV rows. The join is INNER, so a payment with no NI letter row is left
    ''' out. The reader is left open for the caller.
    ''' </summary>
    Private ReadOnly Property PaymentHistory(ByVal DB As OleDbConnection, ByVal eID As Long) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand

            ' Every non-aggregated column in the SELECT must also appear in GROUP BY for the
            ' Access engine to accept the query. That keeps one row per payment.
            Cmd = New OleDbCommand("SELECT payments.paymentID, payments.PmtDate, payments.PayFreq, payments.GrossPay, payments.TaxDeductedOrRefunded, " &
            "Sum(NILettersV.EmeConts) AS SumOfEmeConts, payments.PayAfterStatDedns, " &
            "payments.employeeID, Payments.TaxablePay " &
            "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " &
            "WHERE payments.employeeID=? " &
            "GROUP BY payments.paymentID, payments.PmtDate, payments.PayFreq, payments.GrossPay, " &
            "payments.TaxDeductedOrRefunded, payments.PayAfterStatDedns, " &
            "payments.employeeID, Payments.TaxablePay " &
             "ORDER BY payments.PmtDate DESC;", DB)
            Cmd.Parameters.AddWithValue("[employeeID]", eID)
            Return Cmd.ExecuteReader()

        End Get
    End Property


    Private ReadOnly Property NILnVForPayment(ByVal DB As OleDbConnection,
                                                            ByVal paymentID As Long) As OleDbDataReader
        Get
            Dim cmd As OleDbCommand

            ' Returns all NI letter rows for one payment, sorted by Letter. A payment with no
            ' letters gives an empty reader.
            cmd = New OleDbCommand("SELECT NILettersV.* FROM NILettersV WHERE NILettersV.paymentID=? ORDER BY Letter ASC;", DB)
            cmd.Parameters.AddWithValue("[PaymentID]", paymentID)
            Return cmd.ExecuteReader()
        End Get
    End Property

    ''' <summary>
    ''' Finds the schedule record IDs (srID) linked to a payment whose statutory entry has StatType
    ''' equal to Typ. It walks SchedRecPayt to SchedRec to Statutory. Results are sorted by srID so
    ''' the order is repeatable, and a payment can yield several rows.
    ''' </summary>
    Private ReadOnly Property GetStatRecIDForPayment(ByVal DB As OleDbConnection,
                                                            ByVal paymentID As Long,
                                                            ByVal Typ As String) As OleDbDataReader
        Get
            Dim cmd As OleDbCommand

            cmd = New OleDbCommand("SELECT SchedRecPayt.srID FROM (SchedRecPayt INNER JOIN SchedRec ON SchedRecPayt.srID = SchedRec.schRecID) " &
                                   "INNER JOIN Statutory ON SchedRec.statID = Statutory.statID WHERE SchedRecPayt.paytID=? AND Statutory.StatType=? " &
                                   "ORDER BY SchedRecPayt.srID;", DB)
            ' The payment ID must be added first and Typ second, matching the order of the two ?
            ' marks.
            cmd.Parameters.AddWithValue("[PaymentID]", paymentID)
            cmd.Parameters.AddWithValue("[Typ]", Typ)
            Return cmd.ExecuteReader()
        End Get
    End Property

    ''' <summary>
    ''' Produces one row per payment for employee eID dated SD to ED inclusive, with NILettersV
    ''' figures summed per payment. The join is LEFT, so a payment with no NI letter rows still
    ''' appears, with null NI sums. PayTD adds FTDTaxablePay and TaxablePay, so a null in either
    ''' makes it null. paymentID is in both GROUP BY and ORDER BY, so two payments on the same date
    ''' stay separate and come out in ID order.
    ''' </summary>
    Private ReadOnly Property P11EmploymentsRec(ByVal DB As OleDbConnection,
                                                ByVal eID As Long,
                                                ByVal SD As Date,
                                                ByVal ED As Date) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand

            Cmd = New OleDbCommand("SELECT payments.PmtDate, payments.WeekNo, payments.MonthNo, " &
                                   "payments.GrossPay AS Gross, " &
                                   "payments.FTDTaxablePay+payments.TaxablePay AS PayTD, payments.TaxDeductedOrRefunded, " &
                                   "Sum(NILettersV.GrossForNI) AS NIGross, Sum(NILettersV.LEL) AS LEL, Sum(NILettersV.LELtoST) AS LELtoST, " &
                                   "Sum(NILettersV.LELtoPT) AS LELtoPT, Sum(NILettersV.STtoPT) AS STtoPT, Sum(NILettersV.PTtoUAP) AS PTtoUAP, " &
                                   "Sum(NILettersV.UAPtoUEL) AS UAPtoUEL, Sum(NILettersV.OverUEL) AS OverUEL, " &
                                   "Sum(NILettersV.EmrConts) AS EmrConts, Sum(NILettersV.EmeConts) AS EmeConts, " &
                                   "Sum(NILettersV.DefermentRefunds) AS DefermentRefunds, " &
                                   "payments.SSPYTD, payments.SMPYTD, payments.OSPPYTD, payments.SAPYTD, " &
                                   "payments.ASPPYTD, payments.ShPPYTD, payments.StudentLoanRecovered, payments.PostGradLoan, payments.SPBPYTD, payments.SNCPYTD " &
                                   "FROM payments LEFT JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " &
                                   "WHERE payments.employeeID=? AND payments.PmtDate>=? AND payments.PmtDate<=? " &
                                   "GROUP BY payments.PmtDate, payments.WeekNo, payments.MonthNo, payments.TaxDeductedOrRefunded, " &
                                    "NILettersV.paymentID, payments.GrossPay, payments.NonTaxOrNICPmt, payments!FTDTaxablePay, payments!TaxablePay, " &
                                   "payments.SSPYTD, payments.SMPYTD, payments.OSPPYTD, payments.SAPYTD, " &
                                   "payments.ASPPYTD, payments.ShPPYTD, payments.StudentLoanRecovered, payments.paymentID, payments.PostGradLoan, payments.SPBPYTD, payments.SNCPYTD " &
                                   "ORDER BY payments.PmtDate, payments.paymentID;", DB)
            Cmd.Parameters.AddWithValue("[employeeID]", eID)
            ' The dates are passed as Date values here, while the other queries in this file pass
            ' them through FormatXD.
            Cmd.Parameters.AddWithValue("[StartDate]", SD)
            Cmd.Parameters.AddWithValue("[endDate]", ED)
            Return Cmd.ExecuteReader()

        End Get
    End Property

    ''' <summary>
    ''' Returns the employee's most recent payment, by PmtDate then highest paymentID. The SQL uses
    ''' a named [EmpID] placeholder, and OleDb fills it from the single positional parameter added
    ''' below.
    ''' </summary>
    Private ReadOnly Property LastEmploymentRec(ByVal DB As OleDbConnection, ByVal eID As Long) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand

            Cmd = New OleDbCommand("SELECT TOP 1 payments.* FROM payments " &
                                    "WHERE (((payments.employeeID)=[EmpID])) " &
                                    "ORDER BY payments.PmtDate DESC , payments.paymentID DESC;", DB)
            Cmd.Parameters.AddWithValue("[employeeID]", eID)
            Return Cmd.ExecuteReader()

        End Get
    End Property

    ''' <summary>
    ''' Returns the employee's latest payment that has been FPS-submitted. Iif(ISNULL(...),0,...)
    ''' turns a null FPSSubmitted into 0, so both null and zero count as not submitted. When pID is
    ''' above zero, that payment is excluded, which lets the caller ignore the payment it is working
    ''' on. With pID of 0 or less, no payment is excluded.
    ''' </summary>
    Private ReadOnly Property LastSubEmploymentRec(ByVal DB As OleDbConnection,
                                                        ByVal eID As Long,
                                                        ByVal pID As Long) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand

            ' The two branches differ only by the paymentID<>? filter and its parameter. A zero
            ' pID therefore never reaches SQL as a value to compare against.
            If pID > 0 Then
                Cmd = New OleDbCommand("SELECT TOP 1 payments.* FROM payments " &
                                    "WHERE (((payments.employeeID)=?) AND ((payments.paymentID)<>?) AND " &
                                       "(Iif(ISNULL(payments.FPSSubmitted),0,payments.FPSSubmitted)<>0)) " &
                                    "ORDER BY payments.PmtDate DESC, payments.paymentID DESC;", DB)
                Cmd.Parameters.AddWithValue("[employeeID]", eID)
                Cmd.Parameters.AddWithValue("[paymentID]", pID)
                Return Cmd.ExecuteReader()
            Else
                Cmd = New OleDbCommand("SELECT TOP 1 payments.* FROM payments " &
                                    "WHERE (((payments.employeeID)=?) AND " &
                                       "(Iif(ISNULL(payments.FPSSubmitted),0,payments.FPSSubmitted)<>0)) " &
                                    "ORDER BY payments.PmtDate DESC , payments.paymentID DESC;", DB)
                Cmd.Parameters.AddWithValue("[employeeID]", eID)
                Return Cmd.ExecuteReader()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same selection as LastSubEmploymentRec but reads only PmtDate, so callers that need just the
    ''' date of the last submitted payment get one column back.
    ''' </summary>
    Private ReadOnly Property LastSubEmploymentRecDate(ByVal DB As OleDbConnection,
                                                        ByVal eID As Long,
                                                        ByVal pID As Long) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand

            If pID > 0 Then
                Cmd = New OleDbCommand("SELECT TOP 1 payments.PmtDate FROM payments " &
                                    "WHERE (((payments.employeeID)=?) AND ((payments.paymentID)<>?) AND " &
                                       "(Iif(ISNULL(payments.FPSSubmitted),0,payments.FPSSubmitted)<>0)) " &
                                    "ORDER BY payments.PmtDate DESC, payments.paymentID DESC;", DB)
                Cmd.Parameters.AddWithValue("[employeeID]", eID)
                Cmd.Parameters.AddWithValue("[paymentID]", pID)
                Return Cmd.ExecuteReader()
            Else
                Cmd = New OleDbCommand("SELECT TOP 1 payments.PmtDate FROM payments " &
                                    "WHERE (((payments.employeeID)=?) AND " &
                                       "(Iif(ISNULL(payments.FPSSubmitted),0,payments.FPSSubmitted)<>0)) " &
                                    "ORDER BY payments.PmtDate DESC , payments.paymentID DESC;", DB)
                Cmd.Parameters.AddWithValue("[employeeID]", eID)
                Return Cmd.ExecuteReader()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the latest payment date for the employee within SD to ED inclusive, as text from
    ''' FormatXD. When PP is above zero, payment PP is left out of the search. Example: payments on
    ''' the 5th and 20th, with PP as the payment on the 20th, gives the 5th.
    ''' </summary>
    Private ReadOnly Property PrevDate(ByVal DB As OleDbConnection,
                                           ByVal employeeID As Long,
                                           ByVal SD As Date,
                                           ByVal ED As Date,
                                           ByVal PP As Integer) As String
        Get
            Dim ReturnValue As String = ""
            Dim Cmd As OleDbCommand

            ' PP is added as a fourth parameter only in this branch, because only this SQL has a
            ' fourth ? mark.
            If PP > 0 Then
                Cmd = New OleDbCommand("SELECT Max([PmtDate]) AS MaxDate " &
                    "FROM payments " &
                    "WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?) AND ((payments.paymentID)<>?));", DB)
                Cmd.Parameters.AddWithValue("[employeeID]", employeeID)
                Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
                Cmd.Parameters.AddWithValue("[ED]", FormatXD(ED))
                Cmd.Parameters.AddWithValue("[PaymentID]", PP)
            Else
                Cmd = New OleDbCommand("SELECT Max([PmtDate]) AS MaxDate " &
                    "FROM payments " &
                    "WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?));", DB)
                Cmd.Parameters.AddWithValue("[employeeID]", employeeID)
                Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
                Cmd.Parameters.AddWithValue("[ED]", FormatXD(ED))
            End If
            ' The command and its parameters are built before the Try, so an exception from
            ' FormatXD or AddWithValue propagates to the caller. Only execution and reading are
            ' turned into an empty string.
            Try

                Dim rd As OleDbDataReader

                rd = Cmd.ExecuteReader()
                ' MAX over no matching rows still returns one row, with a null MaxDate. In that
                ' case the result depends on how GetData and FormatXD handle a null.
                If rd.Read Then
                    ReturnValue = FormatXD(GetData(rd, "MaxDate"))
                End If
                rd.Close()
            Catch ex As Exception
                ' Any failure while executing or reading gives "". Callers cannot tell a failure
                ' apart from an empty result.
                ReturnValue = ""
            End Try
            Return ReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Returns the latest payment date on or before Dt for the employee from Payments, formatted by
    ''' FormatXD. It returns "" on any failure once the query runs.
    ''' </summary>
    Private ReadOnly Property GetMaxPaymentDate(ByVal DB As OleDbConnection, ByVal employeeID As Long, ByVal Dt As Date) As String
        Get
            Dim ReturnValue As String = ""
            Dim Cmd As OleDbCommand
            Cmd = New OleDbCommand("SELECT MAX(PmtDate) AS MaxPmtDate FROM Payments WHERE employeeID =? AND PmtDate<=?", DB)
            Cmd.Parameters.AddWithValue("[employeeID]", employeeID)
            Cmd.Parameters.AddWithValue("[PmtDate]", FormatXD(Dt))
            Try
                Dim rd As OleDbDataReader

                rd = Cmd.ExecuteReader()
                If rd.Read Then
                    ReturnValue = FormatXD(GetData(rd, "MaxPmtDate"))
                End If
                rd.Close()
            Catch ex As Exception
                ReturnValue = ""
            End Try
            Return ReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Same as GetMaxPaymentDate but searches ArcPayments. The result covers only archived payments
    ''' and does not merge in live ones.
    ''' </summary>
    Private ReadOnly Property ArcGetMaxPaymentDate(ByVal DB As OleDbConnection, ByVal employeeID As Long, ByVal Dt As Date) As String
        Get
            Dim ReturnValue As String = ""
            Dim Cmd As OleDbCommand
            Cmd = New OleDbCommand("SELECT MAX(PmtDate) AS MaxPmtDate FROM ArcPayments WHERE employeeID =? AND PmtDate<=?", DB)
            Cmd.Parameters.AddWithValue("[employeeID]", employeeID)
            Cmd.Parameters.AddWithValue("[PmtDate]", FormatXD(Dt))
            Try
                Dim rd As OleDbDataReader

                rd = Cmd.ExecuteReader()
                If rd.Read Then
                    ReturnValue = FormatXD(GetData(rd, "MaxPmtDate"))
                End If
                rd.Close()
            Catch ex As Exception
                ReturnValue = ""
            End Try
            Return ReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Reports whether the employee has at least one payment dated SDt to EDt inclusive. TOP 1
    ''' stops after the first match.
    ''' </summary>
    Private ReadOnly Property HasPaymentsBeteewnDates(ByVal Con As OleDbConnection, ByVal EmpID As Long, ByVal SDt As Date, ByVal EDt As Date) As Boolean
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Boolean = False
            Try
                Dim Cmd As OleDbCommand = New OleDbCommand("SELECT TOP 1 payments.paymentID FROM payments WHERE payments.employeeID=? AND payments.pmtDate>=? AND Payments.pmtDate<=?;", Con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpID)
                Cmd.Parameters.AddWithValue("[SDt]", FormatXD(SDt))
                Cmd.Parameters.AddWithValue("[EDt]", FormatXD(EDt))
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = True
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reports whether the employee has any payment at pay frequency PF whose period column Typ
    ''' equals No. Example: Typ "MonthNo", No 3 and PF matching payFreq finds month-3 payments at
    ''' that frequency. Typ is a column name, so it is checked by SqlFieldName before being spliced
    ''' in.
    ''' </summary>
    Private ReadOnly Property HasPaymentforPayPeriod(ByVal Con As OleDbConnection, ByVal EmpID As Long, ByVal No As Integer, ByVal Typ As String, ByVal PF As String) As Boolean
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Boolean = False
            Try
                Dim sSQL As String = "SELECT TOP 1 payments.paymentID FROM payments WHERE payments.employeeID=? AND payments.payFreq=? AND Payments." + SqlFieldName(Typ) + "=?;"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, Con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpID)
                ' The order EmpID, frequency, period number matches the three ? marks, with the
                ' period number last in the SQL.
                Cmd.Parameters.AddWithValue("[Freq]", PF)
                Cmd.Parameters.AddWithValue("[PerNo]", No)
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = True
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Counts the employee's payments for one pay period and frequency instead of testing for one.
    ''' It uses the same filter as HasPaymentforPayPeriod.
    ''' </summary>
    Private ReadOnly Property NoPaymentforPayPeriod(ByVal Con As OleDbConnection, ByVal EmpID As Long, ByVal No As Integer, ByVal Typ As String, ByVal PF As String) As Long
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Long = 0
            Try
                Dim sSQL As String = "SELECT COUNT(payments.paymentID) AS NoPayts FROM payments WHERE payments.employeeID=? AND payments.payFreq=? AND Payments." + SqlFieldName(Typ) + "=?;"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, Con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpID)
                Cmd.Parameters.AddWithValue("[Freq]", PF)
                Cmd.Parameters.AddWithValue("[PerNo]", No)
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ' COUNT always returns a row, so this reads 0 when nothing matches.
                    ReturnVal = CDecL("" & Rec!NoPayts)
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Like NoPaymentforPayPeriod but counts only payments with Refunded set to true.
    ''' </summary>
    Private ReadOnly Property NoRefundedPaymentforPayPeriod(ByVal Con As OleDbConnection, ByVal EmpID As Long, ByVal No As Integer, ByVal Typ As String, ByVal PF As String) As Long
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Long = 0
            Try
                Dim sSQL As String = "SELECT COUNT(payments.paymentID) AS NoPayts FROM payments" &
                            " WHERE payments.employeeID=? AND payments.payFreq=? AND Payments." & SqlFieldName(Typ) & "=?" &
                            " AND Payments.Refunded=true;"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, Con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpID)
                Cmd.Parameters.AddWithValue("[Freq]", PF)
                Cmd.Parameters.AddWithValue("[PerNo]", No)
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = CDecL("" & Rec!NoPayts)
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Sums one payments column, named by fld, for the employee from SD onwards with no upper date
    ''' bound. SUM over no rows yields null rather than 0, so the returned figure then rests on how
    ''' CDecS treats that value.
    ''' </summary>
    Private ReadOnly Property TotalValueAmount(ByVal con As OleDbConnection, ByVal EmpId As Long, ByVal SD As Date, ByVal fld As String) As Decimal
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Decimal = 0@
            Try
                ' fld is inserted into the SQL text because a column name cannot be a parameter.
                ' SqlFieldName rejects anything that is not a plain identifier.
                Dim sSQL As String = "SELECT SUM(payments." & SqlFieldName(fld) & ") AS Amt FROM payments" &
                            " WHERE payments.employeeID=? AND payments.PmtDate>=?"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpId)
                Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = CDecS("" & Rec!Amt)
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Sums a NILettersV column over the employee's payments from SD onwards. The INNER JOIN adds
    ''' every letter row of each payment, so a payment with two NI letters contributes both.
    ''' </summary>
    Private ReadOnly Property TotalNIValueAmount(ByVal con As OleDbConnection, ByVal EmpId As Long, ByVal SD As Date, ByVal fld As String) As Decimal
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Decimal = 0@
            Try
                Dim sSQL As String = "SELECT SUM(NILettersV." & SqlFieldName(fld) & ") AS Amt FROM payments" &
                            " INNER JOIN NILettersV ON NILettersV.paymentID = Payments.paymentID" &
                            " WHERE payments.employeeID=? AND payments.PmtDate>=?"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpId)
                Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = CDecS("" & Rec!Amt)
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Sums the payments column fld for the employee between SD and ED inclusive.
    ''' </summary>
    Private ReadOnly Property TotalValueAmountBetweenDates(ByVal con As OleDbConnection, ByVal EmpId As Long, ByVal SD As Date, ByVal ED As Date, ByVal fld As String) As Decimal
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Decimal = 0@
            Try
                Dim sSQL As String = "SELECT SUM(payments." & SqlFieldName(fld) & ") AS Amt FROM payments" &
                            " WHERE payments.employeeID=? AND payments.PmtDate>=? AND payments.PmtDate<=?"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpId)
                Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
                Cmd.Parameters.AddWithValue("[ED]", FormatXD(ED))
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = CDecS("" & Rec!Amt)
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Overload that also excludes payment PymtID from the sum. Example: totalling a period while
    ''' leaving out the payment currently being calculated, so its old value is not counted.
    ''' </summary>
    Private ReadOnly Property TotalValueAmountBetweenDates(ByVal con As OleDbConnection, ByVal EmpId As Long, ByVal SD As Date, ByVal ED As Date, ByVal fld As String, ByVal PymtID As Long) As Decimal
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Decimal = 0@
            Try
                Dim sSQL As String = "SELECT SUM(payments." & SqlFieldName(fld) & ") AS Amt FROM payments" &
                            " WHERE payments.employeeID=? AND payments.PmtDate>=? AND payments.PmtDate<=?" &
                            " AND Payments.PaymentID<>?;"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpId)
                Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
                Cmd.Parameters.AddWithValue("[ED]", FormatXD(ED))
                ' PymtID goes last because its ? mark follows the two date marks.
                Cmd.Parameters.AddWithValue("[PymtID]", PymtID)
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = CDecS("" & Rec!Amt)
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Sums a NILettersV column across the employee's live payments dated SD to ED inclusive, one
    ''' term per letter row.
    ''' </summary>
    Private ReadOnly Property _TotalNIValueAmountBetweenDates(ByVal con As OleDbConnection, ByVal EmpId As Long, ByVal SD As Date, ByVal ED As Date, ByVal fld As String) As Decimal
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Decimal = 0@
            Try
                Dim sSQL As String = "SELECT SUM(NILettersV." & SqlFieldName(fld) & ") AS Amt FROM payments" &
                            " INNER JOIN NILettersV ON NILettersV.paymentID = Payments.paymentID" &
                            " WHERE payments.employeeID=? AND payments.PmtDate>=? AND payments.PmtDate<=?"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpId)
                Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
                Cmd.Parameters.AddWithValue("[ED]", FormatXD(ED))
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = CDecS("" & Rec!Amt)
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Archive version of the NI total. Archived NI rows are matched on both paymentID and ArcID,
    ''' so rows that share a paymentID but belong to a different archive entry are not summed in.
    ''' </summary>
    Private ReadOnly Property _ArcTotalNIValueAmountBetweenDates(ByVal con As OleDbConnection, ByVal EmpId As Long, ByVal SD As Date, ByVal ED As Date, ByVal fld As String) As Decimal
        Get
            Dim Rec As OleDbDataReader = Nothing
            Dim ReturnVal As Decimal = 0@
            Try
                Dim sSQL As String = "SELECT SUM(ArcNILettersV." & SqlFieldName(fld) & ") AS Amt FROM Arcpayments" &
                            " INNER JOIN ArcNILettersV ON ArcNILettersV.paymentID = ArcPayments.paymentID AND ArcNILettersV.ArcID = ArcPayments.ArcID" &
                            " WHERE Arcpayments.employeeID=? AND Arcpayments.PmtDate>=? AND Arcpayments.PmtDate<=?"
                Dim Cmd As OleDbCommand = New OleDbCommand(sSQL, con)

                Cmd.Parameters.AddWithValue("[EmpID]", EmpId)
                Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
                Cmd.Parameters.AddWithValue("[ED]", FormatXD(ED))
                Rec = Cmd.ExecuteReader

                If Rec.Read Then
                    ReturnVal = CDecS("" & Rec!Amt)
                End If

                Rec.Close()
                Return ReturnVal
            Catch ex As Exception
                If Rec IsNot Nothing Then Rec.Close()
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Counts the employee's payments dated SD to ED inclusive that are not refunded. Refunded may
    ''' be null, 0 or False, and all three are treated as not refunded.
    ''' </summary>
    Private ReadOnly Property NoPaymentsNR(ByVal DB As OleDbConnection, ByVal employeeID As Long, ByVal SD As Date, ByVal ED As Date) As Long
        Get
            Dim ReturnValue As Long = 0
            Dim Cmd As OleDbCommand

            Cmd = New OleDbCommand("SELECT COUNT(paymentID) AS NoPayments FROM payments " &
                                   "WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?)) " &
                                   "AND ((payments.Refunded IS NULL) OR (payments.Refunded=0) OR (payments.Refunded=False));", DB)
            Cmd.Parameters.AddWithValue("[employeeID]", employeeID)
            Cmd.Parameters.AddWithValue("[SD]", FormatXD(SD))
            Cmd.Parameters.AddWithValue("[ED]", FormatXD(ED))
            Try

                Dim rd As OleDbDataReader

                rd = Cmd.ExecuteReader()
                If rd.Read Then
                    ReturnValue = CLongS(GetData(rd, "NoPayments"))
                End If
                rd.Close()
            Catch ex As Exception
                ' A failed query gives 0, the same as having no payments in range.
                ReturnValue = 0
            End Try
            Return ReturnValue
        End Get
    End Property

    ' Accepts only a plain column name before it is placed in SQL text
    Private Shared Function SqlFieldName(ByVal Name As String) As String
        ' The pattern allows only letters, digits and underscores, and not a leading digit.
        ' "GrossPay" passes, while "Gross Pay", "1Pay", Nothing or a string with brackets or a
        ' semicolon raise ArgumentException before any SQL is built.
        If Name Is Nothing OrElse Not Regex.IsMatch(Name, "^[A-Za-z_][A-Za-z0-9_]*$") Then
            Throw New ArgumentException("Invalid field name.")
        End If
        Return Name
    End Function

#End Region

#End Region

End Class
