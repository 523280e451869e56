' Reads payroll, employee, payment, P32, submission and NEST auto-enrolment data through OleDb
' commands, and makes a few updates. Most members return an open OleDbDataReader, which the caller
' must read and close before reusing the connection for another reader. The scalar members open a
' reader, read at most one row, close it and return a default when nothing matches. OleDb binds
' '?' placeholders by position, not by name, so the order of each AddWithValue call has to match
' the order of the placeholders in its SQL.
Imports System.Data.OleDb
Imports AlveNia.GlobalProcs

Partial Public Class DataConnection

    'FPS list
    Private ReadOnly Property FPSPayrollsList(DB As OleDbConnection) As OleDbDataReader
        Get
            ' Returns each payroll ID once if it has at least one employee with a leaving date
            ' whose leaving is not yet submitted (leaveDateSubmitted null or 0), or who has any
            ' payment whose FPSSubmitted is null or 0. The same filter appears in
            ' FPSPayrollTYEDList and NoFPSEmployee, so change all three together.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT DISTINCT payrollID FROM Employees WHERE ((Not (Employees.leaveDate) Is Null) AND ((Employees.leaveDateSubmitted) Is Null Or (Employees.leaveDateSubmitted)=0)) OR (((Employees.employeeID) In (SELECT employeeID FROM Payments WHERE payments.FPSSubmitted Is Null Or payments.FPSSubmitted=0)));", DB)
            Return Command.ExecuteReader
        End Get
    End Property

    Private ReadOnly Property FPSPayrollTYEDList(DB As OleDbConnection) As OleDbDataReader
        Get
            ' Uses the same pending-FPS filter as FPSPayrollsList, but joins to Payrolls and
            ' returns each distinct current tax-year end date of the matching payrolls.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT DISTINCT Payrolls.CurrTaxYrEndDate FROM Employees INNER JOIN Payrolls ON Employees.PayrollID=Payrolls.PayrollID WHERE ((Not (Employees.leaveDate) Is Null) AND ((Employees.leaveDateSubmitted) Is Null Or (Employees.leaveDateSubmitted)=0)) OR (((Employees.employeeID) In (SELECT employeeID FROM Payments WHERE payments.FPSSubmitted Is Null Or payments.FPSSubmitted=0)));", DB)
            Return Command.ExecuteReader
        End Get
    End Property

    'employers record
    Private ReadOnly Property PayrollRec(DB As OleDbConnection, prID As Long) As OleDbDataReader
        Get
            ' Returns the full payrolls row, or no rows, for one payroll ID.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT payrolls.* FROM payrolls WHERE (((payrolls.payrollID)=?));", DB)
            Command.Parameters.AddWithValue("[prID]", prID)
            Return Command.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Returns Def when the payroll does not exist or its CurrTaxYrEndDate is null. For example, an
    ''' unknown prID gives Def back unchanged.
    ''' </summary>
    Private ReadOnly Property CurrTaxYearEndDate(DB As OleDbConnection, prID As Long, Def As Date) As Date
        Get
            Dim Res As Date = Def
            Dim Command As OleDbCommand = New OleDbCommand("SELECT payrolls.CurrTaxYrEndDate FROM payrolls WHERE (((payrolls.payrollID)=?));", DB)
            Command.Parameters.AddWithValue("[prID]", prID)
            Dim DR As OleDbDataReader = Command.ExecuteReader
            If DR.Read Then
                Dim ord As Integer = DR.GetOrdinal("CurrTaxYrEndDate")
                If Not DR.IsDBNull(ord) Then
                    Res = DR.GetDateTime(ord)
                End If
            End If
            DR.Close()
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' This write-only overload differs from the getter only by its parameter list. The date is
    ''' passed through SolveTo.GlobalProcs.FormatXD before binding, and the value is added before
    ''' prID to match SET ? ... WHERE ?.
    ''' </summary>
    Private WriteOnly Property CurrTaxYearEndDate(DB As OleDbConnection, prID As Long) As Date
        Set(ByVal value As Date)
            Dim Command As OleDbCommand = New OleDbCommand("UPDATE payrolls SET CurrTaxYrEndDate = ? WHERE (((payrolls.payrollID)=?));", DB)
            Command.Parameters.AddWithValue("[TYSD]", SolveTo.GlobalProcs.FormatXD(value))
            Command.Parameters.AddWithValue("[prID]", prID)
            Command.ExecuteNonQuery()
        End Set
    End Property

    'report/submission specific
    Private ReadOnly Property NoFPSEmployee(DB As OleDbConnection) As Long
        Get
            Dim NoRecs As Long = 0
            ' Counts employee rows that match the pending-FPS filter. Any exception also gives 0,
            ' so a result of 0 can mean either no pending employees or a failed query.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT Count(*) AS NoRecs FROM Employees WHERE ((Not (Employees.leaveDate) Is Null) AND ((Employees.leaveDateSubmitted) Is Null Or (Employees.leaveDateSubmitted)=0)) OR (((Employees.employeeID) In (SELECT employeeID FROM Payments WHERE payments.FPSSubmitted Is Null Or payments.FPSSubmitted=0)));", DB)
            Try
                Dim DR As OleDbDataReader = Command.ExecuteReader
                If DR.Read Then
                    NoRecs = CLongS(GetData(DR, "NoRecs"))
                End If
                DR.Close()
            Catch ex As Exception
                NoRecs = 0

            End Try
            Return NoRecs
        End Get
    End Property

    'P32 related
    Private ReadOnly Property P32sList(DB As OleDbConnection, prID As Long) As OleDbDataReader
        Get
            ' Returns every P32s row stored for the payroll, in whatever order the database gives.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT P32s.* FROM P32s WHERE (((P32s.payrollID)=?));", DB)
            Command.Parameters.AddWithValue("[prID]", prID)
            Return Command.ExecuteReader
        End Get
    End Property

    Private ReadOnly Property P32Rec(DB As OleDbConnection, prID As Long, TYSD As Date, MonthNo As Long) As OleDbDataReader
        Get
            ' Finds one P32 row by payroll, tax-year start date and month number. The date is
            ' formatted with FormatXD before binding, and the three values are added in the same
            ' order as the placeholders.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT P32s.* FROM P32s WHERE (((P32s.payrollID)=?) AND ((P32s.TYStartDate)=?) AND ((P32s.MonthNo)=?));", DB)
            Command.Parameters.AddWithValue("[prID]", prID)
            Command.Parameters.AddWithValue("[TYSD]", FormatXD(TYSD))
            Command.Parameters.AddWithValue("[MNTHNO]", MonthNo)
            Return Command.ExecuteReader
        End Get
    End Property

    'submission specific
    Private ReadOnly Property GetExistingSubID(DB As OleDbConnection, prID As Long, Typ As String, FN As String) As Long
        Get
            Dim ID As Long = 0
            ' Finds a submission by type, sender and XML file name, with the payroll ID compared
            ' against SenderID. Only the first matching row is read. The result is 0 when there is
            ' no match or the query throws.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT submissions.subID FROM submissions WHERE submissions.SubmissionType=? AND submissions.SenderID=? AND submissions.xmlFile=?;", DB)
            Command.Parameters.AddWithValue("[TYP]", Typ)
            Command.Parameters.AddWithValue("[SID]", prID)
            Command.Parameters.AddWithValue("[FN]", FN)
            Try
                Dim DR As OleDbDataReader = Command.ExecuteReader
                If DR.Read Then
                    ID = CDecL(GetData(DR, "subID"))
                End If
                DR.Close()
            Catch ex As Exception
                ID = 0

            End Try
            Return ID
        End Get
    End Property

    Private ReadOnly Property SenderIDForSub(DB As OleDbConnection, subID As Long) As Long
        Get
            Dim ID As Long = 0
            ' Does the reverse lookup: from a submission ID to the SenderID it was stored with.
            ' The result is 0 when the ID is missing or on error.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT submissions.SenderID FROM submissions WHERE submissions.subID=?;", DB)
            Command.Parameters.AddWithValue("[SID]", subID)
            Try
                Dim DR As OleDbDataReader = Command.ExecuteReader
                If DR.Read Then
                    ID = CDecL(GetData(DR, "SenderID"))
                End If
                DR.Close()
            Catch ex As Exception
                ID = 0

            End Try
            Return ID
        End Get
    End Property

    Private ReadOnly Property EmployeesPFID(DB As OleDbConnection, empID As Long, prId As Long) As Long
        Get
            Dim PFID As Long = 0
            Dim DR As OleDbDataReader = Nothing
            Try
                ' Looks up the PrevFigures row for this employee and payroll. The result is 0 when
                ' none exists. On error the reader is closed if it was opened, and the exception
                ' is swallowed.
                Dim Command As OleDbCommand = New OleDbCommand("SELECT pfID FROM PrevFigures WHERE empID=? AND prID=?;", DB)
                Command.Parameters.AddWithValue("[employeeID]", empID)
                Command.Parameters.AddWithValue("[prId]", prId)
                DR = Command.ExecuteReader
                If DR.Read Then
                    PFID = CDecL(GetText(DR, "pfID"))
                End If
                DR.Close()
                DR = Nothing
            Catch ex As Exception
                If DR IsNot Nothing Then
                    DR.Close()
                End If
                DR = Nothing
            End Try
            Return PFID
        End Get
    End Property

    'employees list
    Private ReadOnly Property EmployeesList(DB As OleDbConnection, prID As Long) As OleDbDataReader
        Get
            ' Lists a payroll's employees sorted by surname, then first and second forename. The
            ' selected columns are the ones BuildEmpRec and IsValidLeaver read.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT employees.employeeID, employees.PaymentToNonInd, employees.Fore1, employees.Fore2, employees.Sur, employees.Initials AS Initials, employees.leaveDate, employees.leaveDateSubmitted, employees.PayId FROM employees WHERE (((employees.payrollID)=?)) ORDER BY employees.Sur ASC, employees.Fore1 ASC, employees.Fore2 ASC;", DB)
            Command.Parameters.AddWithValue("[prID]", prID)
            Return Command.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' Builds the WHERE clause and the parameter arrays in step, so the index of each value matches
    ''' the position of its placeholder. For example, WkNo "12" with an empty NINO gives
    ''' "payrollID=? AND PayId LIKE [?]" with values prID and "12%".
    ''' </summary>
    Private ReadOnly Property EmployeesList(DB As OleDbConnection, prID As Long, WkNo As String, NINO As String, All As Boolean) As OleDbDataReader
        Get
            Dim SQLB As String = "SELECT employees.employeeID, employees.PaymentToNonInd, employees.Fore1, employees.Fore2, employees.Sur, employees.Initials AS Initials, employees.leaveDate, employees.leaveDateSubmitted, employees.PayId FROM employees"
            Dim SQLW As String = " WHERE (((employees.payrollID)=?))"
            Dim SQLO As String = " ORDER BY employees.Sur ASC, employees.Fore1 ASC, employees.Fore2 ASC;"
            Dim Prms() As String = Nothing
            Dim PNames() As String = Nothing
            Dim NoPrms As Integer = 0

            ' Prms is a String array, so prID is bound as its string form.
            ReDim Preserve Prms(NoPrms)
            ReDim Preserve PNames(NoPrms)
            Prms(NoPrms) = prID
            PNames(NoPrms) = "[prID]"
            NoPrms += 1
            If WkNo <> "" Then
                ' The trailing % appended below makes this a prefix match on PayId. The NINO
                ' filter further down works the same way.
                SQLW = SQLW & " AND employees.PayId LIKE [?]"
                ReDim Preserve Prms(NoPrms)
                ReDim Preserve PNames(NoPrms)
                Prms(NoPrms) = WkNo & "%"
                PNames(NoPrms) = "[PayId]"
                NoPrms += 1
            End If
            If NINO <> "" Then
                SQLW = SQLW & " AND employees.NINO LIKE [?]"
                ReDim Preserve Prms(NoPrms)
                ReDim Preserve PNames(NoPrms)
                Prms(NoPrms) = NINO & "%"
                PNames(NoPrms) = "[NINO]"
                NoPrms += 1
            End If
            Dim Command As OleDbCommand = New OleDbCommand(SQLB & SQLW & SQLO, DB)
            For ind As Integer = 0 To NoPrms - 1
                Command.Parameters.AddWithValue(PNames(ind), Prms(ind))
            Next
            Return Command.ExecuteReader
        End Get
    End Property

    'submission creation
    Private ReadOnly Property FullEmployeesList(DB As OleDbConnection, prID As Long) As OleDbDataReader
        Get
            ' The LEFT JOIN keeps employees who have no PrevFigures row; their PrevFigures columns
            ' come back null.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT employees.*, PrevFigures.* FROM employees LEFT JOIN PrevFigures ON employees.employeeID = PrevFigures.empID WHERE (((employees.payrollID)=?));", DB)
            Command.Parameters.AddWithValue("[prID]", prID)
            Return Command.ExecuteReader
        End Get
    End Property

    'submission creation
    Private ReadOnly Property ToBeSubmitedEmployeesList(DB As OleDbConnection, prID As Long) As OleDbDataReader
        Get
            ' Unites leavers whose leaving is not submitted with employees who have unsubmitted
            ' payments, both limited to the payroll. UNION drops duplicate rows, so an employee in
            ' both sets appears once when the rows are identical. Every value bound here is the
            ' same prID.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT employees.*, PrevFigures.* FROM employees LEFT JOIN PrevFigures ON employees.employeeID = PrevFigures.empID WHERE (((employees.payrollID)=[ParamprID]) AND (Not (employees.leaveDate) Is Null) AND ((employees.leaveDateSubmitted) Is Null Or (employees.leaveDateSubmitted)=0)) UNION SELECT employees.*, PrevFigures.* FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) LEFT JOIN PrevFigures ON employees.employeeID = PrevFigures.empID WHERE (((payments.FPSSubmitted) Is Null Or (payments.FPSSubmitted)=0) AND ((employees.payrollID)=[ParamprID]));", DB)
            Command.Parameters.AddWithValue("[prID1]", prID)
            Command.Parameters.AddWithValue("[prID2]", prID)
            Command.Parameters.AddWithValue("[prID3]", prID)
            Return Command.ExecuteReader
        End Get
    End Property

    'submission creation
    Private ReadOnly Property EmployeeRec(DB As OleDbConnection, employeeID As Long) As OleDbDataReader
        Get
            ' Returns a single employee together with its PrevFigures columns. GetEmpDates reads
            ' this reader.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT employees.*, PrevFigures.* FROM employees LEFT JOIN PrevFigures ON employees.employeeID = PrevFigures.empID WHERE (((employees.employeeID)=[?]));", DB)
            Command.Parameters.AddWithValue("[employeeID]", employeeID)
            Return Command.ExecuteReader
        End Get
    End Property

    'employee selection
    Private Function IsValidLeaver(DR As OleDbDataReader, IncLeaver As Boolean) As Boolean
        ' Returns False only when leavers are excluded, the row has a leaving date, and
        ' leaveDateSubmitted converts to true. For example, IncLeaver False with a leave date and
        ' leaveDateSubmitted set gives False; with IncLeaver True, every row gives True.
        Dim Res As Boolean = True
        If Not IncLeaver AndAlso GetData(DR, "leaveDate") <> "" Then
            If SToB(GetData(DR, "leaveDateSubmitted")) Then
                Res = False
            End If
        End If
        Return Res
    End Function

    Private Function BuildEmpRec(DR As OleDbDataReader) As String
        Dim F1, F2, In1 As String
        Dim Res As String
        ' For a payment to a non-individual, the forenames and initials stay empty, so the result
        ' is the surname alone.
        Dim Obs As Boolean = SToB(GetText(DR, "PaymentToNonInd"))
        F1 = "" : F2 = "" : In1 = ""
        If Not Obs Then
            F1 = GetText(DR, "Fore1")
            F2 = GetText(DR, "Fore2")
            AddString(F1, F2, " ")
            In1 = GetText(DR, "Initials")
        End If
        ' Starts from the surname and appends with a ", " separator the combined forenames, or the
        ' initials when there are no forenames.
        Res = GetText(DR, "Sur")
        If F1 <> "" Then
            AddString(Res, F1, ", ")
        Else
            AddString(Res, In1, ", ")
        End If
        Return Res
    End Function

    Private Function IsValidEmp(T As String, SS As String) As Boolean
        ' An empty search string accepts every name. Otherwise InStr with CompareMethod.Text must
        ' return 1, which means a case-insensitive prefix match. For example, T "Smith, Ann" with
        ' SS "smi" gives 1 and True, while SS "ith" gives 3 and False.
        Dim Res As Boolean = True
        If SS <> "" Then
            If InStr(T, SS, CompareMethod.Text) <> 1 Then
                Res = False
            End If
        End If
        Return Res
    End Function

    Private ReadOnly Property PrevPaymenttDate(DB As OleDbConnection, empID As Long, SD As String, PD As String, payt As Long) As String
        Get
            Dim Pdt As String = ""
            ' Looks for non-refunded payments for the employee dated from SD up to PD, leaving out
            ' payment payt. The result is sorted newest first, so the single row read is the
            ' latest date. The result is "" when nothing matches or the query fails.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT Max(payments.PmtDate) AS PrevPmtDate FROM payments WHERE (((payments.Refunded) Is Null Or (payments.Refunded)=0)) GROUP BY payments.employeeID, payments.PmtDate, payments.paymentID HAVING (((Max(payments.PmtDate))>=?) AND ((payments.employeeID)=?) AND ((payments.PmtDate)<=?) AND ((payments.paymentID)<>?)) ORDER BY payments.PmtDate DESC;", DB)
            Command.Parameters.AddWithValue("[SD]", SD)
            Command.Parameters.AddWithValue("[empID]", empID)
            Command.Parameters.AddWithValue("[PD]", PD)
            Command.Parameters.AddWithValue("[paytID]", payt)
            Try
                Dim DR As OleDbDataReader = Command.ExecuteReader
                If DR.Read Then
                    Pdt = FormatXD(GetData(DR, "PrevPmtDate"))

                End If
                DR.Close()
            Catch ex As Exception
                Pdt = ""

            End Try
            Return Pdt
        End Get

    End Property


    'submission creation
    Private Sub GetEmpDates(DB As OleDbConnection, empID As Long, ByRef BNC As Boolean, ByRef P45LD As String, ByRef P45TT As Decimal, ByRef P45TP As Decimal, ByRef PFTDTYD As String, ByRef PFTDT As Decimal, ByRef PFTDG As Decimal)
        ' Every output is reset first, so an unknown employee yields False, empty strings and zero
        ' decimals; Nothing assigned to a Decimal is 0.
        Dim DR As OleDbDataReader = EmployeeRec(DB, empID)
        BNC = False
        P45LD = ""
        P45TT = Nothing
        P45TP = Nothing
        PFTDTYD = ""
        PFTDG = Nothing
        PFTDT = Nothing
        ' Copies the non-cumulative basis flag, the P45 leaving date and totals, and the
        ' previous-figures tax-year end date and totals. Dates go through FormatXD and amounts
        ' through CDecS.
        If DR.Read Then
            BNC = SToB(GetText(DR, "BasisNonCumulative"))
            P45LD = FormatXD(GetText(DR, "P45LeavingDate"))
            P45TP = CDecS(GetText(DR, "P45TotalPay"))
            P45TT = CDecS(GetText(DR, "P45TotalTax"))
            PFTDTYD = FormatXD(GetText(DR, "PFTDTaxYearEndDate"))
            PFTDG = CDecS(GetText(DR, "PFTDGross"))
            PFTDT = CDecS(GetText(DR, "PFTDTax"))
        End If
        DR.Close()
    End Sub

    'submission creation
    Private ReadOnly Property PaymentSummary(DB As OleDbConnection, eID As Long, SD As Date) As OleDbDataReader
        Get
            ' Returns the employee's payments from SD onward, ordered by date and then paymentID
            ' so that payments on the same day keep a stable order. Unlike most queries here, SD
            ' is bound as a Date rather than through FormatXD.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT payments.PmtDate, payments.MonthNo, payments.WeekNo, payments.TaxablePay, payments.TaxDeductedOrRefunded FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?)) ORDER BY payments.PmtDate, payments.paymentID;", DB)
            Command.Parameters.AddWithValue("[employeeID]", eID)
            Command.Parameters.AddWithValue("[StartDate]", SD)
            Return Command.ExecuteReader
        End Get
    End Property

    Private Sub UpdateHours(Con As OleDbConnection, prID As Long, HWFrom As String, HWTo As String)
        ' Replaces one HoursWorked value with another for every employee in the payroll that
        ' currently holds HWFrom. The values are added in the order SET, payrollID, old value.
        Dim Command As OleDbCommand = New OleDbCommand("UPDATE Employees SET HoursWorked=? WHERE payrollID=? AND HoursWorked=?", Con)
        Command.Parameters.AddWithValue("[HWTo]", HWTo)
        Command.Parameters.AddWithValue("[payrollID]", prID)
        Command.Parameters.AddWithValue("[HWFrom]", HWFrom)
        Command.ExecuteNonQuery()
    End Sub

    Private Function GetNestEmpID(con As OleDbConnection, EmpRef As String, CreateIfMissing As Boolean) As Long
        Dim DR As OleDbDataReader = Nothing
        ' -1 is the result when the reference is not found and CreateIfMissing is False.
        Dim Res As Long = -1
        Try
            Dim Command As OleDbCommand = New OleDbCommand("SELECT NESTEmployers.NESTEmployerID, NESTEmployers.NESTEmployerReferenceNumber FROM NESTEmployers WHERE NESTEmployers.NESTEmployerReferenceNumber=?;", con)
            Command.Parameters.AddWithValue("NESTEmployerReferenceNumber", EmpRef)
            DR = Command.ExecuteReader
            If DR.Read Then
                ' Concatenating with an empty string turns a null ID into "" before the
                ' conversion.
                Res = CDecL(CStr("") & DR("NESTEmployerID"))
            End If
            DR.Close()
            DR = Nothing
            ' Res of 0 or less covers both the not-found result (-1) and a stored ID of 0.
            If Res <= 0 Then
                If CreateIfMissing Then
                    Command = New OleDbCommand("INSERT INTO NESTEmployers(NESTEmployerReferenceNumber) VALUES(?);", con)
                    Command.Parameters.AddWithValue("NESTEmployerReferenceNumber", EmpRef)
                    Command.ExecuteNonQuery()
                    ' After the insert, the ID is taken from the class's default property, read
                    ' with this connection.
                    Res = CDecL(Me(con))
                End If
            End If

        Catch ex As Exception
            ' Closes the reader if it is still open, then rethrows, so callers see lookup and
            ' insert failures.
            If DR IsNot Nothing Then
                DR.Close()
            End If
            Throw ex
        End Try

        Return Res

    End Function

    'NEST employers
    Private ReadOnly Property NESTEmployerList(DB As OleDbConnection, OrgName As String, empRef As String) As OleDbDataReader
        Get
            Dim Command As OleDbCommand
            Dim SQLB As String
            Dim SQLW As String
            Dim SQLO As String

            ' Picks one of four query shapes depending on which filters are non-empty. The
            ' organisation name is matched as a prefix, and the reference number is matched
            ' anywhere within the value.
            SQLB = "SELECT NESTEmployers.NESTEmployerID, NESTEmployers.OrganizationName, NESTEmployers.NESTEmployerReferenceNumber FROM NESTEmployers"
            SQLW = ""
            SQLO = " ORDER BY NESTEmployers.OrganizationName ASC"
            ' When both filters are given, the name parameter is added before the reference to
            ' match the placeholder order.
            If OrgName <> "" And empRef <> "" Then
                SQLW = " WHERE NESTEmployers.OrganizationName LIKE ? AND  NESTEmployers.NESTEmployerReferenceNumber LIKE ?"
                Command = New OleDbCommand(SQLB & SQLW & SQLO, DB)
                Command.Parameters.AddWithValue("[OrgName]", OrgName & "%")
                Command.Parameters.AddWithValue("[empRef]", "%" & empRef & "%")
            ElseIf OrgName <> "" Then
                SQLW = " WHERE NESTEmployers.OrganizationName LIKE ?"
                Command = New OleDbCommand(SQLB & SQLW & SQLO, DB)
                Command.Parameters.AddWithValue("[OrgName]", OrgName & "%")
            ElseIf empRef <> "" Then
                SQLW = " WHERE NESTEmployers.NESTEmployerReferenceNumber LIKE ?"
                Command = New OleDbCommand(SQLB & SQLW & SQLO, DB)
                Command.Parameters.AddWithValue("[empRef]", "%" & empRef & "%")
            Else
                Command = New OleDbCommand(SQLB & SQLO, DB)
            End If
            Return Command.ExecuteReader
        End Get
    End Property

    'NEST employers list PR
    Private ReadOnly Property NESTEmployerListPR(DB As OleDbConnection, OrgName As String, empRef As String) As OleDbDataReader
        Get
            Dim Command As OleDbCommand
            Dim SQLB, SQLW, SQLO As String

            ' Follows the same four-way filter pattern as NESTEmployerList, but against payroll
            ' names and AutoEnrolment references. The inner join means only payrolls that have an
            ' AutoEnrolment row are listed.
            SQLB = "SELECT payrolls.payrollID, payrolls.payrollName, AutoEnrolment.NESTEmpRef, AutoEnrolment.NESTUserID, AutoEnrolment.NESTPassword FROM payrolls INNER JOIN AutoEnrolment ON payrolls.payrollID = AutoEnrolment.PayrollID"
            SQLW = ""
            SQLO = " ORDER BY payrolls.payrollName ASC;"
            If OrgName <> "" And empRef <> "" Then
                SQLW = " WHERE payrolls.payrollName LIKE ? AND  AutoEnrolment.NESTEmpRef LIKE ?"
                Command = New OleDbCommand(SQLB & SQLW & SQLO, DB)
                Command.Parameters.AddWithValue("[OrgName]", OrgName & "%")
                Command.Parameters.AddWithValue("[empRef]", "%" & empRef & "%")
            ElseIf OrgName <> "" Then
                SQLW = " WHERE payrolls.payrollName LIKE ?"
                Command = New OleDbCommand(SQLB & SQLW & SQLO, DB)
                Command.Parameters.AddWithValue("[OrgName]", OrgName & "%")
            ElseIf empRef <> "" Then
                SQLW = " WHERE AutoEnrolment.NESTEmpRef LIKE ?"
                Command = New OleDbCommand(SQLB & SQLW & SQLO, DB)
                Command.Parameters.AddWithValue("[empRef]", "%" & empRef & "%")
            Else
                Command = New OleDbCommand(SQLB & SQLO, DB)
            End If
            Return Command.ExecuteReader
        End Get
    End Property

    Private ReadOnly Property NestEmployerRec(DB As OleDbConnection, nestID As Long) As OleDbDataReader
        Get
            ' Returns every column of one NESTEmployers row by its ID.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT NESTEmployers.* FROM NESTEmployers WHERE (((NESTEmployers.NESTEmployerID)=?));", DB)
            Command.Parameters.AddWithValue("[nestID]", nestID)
            Return Command.ExecuteReader
        End Get
    End Property


    'AE XML file creation
    Private ReadOnly Property AutoEnrolementRec(DB As OleDbConnection, prID As Long) As OleDbDataReader
        Get
            ' Returns the AutoEnrolment row or rows for a payroll. HasAutoEnrolementRec relies on
            ' this to test whether a row exists.
            Dim Command As OleDbCommand = New OleDbCommand("SELECT AutoEnrolment.*  FROM AutoEnrolment WHERE AutoEnrolment.PayrollID=?;", DB)
            Command.Parameters.AddWithValue("[prID]", prID)
            Return Command.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' True only when at least one AutoEnrolment row is read. Any exception closes the reader if it
    ''' was opened and gives False.
    ''' </summary>
    Private ReadOnly Property HasAutoEnrolementRec(DB As OleDbConnection, prID As Long) As Boolean
        Get
            Dim DR As OleDbDataReader = Nothing
            Dim Res As Boolean = False
            Try
                DR = AutoEnrolementRec(DB, prID)
                If DR.Read Then
                    Res = True
                End If
                DR.Close()
            Catch ex As Exception
                If DR IsNot Nothing Then
                    DR.Close()
                End If
            End Try
            Return Res
        End Get
    End Property

    Private ReadOnly Property AutoEnrolementPaymentRecs(DB As OleDbConnection, prID As Long, SDt As Date, EDt As Date) As OleDbDataReader
        Get
            ' Joins each payment in the date range to its employee, returning auto-enrolment
            ' status, contribution and opt-out columns.
            Dim SQLB As String = "SELECT employees.employeeID, payments.PmtDate, payments.AENonPaytReason, payments.AEStat, employees.Sur, employees.NINO, employees.PayId, payments.AEPensionable, payments.AEEmployeeContDed, payments.AEEmployerContDed, payments.AEFLPenEarnEmpeeCont, employees.leaveDate, employees.AEOptOutRef, employees.AEOptOutFormSub FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID"
            ' Both date bounds are inclusive and are formatted with FormatXD before binding.
            Dim SQLW As String = " WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?))"
            ' Ordering by employee ID keeps each employee's payments together for the caller.
            Dim SQLO As String = " ORDER BY employees.employeeID ASC;"
            Dim Command As OleDbCommand = New OleDbCommand(SQLB & SQLW & SQLO, DB)
            Command.Parameters.AddWithValue("[prID]", prID)
            Command.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
            Command.Parameters.AddWithValue("[endDate]", FormatXD(EDt))
            Return Command.ExecuteReader
        End Get
    End Property


End Class
