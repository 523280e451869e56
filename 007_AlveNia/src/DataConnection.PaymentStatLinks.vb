' Reads and maintains payment records and the tables tied to them in an OleDb database. These
' include payment counts, links between payments and statutory schedule records (SchedRecPayt), NI
' letter rows, schedule and working-day rows, and the IsPaid flag on schedule records. Every
' member takes an open connection from its caller and builds commands with positional "?" markers,
' so parameters must be added in the same order as the markers appear. Reader-returning members
' hand back an open OleDbDataReader for the caller to close. IsStatRecYes combines GetStatRecs and
' GetSmallEmpStatRecRate into over/under flags per statutory pay type, and AddIdParameters turns
' comma-separated ID lists into markers for the update and delete helpers.
Imports System.Math
Imports System.Data.OleDb
Imports SolveTo
Imports SolveTo.UserMethods
Imports SolveTo.GlobalVars
Imports SolveTo.GlobalProcs
Imports DotNetVELROLIX.SharedItems

Partial Public Class DataConnection

    ''' <summary>
    ''' Counts payments for one employee that are dated SD to ED inclusive, have pay frequency PF
    ''' and have a period number at or above No, ignoring refunded rows (Refunded null, 0 or False).
    ''' Any query failure returns 0, so a caller cannot tell an error from having no payments.
    ''' </summary>
    Private ReadOnly Property NoPaymentsNR(DB As OleDbConnection, employeeID As Long, SD As Date, ED As Date, PF As String, Type As String, No As Integer) As Long
        Get
            NoPaymentsNR = 0
            Dim DESQL As String = ""
            ' Only the first letter of Type is checked, case-insensitively: "Weekly" or "w"
            ' compares WeekNo, and anything else compares MonthNo.
            If UCase(Left(Type, 1)) = "W" Then
                DESQL = "SELECT COUNT(paymentID) AS NoPayments FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?) AND ((payments.PayFreq)=?) AND ((payments.WeekNo)>=?)) AND ((payments.Refunded IS NULL) OR (payments.Refunded=0) OR (payments.Refunded=False));"
            Else
                DESQL = "SELECT COUNT(paymentID) AS NoPayments FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?) AND ((payments.PayFreq)=?) AND ((payments.MonthNo)>=?)) AND ((payments.Refunded IS NULL) OR (payments.Refunded=0) OR (payments.Refunded=False));"
            End If
            Dim CMD As OleDbCommand = New OleDbCommand(DESQL, DB)
            ' OleDb binds by position, not by name, so these five must stay in marker order:
            ' employee, start date, end date, frequency, period number.
            CMD.Parameters.AddWithValue("[employeeID]", employeeID)
            CMD.Parameters.AddWithValue("[SD]", SD)
            CMD.Parameters.AddWithValue("[ED]", ED)
            CMD.Parameters.AddWithValue("[PF]", PF)
            CMD.Parameters.AddWithValue("[PNO]", No)
            Try
                Dim DR As OleDbDataReader = CMD.ExecuteReader
                If DR.Read Then
                    ' A COUNT without GROUP BY returns one row, so this Read normally succeeds
                    ' even when nothing matches, giving 0.
                    NoPaymentsNR = CLongS(GetData(DR, "NoPayments"))
                End If
                DR.Close()
            Catch Exp As System.Exception
                NoPaymentsNR = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Counts every payment of the employee whose FPSSubmitted is 0, refunded or not; a null
    ''' FPSSubmitted does not satisfy "=0" in SQL, so such rows are not counted. Errors yield 0.
    ''' </summary>
    Private ReadOnly Property EmpNumberOfNonSubmittedRecords(DB As OleDb.OleDbConnection, empID As Long) As Integer
        Get
            EmpNumberOfNonSubmittedRecords = 0
            Dim CMD As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT Count(payments.paymentID) AS NoOfSub FROM payments WHERE (((payments.employeeID)=?) AND ((payments.FPSSubmitted)=0));", DB)
            CMD.Parameters.AddWithValue("[empID]", empID)
            Try
                Dim DR As OleDb.OleDbDataReader = CMD.ExecuteReader
                If DR.Read Then
                    EmpNumberOfNonSubmittedRecords = CIntS(GetData(DR, "NoOfSub"))
                End If
                DR.Close()
            Catch Exp As System.Exception
                EmpNumberOfNonSubmittedRecords = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Same count as EmpNumberOfNonSubmittedRecords, but it leaves out payments whose Refunded is
    ''' anything other than null or 0.
    ''' </summary>
    Private ReadOnly Property EmpNumberOfNonSubmittedNonRefRecords(DB As OleDb.OleDbConnection, empID As Long) As Integer
        Get
            EmpNumberOfNonSubmittedNonRefRecords = 0
            Dim CMD As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT Count(payments.paymentID) AS NoOfSub FROM payments WHERE (((payments.employeeID)=?) AND ((payments.FPSSubmitted)=0) AND ((payments.REfunded Is Null) OR (payments.REfunded=0)));", DB)
            CMD.Parameters.AddWithValue("[empID]", empID)
            Try
                Dim DR As OleDb.OleDbDataReader = CMD.ExecuteReader
                If DR.Read Then
                    EmpNumberOfNonSubmittedNonRefRecords = CIntS(GetData(DR, "NoOfSub"))
                End If
                DR.Close()
            Catch Exp As System.Exception
                EmpNumberOfNonSubmittedNonRefRecords = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the PmtDate of one payment as formatted by FormatXD, or an empty string when the ID
    ''' matches no row or the query fails.
    ''' </summary>
    Private ReadOnly Property PaymentDate(DB As OleDb.OleDbConnection, paytID As Long) As String
        Get
            PaymentDate = ""
            Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT payments.* FROM payments WHERE (((payments.paymentID)=?));", DB)
            cmd.Parameters.AddWithValue("[PaymentID]", paytID)
            Try
                Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader
                If dr.Read Then
                    PaymentDate = FormatXD(GetData(dr, "PmtDate"))
                End If
                dr.Close()
            Catch Exp As Exception
                PaymentDate = ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Removes the NILettersV rows of a single payment.
    ''' </summary>
    Private Sub DeleteNILettersV(ByVal Con As OleDbConnection, ByVal PaymentID As Long)
        Dim CMD As OleDbCommand = New OleDbCommand("DELETE * FROM NILettersV WHERE paymentID=?", Con)
        CMD.Parameters.AddWithValue("[paymentID]", PaymentID)
        CMD.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Removes every SchedRecPayt link of one payment. These are the rows that AddPaymentStatLinks
    ''' writes, keyed by paytID.
    ''' </summary>
    Private Sub DeletePaymentStatLinks(ByVal Con As OleDbConnection, ByVal PaymentID As Long)
        Dim CMD As OleDbCommand = New OleDbCommand("DELETE * FROM SchedRecPayt WHERE paytID=?", Con)
        CMD.Parameters.AddWithValue("[paymentID]", PaymentID)
        CMD.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Inserts one SchedRecPayt row per element of ID, pairing that schedule record ID with the
    ''' payment. A Nothing array adds nothing, and each element becomes its own row.
    ''' </summary>
    Private Sub AddPaymentStatLinks(ByVal Con As OleDbConnection, ByVal PaymentID As Long, ID() As String)
        If ID IsNot Nothing Then
            For i As Integer = 0 To UBound(ID, 1)
                ' A new command per element keeps the two positional parameters bound to this row
                ' only.
                Dim Cmd As OleDbCommand = New OleDbCommand("INSERT INTO SchedRecPayt(srID, paytID) VALUES(? ,?)", Con)
                Cmd.Parameters.AddWithValue("[srID]", ID(i))
                Cmd.Parameters.AddWithValue("[paymentID]", PaymentID)
                Cmd.ExecuteNonQuery()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Deletes NILettersV rows for every payment of every employee on the payroll, found through
    ''' the employees-payments join in the subquery.
    ''' </summary>
    Private Sub DeleteNILettersVOnPayrollID(ByVal Con As OleDbConnection, ByVal PayrollID As Long)
        Dim CMD As OleDbCommand = New OleDbCommand("DELETE * FROM NILettersV WHERE paymentID IN (SELECT payments.paymentID FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID WHERE employees.payrollID=?);", Con)
        CMD.Parameters.AddWithValue("[PayrollID]", PayrollID)
        CMD.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Payroll-wide counterpart of DeletePaymentStatLinks, removing the links of all payments that
    ''' belong to employees with this payrollID.
    ''' </summary>
    Private Sub DeletePaymentStatLinksOnPayrollID(ByVal Con As OleDbConnection, ByVal PayrollID As Long)
        Dim CMD As OleDbCommand = New OleDbCommand("DELETE * FROM SchedRecPayt WHERE paytID IN (SELECT payments.paymentID FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID WHERE employees.payrollID=?);", Con)
        CMD.Parameters.AddWithValue("[PayrollID]", PayrollID)
        CMD.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' True only when both the start date ESDt and the P45 date P45D fall inside the range that
    ''' GetTaxYrDate derives from the payment date PDt, bounds included. An empty PDt, ESDt or P45D
    ''' gives False, and a non-empty string that CDate cannot parse throws.
    ''' </summary>
    Private ReadOnly Property IsStartDateInTaxYear(ESDt As String, PDt As String, P45D As String) As Boolean
        Get
            IsStartDateInTaxYear = False
            Dim tyd As Date
            Dim tp45d As Date
            If PDt <> "" Then
                ' GetTaxYrDate fills tyd and tp45d, which serve as the lower and upper bounds in
                ' both tests below.
                GetTaxYrDate(CDate(PDt), tyd, tp45d)
                If ESDt <> "" Then
                    Dim sdt As Date = CDate(ESDt)
                    If tyd <= sdt And sdt <= tp45d Then
                        IsStartDateInTaxYear = True
                    End If
                End If
                ' The result is reset here so the P45 test must pass on its own; a start date in
                ' range with a missing or out-of-range P45 date ends as False.
                If IsStartDateInTaxYear Then
                    IsStartDateInTaxYear = False
                    If P45D <> "" Then
                        Dim pdd As Date = CDate(P45D)
                        If tyd <= pdd And pdd <= tp45d Then
                            IsStartDateInTaxYear = True
                        End If
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Derives a pay figure from one payment row. It takes pay after statutory deductions,
    ''' subtracts deductions from net pay, unpaid employee contributions, DEA, items subject to
    ''' Class 1 NIC and DRIncome, then adds the non-tax/NIC payment. For example, 1000 - 50 - 20 - 0
    ''' - 30 - 0 + 15 gives 915, returned as formatted by FormatC.
    ''' </summary>
    Protected Function GetPay(ByVal DR As OleDbDataReader) As String

        Dim CR As Decimal = GetDec(DR, "EmpeeContribnsPaid")
        Dim CRBNIC1 As Decimal = GetDec(DR, "ItemsSubjectToClass1NIC")
        Dim RT As Decimal = GetDec(DR, "StudentLoanRecovered")
        Dim DNP As Decimal = GetDec(DR, "DednsFromNetPay")
        Dim CP As Decimal = GetDec(DR, "EmpeeContribnsNotPaid")
        Dim PASD As Decimal = GetDec(DR, "PayAfterStatDedns")
        Dim NTNP As Decimal = GetDec(DR, "NonTaxOrNICPmt")
        Dim DEA As Decimal = GetDec(DR, "DEA")
        Dim DRI As Decimal = GetDec(DR, "DRIncome")

        Return FormatC((PASD - DNP - CP - DEA - CRBNIC1 - DRI) + NTNP)

    End Function

    ''' <summary>
    ''' Returns an open reader over all payments of one employee, earliest PmtDate first, with
    ''' paymentID breaking ties on the same date; the caller must close it.
    ''' </summary>
    Private ReadOnly Property EmploymentsRec(ByVal DB As OleDbConnection, ByVal eID As Long) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT payments.* FROM payments WHERE payments.employeeID=? ORDER BY payments.PmtDate, payments.paymentID;", DB)
            Cmd.Parameters.AddWithValue("[employeeID]", eID)
            Return Cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Reads SmallEmpStatRecRate of one payment as text. HasRec separates a missing payment from an
    ''' empty value, since it is True only when the row exists. On failure the reader is closed and
    ''' the exception rethrown.
    ''' </summary>
    Private Function GetSmallEmpStatRecRate(DB As OleDb.OleDbConnection, paymentID As Long, ByRef HasRec As Boolean) As String
        GetSmallEmpStatRecRate = ""
        Dim DR As OleDb.OleDbDataReader = Nothing
        HasRec = False
        Try
            Dim CMD As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT payments.SmallEmpStatRecRate FROM payments WHERE payments.paymentID=?;", DB)
            CMD.Parameters.AddWithValue("[PaymentID]", paymentID)
            DR = CMD.ExecuteReader
            If DR.Read Then
                ' Concatenating with "" turns a DBNull field into an empty string instead of
                ' throwing.
                GetSmallEmpStatRecRate = "" & DR("SmallEmpStatRecRate")
                HasRec = True
            End If
            DR.Close()
        Catch Exp As System.Exception
            If DR IsNot Nothing Then
                DR.Close()
            End If
            Throw Exp
        End Try
    End Function

    ''' <summary>
    ''' Splits IDs on commas, adds one Long parameter per trimmed part and returns the matching
    ''' marker list for an IN clause. Names come from the current parameter count: with one
    ''' parameter already present, "5, 7" adds ID1=5 and ID2=7 and returns "?, ?". A part that CLng
    ''' cannot convert throws.
    ''' </summary>
    Private Function AddIdParameters(ByVal Cmd As OleDbCommand, ByVal IDs As String) As String
        Dim Marks As String = ""
        For Each Part As String In Split(IDs, ",")
            If Marks <> "" Then
                Marks = Marks & ", "
            End If
            Marks = Marks & "?"
            ' Any parameter already on Cmd must have its "?" before the IN list in the SQL text,
            ' because binding is positional.
            Cmd.Parameters.AddWithValue("[ID" & Cmd.Parameters.Count & "]", CLng(Trim(Part)))
        Next
        Return Marks
    End Function

    ''' <summary>
    ''' Marks the schedule records in B as unpaid and then those in A as paid. Because A is applied
    ''' second, an ID present in both arrays ends up paid.
    ''' </summary>
    Private Sub SetIsPaidFlags(ByVal Con As OleDbConnection, ByVal B() As String, ByVal A() As String, ByVal Typ As String)
        SetIsPaidFlags(Con, B, Typ, False)
        SetIsPaidFlags(Con, A, Typ, True)
    End Sub

    ''' <summary>
    ''' Sets IsPaid to "1" or "0" on every SchedRec whose schRecID is listed in A. Empty elements
    ''' are skipped, and an array that is Nothing or holds only empty strings runs no update.
    ''' </summary>
    Private Sub SetIsPaidFlags(ByVal con As OleDbConnection, ByVal A() As String, ByVal Typ As String, ByVal IsPaid As Boolean)
        ' Any failure here, including a non-numeric ID, is passed on to the caller.
        Try
            If A IsNot Nothing Then
                Dim SID As String = ""
                ' Joins the non-empty elements into a list such as "3, 8, 12", which
                ' AddIdParameters splits again into typed parameters.
                For b As Integer = 0 To UBound(A, 1)
                    If A(b) <> "" Then
                        If SID <> "" Then
                            SID = SID & ", "
                        End If
                        SID = SID & A(b)
                    End If
                Next
                If SID <> "" Then
                    Dim SQL As String = ""
                    Dim cmd As OleDb.OleDbCommand
                    cmd = New OleDb.OleDbCommand("", con)
                    If IsPaid Then
                        ' The IsPaid value is added before the ID parameters because its "?" comes
                        ' first in the UPDATE text.
                        cmd.Parameters.AddWithValue("IsPaid", "1")
                    Else
                        cmd.Parameters.AddWithValue("IsPaid", "0")
                    End If
                    SQL = "UPDATE SchedRec SET IsPaid=? WHERE schRecID IN (" & AddIdParameters(cmd, SID) & ")"
                    cmd.CommandText = SQL
                    cmd.ExecuteNonQuery()
                End If
            End If
        Catch Exp As System.Exception
            Throw Exp
        End Try
    End Sub

    ''' <summary>
    ''' True when any payment of employee emp is linked through SchedRecPayt and SchedRec to the
    ''' Statutory record whose statID is id and whose StatType is Typ. Only the first row is read;
    ''' failures close the reader and rethrow.
    ''' </summary>
    Private Function IsStatPaytLinked(ByVal con As OleDbConnection, ByVal Typ As String, ByVal pr As Integer, ByVal emp As Integer, ByVal id As String) As Boolean
        IsStatPaytLinked = False
        Dim DR As OleDbDataReader = Nothing
        Try
            Dim CMD As OleDbCommand = New OleDbCommand("SELECT SchedRecPayt.srID FROM ((SchedRecPayt INNER JOIN payments ON payments.paymentID = SchedRecPayt.paytID) INNER JOIN SchedRec  ON SchedRec.schRecID = SchedRecPayt.srID ) INNER JOIN Statutory ON Statutory.statID = SchedRec.statID WHERE Statutory.statID=? AND Statutory.StatType=? AND payments.employeeID=?;", con)
            CMD.Parameters.AddWithValue("ID", id)
            CMD.Parameters.AddWithValue("TYPE", Typ)
            CMD.Parameters.AddWithValue("EMP", emp)
            DR = CMD.ExecuteReader
            If DR.Read Then
                IsStatPaytLinked = True
            End If
            DR.Close()
            DR = Nothing
        Catch Exp As System.Exception
            If DR IsNot Nothing Then
                DR.Close()
            End If
            Throw Exp
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as IsStatPaytLinked, with StatType fixed to "SSP".
    ''' </summary>
    Private Function IsSSPPaytLinked(ByVal con As OleDbConnection, ByVal pr As Integer, ByVal emp As Integer, ByVal id As String) As Boolean
        IsSSPPaytLinked = False
        Dim DR As OleDbDataReader = Nothing
        Try
            Dim CMD As OleDbCommand = New OleDbCommand("SELECT SchedRecPayt.srID FROM ((SchedRecPayt INNER JOIN payments ON payments.paymentID = SchedRecPayt.paytID) INNER JOIN SchedRec  ON SchedRec.schRecID = SchedRecPayt.srID ) INNER JOIN Statutory ON Statutory.statID = SchedRec.statID WHERE Statutory.statID=? AND Statutory.StatType=? AND payments.employeeID=?;", con)
            CMD.Parameters.AddWithValue("ID", id)
            CMD.Parameters.AddWithValue("TYPE", "SSP")
            CMD.Parameters.AddWithValue("EMP", emp)
            DR = CMD.ExecuteReader
            If DR.Read Then
                IsSSPPaytLinked = True
            End If
            DR.Close()
            DR = Nothing
        Catch Exp As System.Exception
            If DR IsNot Nothing Then
                DR.Close()
            End If
            Throw Exp
        End Try
    End Function

    ''' <summary>
    ''' Like IsStatPaytLinked, but it matches the schedule record itself (schRecID = id) rather than
    ''' its parent statutory record. It tells whether that one schedule line has any link to a
    ''' payment of emp with the given type.
    ''' </summary>
    Private Function IsStatPaytSRLinked(ByVal con As OleDbConnection, ByVal Typ As String, ByVal pr As Integer, ByVal emp As Integer, ByVal id As Integer) As Boolean
        IsStatPaytSRLinked = False
        Dim DR As OleDbDataReader = Nothing
        Try
            Dim CMD As OleDbCommand = New OleDbCommand("SELECT SchedRecPayt.srID FROM payments INNER JOIN ((Statutory INNER JOIN SchedRec ON Statutory.statID = SchedRec.statID) INNER JOIN SchedRecPayt ON SchedRec.schRecID = SchedRecPayt.srID) ON payments.paymentID = SchedRecPayt.paytID WHERE SchedRec.schRecID=? AND Statutory.StatType=? AND payments.employeeID=?;", con)
            CMD.Parameters.AddWithValue("ID", id)
            CMD.Parameters.AddWithValue("TYPE", Typ)
            CMD.Parameters.AddWithValue("EMP", emp)
            DR = CMD.ExecuteReader
            If DR.Read Then
                IsStatPaytSRLinked = True
            End If
            DR.Close()
            DR = Nothing
        Catch Exp As System.Exception
            If DR IsNot Nothing Then
                DR.Close()
            End If
            Throw Exp
        End Try
    End Function

    ''' <summary>
    ''' Removes schedule records of one statutory record. An empty SRIDS deletes all of them;
    ''' otherwise only the listed IDs are kept. For example, statID 12 with "3, 4" deletes every
    ''' SchedRec of 12 except 3 and 4.
    ''' </summary>
    Private Sub DeleteSchedRecs(ByVal Con As OleDbConnection, ByVal statID As Long, ByVal SRIDS As String)
        If SRIDS = "" Then
            Dim CMD As OleDbCommand = New OleDbCommand("DELETE * FROM SchedRec WHERE StatID=?", Con)
            CMD.Parameters.AddWithValue("[statID]", statID)
            CMD.ExecuteNonQuery()
        Else
            Dim CMD As OleDbCommand = New OleDbCommand("", Con)
            ' statID is added first because its "?" precedes the NOT IN list in the command text.
            CMD.Parameters.AddWithValue("[statID]", statID)
            CMD.CommandText = "DELETE * FROM SchedRec WHERE StatID=? AND schRecID NOT IN (" & AddIdParameters(CMD, SRIDS) & ")"
            CMD.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Same keep-list deletion as DeleteSchedRecs, applied to WorkingDays rows keyed by wdID.
    ''' </summary>
    Private Sub DeleteWorkingDays(ByVal Con As OleDbConnection, ByVal statID As Long, ByVal wdids As String)
        If wdids = "" Then
            Dim CMD As OleDbCommand = New OleDbCommand("DELETE * FROM WorkingDays WHERE StatID=?", Con)
            CMD.Parameters.AddWithValue("[statID]", statID)
            CMD.ExecuteNonQuery()
        Else
            Dim CMD As OleDbCommand = New OleDbCommand("", Con)
            CMD.Parameters.AddWithValue("[statID]", statID)
            CMD.CommandText = "DELETE * FROM WorkingDays WHERE StatID=? AND wdID NOT IN (" & AddIdParameters(CMD, wdids) & ")"
            CMD.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Open reader over the Statutory row matching both ID and type, so a statID stored under
    ''' another type returns no row; the caller closes it.
    ''' </summary>
    Private ReadOnly Property StatutoryRec(ByVal DB As OleDbConnection, ByVal statID As Long, ByVal StatTyp As String) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT Statutory.* FROM Statutory WHERE Statutory.statID=? AND Statutory.StatType=?;", DB)
            Cmd.Parameters.AddWithValue("[statID]", statID)
            Cmd.Parameters.AddWithValue("[StatTyp]", StatTyp)
            Return Cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Open reader over the date and option columns of every statutory record of one type for one
    ''' employee.
    ''' </summary>
    Private ReadOnly Property StatRecsForEmpl(ByVal DB As OleDbConnection, ByVal empID As Long, ByVal StatTyp As String) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT Statutory.statID, Statutory.CalcForBirth, Statutory.CalcForAdpoption, Statutory.IntSMPStartDate, Statutory.SelectedPeriodStartDate, Statutory.StartDate, Statutory.PIWFrom, Statutory.ExpectedDOB, Statutory.DateMatchNotified, Statutory.BabyDueDate, Statutory.PIWTo FROM Statutory WHERE Statutory.StatType=? AND Statutory.employeeID=?;", DB)
            Cmd.Parameters.AddWithValue("[StatTyp]", StatTyp)
            Cmd.Parameters.AddWithValue("[empID]", empID)
            Return Cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Open reader over all schedule records belonging to one statutory record.
    ''' </summary>
    Private ReadOnly Property SchedForStat(ByVal DB As OleDbConnection, ByVal statID As Long) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT SchedRec.* FROM SchedRec WHERE SchedRec.statID=?;", DB)
            Cmd.Parameters.AddWithValue("[statID]", statID)
            Return Cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Open reader over all working-day rows belonging to one statutory record.
    ''' </summary>
    Private ReadOnly Property WorkingDaysForStat(ByVal DB As OleDbConnection, ByVal statID As Long) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT WorkingDays.* FROM WorkingDays WHERE WorkingDays.statID=?;", DB)
            Cmd.Parameters.AddWithValue("[statID]", statID)
            Return Cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Open reader that joins each statutory record of the given type for the employee to its
    ''' schedule lines, one row per SchedRec with its dates, amount and IsPaid flag.
    ''' </summary>
    Private ReadOnly Property Schedules(ByVal DB As OleDbConnection, ByVal empID As Long, ByVal StatTyp As String) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT Statutory.StatType, SchedRec.schRecID, SchedRec.statID, SchedRec.StartDate, SchedRec.EndDate, SchedRec.Amount, SchedRec.IsPaid FROM Statutory INNER JOIN SchedRec ON Statutory.statID = SchedRec.statID WHERE Statutory.employeeID=? AND Statutory.StatType=?;", DB)
            Cmd.Parameters.AddWithValue("[empID]", empID)
            Cmd.Parameters.AddWithValue("[StatTyp]", StatTyp)
            Return Cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Open reader over the year-to-date statutory pay totals of every payment in the payroll dated
    ''' StartDate to EndDate inclusive. The two dates are bound as FormatXD strings rather than Date
    ''' values.
    ''' </summary>
    Private ReadOnly Property StatPaytValues(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal StartDate As Date, ByVal EndDate As Date) As OleDbDataReader
        Get
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT payments.paymentID, payments.SSPYTD, payments.SMPYTD, payments.OSPPYTD, payments.SAPYTD, payments.ASPPYTD, payments.ShPPYTD, payments.SPBPYTD, payments.SNCPYTD, payments.PmtDate FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID WHERE employees.payrollID=? AND payments.PmtDate>=? And payments.PmtDate<=?;", DB)
            Cmd.Parameters.AddWithValue("[prID]", prID)
            Cmd.Parameters.AddWithValue("[StartDt]", FormatXD(StartDate))
            Cmd.Parameters.AddWithValue("[endDt]", FormatXD(EndDate))
            Return Cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Open reader giving StatType and the two NIC threshold flags of every statutory record linked
    ''' to the payment. A record linked through several schedule lines appears once per line.
    ''' </summary>
    Private Function GetStatRecs(ByVal con As OleDbConnection, ByVal PaytID As Long) As OleDbDataReader
        Dim CMD As OleDbCommand = New OleDbCommand("SELECT Statutory.StatType, Statutory.TotalAnnC1NICLTETH, Statutory.TotalAnnC1NICGTTH FROM SchedRecPayt INNER JOIN (Statutory INNER JOIN SchedRec ON Statutory.statID = SchedRec.statID) ON SchedRecPayt.srID = SchedRec.schRecID WHERE SchedRecPayt.paytID=?;", con)
        CMD.Parameters.AddWithValue("[PaytID]", PaytID)
        Return CMD.ExecuteReader
    End Function

    ''' <summary>
    ''' Derives over/under flags for one payment and each statutory pay type from its linked
    ''' statutory records, falling back to the payment's SmallEmpStatRecRate. Over and under flags
    ''' are set independently, so both can end True for one type.
    ''' </summary>
    Private Sub IsStatRecYes(ByVal con As OleDbConnection, ByVal PaytID As Long, ByRef IsOverSER_SMP As Boolean, ByRef IsUnderSER_SMP As Boolean, ByRef IsOverSER_OSPP As Boolean, ByRef IsUnderSER_OSPP As Boolean, ByRef IsOverSER_ASPP As Boolean, ByRef IsUnderSER_ASPP As Boolean, ByRef IsOverSER_SAP As Boolean, ByRef IsUnderSER_SAP As Boolean, ByRef IsOverSER_ShPP As Boolean, ByRef IsUnderSER_ShPP As Boolean, ByRef IsOverSER_SPBP As Boolean, ByRef IsUnderSER_SPBP As Boolean, ByRef IsOverSER_SNCP As Boolean, ByRef IsUnderSER_SNCP As Boolean)
        IsOverSER_SMP = False : IsUnderSER_SMP = False
        IsOverSER_OSPP = False : IsUnderSER_OSPP = False
        IsOverSER_ASPP = False : IsUnderSER_ASPP = False
        IsOverSER_SAP = False : IsUnderSER_SAP = False
        IsOverSER_ShPP = False : IsUnderSER_ShPP = False
        IsOverSER_SPBP = False : IsUnderSER_SPBP = False
        IsOverSER_SNCP = False : IsUnderSER_SNCP = False
        ' Each type marker stays True until a linked record of that type is seen. SNCP_SPBP stays
        ' True only while no linked row at all has been read.
        Dim SMP As Boolean = True, OSPP As Boolean = True, ASPP As Boolean = True, SAP As Boolean = True, ShPP As Boolean = True, SNCP_SPBP As Boolean = True
        Dim DR As OleDbDataReader = Nothing
        Try
            Dim Str As String
            DR = GetStatRecs(con, PaytID)

            Do While DR.Read
                ' Any row clears SNCP_SPBP, even one whose StatType matches no case below, such as
                ' SSP.
                SNCP_SPBP = False
                ' StatType is upper-cased, so a stored "ShPP" matches "SHPP". Flags are only ever
                ' set to True, so if several linked rows share a type, one True value is enough.
                Select Case UCase("" & DR("StatType"))
                    Case "SMP"
                        Str = "" & DR("TotalAnnC1NICGTTH")
                        If SToB(Str) Then
                            IsOverSER_SMP = True
                        End If
                        Str = "" & DR("TotalAnnC1NICLTETH")
                        If SToB(Str) Then
                            IsUnderSER_SMP = True
                        End If
                        SMP = False
                    Case "OSPP"
                        Str = "" & DR("TotalAnnC1NICGTTH")
                        If SToB(Str) Then
                            IsOverSER_OSPP = True
                        End If
                        Str = "" & DR("TotalAnnC1NICLTETH")
                        If SToB(Str) Then
                            IsUnderSER_OSPP = True
                        End If
                        OSPP = False
                    Case "ASPP"
                        Str = "" & DR("TotalAnnC1NICGTTH")
                        If SToB(Str) Then
                            IsOverSER_ASPP = True
                        End If
                        Str = "" & DR("TotalAnnC1NICLTETH")
                        If SToB(Str) Then
                            IsUnderSER_ASPP = True
                        End If
                        ASPP = False
                    Case "SAP"
                        Str = "" & DR("TotalAnnC1NICGTTH")
                        If SToB(Str) Then
                            IsOverSER_SAP = True
                        End If
                        Str = "" & DR("TotalAnnC1NICLTETH")
                        If SToB(Str) Then
                            IsUnderSER_SAP = True
                        End If
                        SAP = False
                    Case "SHPP"
                        Str = "" & DR("TotalAnnC1NICGTTH")
                        If SToB(Str) Then
                            IsOverSER_ShPP = True
                        End If
                        Str = "" & DR("TotalAnnC1NICLTETH")
                        If SToB(Str) Then
                            IsUnderSER_ShPP = True
                        End If
                        ShPP = False
                End Select
            Loop
            DR.Close() : DR = Nothing

            Dim Str2 As String
            Dim HasRec As Boolean
            ' With no linked records, every type marker is still True, so the rate alone decides.
            ' If SToB reads the rate as true, all seven under flags are set; otherwise all seven
            ' over flags are set. A missing payment row leaves every flag False.
            If SNCP_SPBP Then
                HasRec = False
                Str2 = GetSmallEmpStatRecRate(con, PaytID, HasRec)
                If HasRec Then
                    If SToB(Str2) Then
                        If SMP Then
                            IsUnderSER_SMP = True
                        End If
                        If OSPP Then
                            IsUnderSER_OSPP = True
                        End If
                        If ASPP Then
                            IsUnderSER_ASPP = True
                        End If
                        If SAP Then
                            IsUnderSER_SAP = True
                        End If
                        If ShPP Then
                            IsUnderSER_ShPP = True
                        End If
                        IsUnderSER_SPBP = True
                        IsUnderSER_SNCP = True
                    Else
                        If SMP Then
                            IsOverSER_SMP = True
                        End If
                        If OSPP Then
                            IsOverSER_OSPP = True
                        End If
                        If ASPP Then
                            IsOverSER_ASPP = True
                        End If
                        If SAP Then
                            IsOverSER_SAP = True
                        End If
                        If ShPP Then
                            IsOverSER_ShPP = True
                        End If
                        IsOverSER_SPBP = True
                        IsOverSER_SNCP = True
                    End If
                End If
            Else
                ' With linked records, SMP through ShPP keep what the rows gave, and only SPBP and
                ' SNCP come from the rate. For example, one SMP row with only TotalAnnC1NICGTTH
                ' true and a true rate gives IsOverSER_SMP, IsUnderSER_SPBP and IsUnderSER_SNCP.
                HasRec = False
                Str2 = GetSmallEmpStatRecRate(con, PaytID, HasRec)
                If HasRec Then
                    If SToB(Str2) Then
                        IsUnderSER_SPBP = True
                        IsUnderSER_SNCP = True
                    Else
                        IsOverSER_SPBP = True
                        IsOverSER_SNCP = True
                    End If
                End If
            End If

        Catch Exp As System.Exception
            ' Closes a reader left open by a failure inside the loop before rethrowing.
            If DR IsNot Nothing Then
                DR.Close()
            End If
            Throw Exp
        End Try
    End Sub

End Class
