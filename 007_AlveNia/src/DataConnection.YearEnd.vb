' Saves year-end P60 data and gathers per-employee figures for a payroll run, using OleDb commands
' on the connection that Connection returns. Each insert method builds its statement with an
' SQLBuilder and runs it. It then reads IDENTITY on the same connection, and that key becomes the
' foreign key of the next level: a yearEnds row, then its P60s rows, then each P60's P60NILandV
' rows. No transaction wraps the inserts, so a failure part way leaves the earlier rows in the
' tables. Every method closes the connection on both the success and the error path, and shows
' errors in a message box instead of throwing. GetRunPayrollData reads the employee list first,
' then runs two payment lookups for each collected employee, closing each reader before the next
' command.
Imports SolveTo
Imports System.Data.OleDb
Partial Public Class DataConnection

    ''' <summary>
    ''' Writes one yearEnds row for payroll prID dated Dt, then a P60s row per element of R, each
    ''' followed by its NI letter rows. Each insert is its own statement, so after a failure the
    ''' rows already written remain; the error is shown in a message box and False is returned.
    ''' </summary>
    Public Function CreateP60Recs(prID As Long, Dt As Date, R() As P60Rec) As Boolean
        ' RetVal stays False unless the whole sequence finishes; it is set True only after the
        ' last loop and the close.
        Dim RetVal As Boolean = False
        Dim Conn As OleDbConnection = Nothing 'Open Connection
        Try
            ' Conn is assigned inside the Try so the Catch can close whatever connection was
            ' obtained; if Connection gives Nothing, nothing is written and False is returned
            ' without any message.
            Conn = Connection
            If IsNothing(Conn) = False Then
                'Create a new Year End record
                Dim NewRec As New SQLBuilder
                ' The yearEnds row links payroll prID to the tax year end; Dt is passed through
                ' FormatXD before AddD takes it.
                NewRec.TableName = "yearEnds"
                NewRec.IDName = "yearEndID"
                NewRec.IDValue = CStr(0)
                NewRec.IsInsert = True
                NewRec.AddN("payrollID", CStr(prID), True)
                NewRec.AddD("taxYearEndDate", FormatXD(Dt), True)
                ' BuildStatements supplies the SQL text and SetParameters then binds the collected
                ' values onto this same command, so both calls must use one builder and come in
                ' this order before ExecuteNonQuery.
                Dim yCmd As New OleDbCommand(NewRec.BuildStatements, Conn)
                NewRec.SetParameters(yCmd)
                yCmd.ExecuteNonQuery()
                ' The new yearEnds key is read right after its insert and before any P60 insert
                ' runs on Conn; it is kept as a string because it goes straight to AddN as each
                ' P60's yearEndID.
                Dim YeID As String = IDENTITY(Conn)
                'Then add the p60's
                For i = 0 To UBound(R)
                    NewRec = New SQLBuilder
                    NewRec.TableName = "P60s"
                    NewRec.IDName = "P60ID"
                    NewRec.IDValue = CStr(0)
                    NewRec.IsInsert = True
                    NewRec.AddN("yearEndID", YeID, True)
                    NewRec.AddN("EmployeeID", R(i).EmployeeID, True)
                    NewRec.Add("NINO", R(i).NINO, True)
                    NewRec.Add("ForenamesOrInitials", R(i).ForenamesOrInitials, True)
                    NewRec.Add("Surname", R(i).Surname, True)
                    NewRec.Add("PayID", R(i).PayID, True)
                    NewRec.Add("AddressLine1", R(i).Line1, True)
                    NewRec.Add("AddressLine2", R(i).Line2, True)
                    NewRec.Add("AddressLine3", R(i).Line3, True)
                    NewRec.Add("AddressLine4", R(i).Line4, True)
                    NewRec.Add("UKPostcode", R(i).UKPostcode, True)
                    NewRec.Add("ForeignCountry", R(i).ForeignCountry, True)
                    NewRec.AddN("PayinPrevEmployment", R(i).PayinPrevEmployment, True)
                    NewRec.AddN("TaxInPrevEmployment", R(i).TaxInPrevEmployment, True)
                    NewRec.AddN("PayInThisEmployment", R(i).PayInThisEmployment, True)
                    NewRec.AddN("TaxinThisEmployment", R(i).TaxinThisEmployment, True)
                    NewRec.AddN("TotalPayForYear", R(i).TotalPayForYear, True)
                    NewRec.AddN("TotalTaxForYear", R(i).TotalTaxForYear, True)
                    NewRec.Add("FinalTaxCode", R(i).FinalTaxCode, True)
                    NewRec.AddB("Week1", R(i).Week1, True)
                    NewRec.AddB("Month1", R(i).Month1, True)
                    NewRec.AddN("StudentLoanDeductions", R(i).StudentLoanDeductions, True)
                    NewRec.AddN("PGLoan", R(i).PGLoanDeductions, True)

                    NewRec.AddN("SSPYTD", R(i).SSPYTD, True)
                    NewRec.AddN("SMPYTD", R(i).SMPYTD, True)
                    NewRec.AddN("OSPPYTD", R(i).OSPPYTD, True)
                    NewRec.AddN("SAPYTD", R(i).SAPYTD, True)
                    NewRec.AddN("ASPPYTD", R(i).ASPPYTD, True)
                    NewRec.AddN("ShPPYTD", R(i).ShPPYTD, True)
                    NewRec.AddN("SPBPYTD", R(i).SPBPYTD, True)
                    NewRec.AddN("SNCPYTD", R(i).SNCPYTD, True)
                    ' P60id stays 0 when CanExecute is False, which skips both the insert and the
                    ' NI rows for this element without stopping the loop or changing the result.
                    ' For example, with three elements where the second cannot execute, two P60s
                    ' rows are written and True is still returned.
                    Dim P60id As Long = 0
                    If NewRec.CanExecute Then
                        yCmd = New OleDbCommand(NewRec.BuildStatements, Conn)
                        NewRec.SetParameters(yCmd)
                        yCmd.ExecuteNonQuery()
                        P60id = CLng(IDENTITY(Conn))
                    End If
                    ' NI rows are written only under a P60 whose key was obtained, so none are
                    ' added without a parent row.
                    If P60id > 0 Then
                        'and now add the NILetters and Values for this P60
                        For j As Integer = 0 To R(i).NICount - 1
                            Dim ValRec As New SQLBuilder
                            ValRec.TableName = "P60NILandV"
                            ValRec.IDName = "P60NILnVID"
                            ValRec.IDValue = CStr(0)
                            ValRec.IsInsert = True
                            ValRec.Add("P60ID", CStr(P60id), True)
                            ValRec.Add("NILetter", R(i).NILs(j).NILetter, True)
                            ValRec.AddN("LEL", R(i).NILs(j).LEL, True)
                            ValRec.AddN("LELtoPT", R(i).NILs(j).LELtoPT, True)
                            ValRec.AddN("PTtoUAP", R(i).NILs(j).PTtoUAP, True)
                            ValRec.AddN("UAPtoUEL", R(i).NILs(j).UAPtoUEL, True)
                            ValRec.AddN("EmployeeNIC", R(i).NILs(j).EmployeeNIC, True)
                            ' A new command is built for each NI row, so each statement gets only
                            ' the parameters of its own builder.
                            yCmd = New OleDbCommand(ValRec.BuildStatements, Conn)
                            ValRec.SetParameters(yCmd)
                            yCmd.ExecuteNonQuery()
                        Next j
                    End If
                Next i
                If IsNothing(Conn) = False Then Conn.Close()
                ' True is reached only after every P60 and NI insert has run and the connection
                ' has been closed.
                RetVal = True
            End If
        Catch ex As Exception
            ' Rows inserted before the failure stay in the tables; the Catch only closes the
            ' connection and shows the message, leaving RetVal False.
            If IsNothing(Conn) = False Then Conn.Close()
            MsgBox(ex.Message)
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Same as the overload above, but it also passes back the new year-end ID in IDV. IDV is set
    ''' right after the year-end insert, so it holds the ID even if a later P60 insert fails.
    ''' </summary>
    Public Function CreateP60Recs(prID As Long, Dt As Date, R() As P60Rec, ByRef IDV As String) As Boolean
        Dim RetVal As Boolean = False
        Dim Conn As OleDbConnection = Nothing 'Open Connection
        Try
            Conn = Connection
            If IsNothing(Conn) = False Then
                'Create a new Year End record
                Dim NewRec As New SQLBuilder
                NewRec.TableName = "yearEnds"
                NewRec.IDName = "yearEndID"
                NewRec.IDValue = CStr(0)
                NewRec.IsInsert = True
                NewRec.AddN("payrollID", CStr(prID), True)
                NewRec.AddD("taxYearEndDate", FormatXD(Dt), True)
                Dim yCmd As New OleDbCommand(NewRec.BuildStatements, Conn)
                NewRec.SetParameters(yCmd)
                yCmd.ExecuteNonQuery()
                Dim YeID As String = IDENTITY(Conn)
                ' IDV is assigned before the loop, so after a later failure the caller still has
                ' the yearEnds key of the rows already written. If Connection gives Nothing or the
                ' yearEnds insert throws, IDV keeps the value the caller passed in.
                IDV = YeID
                'Then add the p60's
                For i = 0 To UBound(R)
                    NewRec = New SQLBuilder
                    NewRec.TableName = "P60s"
                    NewRec.IDName = "P60ID"
                    NewRec.IDValue = CStr(0)
                    NewRec.IsInsert = True
                    NewRec.AddN("yearEndID", YeID, True)
                    NewRec.AddN("EmployeeID", R(i).EmployeeID, True)
                    NewRec.Add("NINO", R(i).NINO, True)
                    NewRec.Add("ForenamesOrInitials", R(i).ForenamesOrInitials, True)
                    NewRec.Add("Surname", R(i).Surname, True)
                    NewRec.Add("PayID", R(i).PayID, True)
                    NewRec.Add("AddressLine1", R(i).Line1, True)
                    NewRec.Add("AddressLine2", R(i).Line2, True)
                    NewRec.Add("AddressLine3", R(i).Line3, True)
                    NewRec.Add("AddressLine4", R(i).Line4, True)
                    NewRec.Add("UKPostcode", R(i).UKPostcode, True)
                    NewRec.Add("ForeignCountry", R(i).ForeignCountry, True)
                    NewRec.AddN("PayinPrevEmployment", R(i).PayinPrevEmployment, True)
                    NewRec.AddN("TaxInPrevEmployment", R(i).TaxInPrevEmployment, True)
                    NewRec.AddN("PayInThisEmployment", R(i).PayInThisEmployment, True)
                    NewRec.AddN("TaxinThisEmployment", R(i).TaxinThisEmployment, True)
                    NewRec.AddN("TotalPayForYear", R(i).TotalPayForYear, True)
                    NewRec.AddN("TotalTaxForYear", R(i).TotalTaxForYear, True)
                    NewRec.Add("FinalTaxCode", R(i).FinalTaxCode, True)
                    NewRec.AddB("Week1", R(i).Week1, True)
                    NewRec.AddB("Month1", R(i).Month1, True)
                    NewRec.AddN("StudentLoanDeductions", R(i).StudentLoanDeductions, True)
                    NewRec.AddN("PGLoan", R(i).PGLoanDeductions, True)

                    NewRec.AddN("SSPYTD", R(i).SSPYTD, True)
                    NewRec.AddN("SMPYTD", R(i).SMPYTD, True)
                    NewRec.AddN("OSPPYTD", R(i).OSPPYTD, True)
                    NewRec.AddN("SAPYTD", R(i).SAPYTD, True)
                    NewRec.AddN("ASPPYTD", R(i).ASPPYTD, True)
                    NewRec.AddN("ShPPYTD", R(i).ShPPYTD, True)
                    NewRec.AddN("SPBPYTD", R(i).SPBPYTD, True)
                    NewRec.AddN("SNCPYTD", R(i).SNCPYTD, True)

                    Dim P60id As Long = 0
                    If NewRec.CanExecute Then
                        yCmd = New OleDbCommand(NewRec.BuildStatements, Conn)
                        NewRec.SetParameters(yCmd)
                        yCmd.ExecuteNonQuery()
                        P60id = CLng(IDENTITY(Conn))
                    End If
                    If P60id > 0 Then
                        'and now add the NILetters and Values for this P60
                        For j As Integer = 0 To R(i).NICount - 1
                            Dim ValRec As New SQLBuilder
                            ValRec.TableName = "P60NILandV"
                            ValRec.IDName = "P60NILnVID"
                            ValRec.IDValue = CStr(0)
                            ValRec.IsInsert = True
                            ValRec.Add("P60ID", CStr(P60id), True)
                            ValRec.Add("NILetter", R(i).NILs(j).NILetter, True)
                            ValRec.AddN("LEL", R(i).NILs(j).LEL, True)
                            ValRec.AddN("LELtoPT", R(i).NILs(j).LELtoPT, True)
                            ValRec.AddN("PTtoUAP", R(i).NILs(j).PTtoUAP, True)
                            ValRec.AddN("UAPtoUEL", R(i).NILs(j).UAPtoUEL, True)
                            ValRec.AddN("EmployeeNIC", R(i).NILs(j).EmployeeNIC, True)
                            yCmd = New OleDbCommand(ValRec.BuildStatements, Conn)
                            ValRec.SetParameters(yCmd)
                            yCmd.ExecuteNonQuery()
                        Next j
                    End If
                Next i
                If IsNothing(Conn) = False Then Conn.Close()
                RetVal = True
            End If
        Catch ex As Exception
            If IsNothing(Conn) = False Then Conn.Close()
            MsgBox(ex.Message)
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Inserts only the yearEnds row for payroll prID dated Dt and returns its new key, which has
    ''' the type SaveNewP60Rec takes as yeID.
    ''' </summary>
    Public Function CreateYEarEnd(prID As Long, Dt As Date) As Long
        Dim RetVal As Long = 0
        ' -1 marks failure. It is returned when Connection gives Nothing, or when the insert or
        ' the key read throws, because RetVal is replaced only once the key has been converted.
        RetVal = -1
        Dim Conn As OleDbConnection = Nothing 'Open Connection
        Try
            Conn = Connection
            If IsNothing(Conn) = False Then
                'Create a new Year End record
                Dim NewRec As New SQLBuilder
                NewRec.TableName = "yearEnds"
                NewRec.IDName = "yearEndID"
                NewRec.IDValue = CStr(0)
                NewRec.IsInsert = True
                NewRec.AddN("payrollID", CStr(prID), True)
                NewRec.AddD("taxYearEndDate", FormatXD(Dt), True)
                Dim yCmd As New OleDbCommand(NewRec.BuildStatements, Conn)
                NewRec.SetParameters(yCmd)
                yCmd.ExecuteNonQuery()
                ' The IDENTITY string goes through CDecL into the Long result; if that throws,
                ' RetVal keeps -1 and the Catch shows the message.
                RetVal = CDecL(IDENTITY(Conn))
                ' Conn is already known not to be Nothing inside this branch, so it is closed here
                ' without a check.
                Conn.Close()
            End If
        Catch ex As Exception
            If IsNothing(Conn) = False Then Conn.Close()
            MsgBox(ex.Message)
        End Try
        Return RetVal
    End Function


    ''' <summary>
    ''' Adds one P60s row and its NI letter rows under an existing yearEnds key, with the same
    ''' column mapping as CreateP60Recs. True means the steps completed, even when CanExecute was
    ''' False and nothing was inserted; False means an exception was caught and shown.
    ''' </summary>
    Public Function SaveNewP60Rec(R As P60Rec, yeID As Long) As Boolean
        Dim RetVal As Boolean = False
        Dim Conn As OleDbConnection = Nothing 'Open Connection
        Try
            Conn = Connection
            If IsNothing(Conn) = False Then


                Dim NewRec As New SQLBuilder
                NewRec.TableName = "P60s"
                NewRec.IDName = "P60ID"
                NewRec.IDValue = CStr(0)
                NewRec.IsInsert = True
                ' yeID is not checked here; it must be the key of an existing yearEnds row, such
                ' as the value CreateYEarEnd returns.
                NewRec.AddN("yearEndID", CStr(yeID), True)
                NewRec.AddN("EmployeeID", R.EmployeeID, True)
                NewRec.Add("NINO", R.NINO, True)
                NewRec.Add("ForenamesOrInitials", R.ForenamesOrInitials, True)
                NewRec.Add("Surname", R.Surname, True)
                NewRec.Add("PayID", R.PayID, True)
                NewRec.Add("AddressLine1", R.Line1, True)
                NewRec.Add("AddressLine2", R.Line2, True)
                NewRec.Add("AddressLine3", R.Line3, True)
                NewRec.Add("AddressLine4", R.Line4, True)
                NewRec.Add("UKPostcode", R.UKPostcode, True)
                NewRec.Add("ForeignCountry", R.ForeignCountry, True)
                NewRec.AddN("PayinPrevEmployment", R.PayinPrevEmployment, True)
                NewRec.AddN("TaxInPrevEmployment", R.TaxInPrevEmployment, True)
                NewRec.AddN("PayInThisEmployment", R.PayInThisEmployment, True)
                NewRec.AddN("TaxinThisEmployment", R.TaxinThisEmployment, True)
                NewRec.AddN("TotalPayForYear", R.TotalPayForYear, True)
                NewRec.AddN("TotalTaxForYear", R.TotalTaxForYear, True)
                NewRec.Add("FinalTaxCode", R.FinalTaxCode, True)
                NewRec.AddB("Week1", R.Week1, True)
                NewRec.AddB("Month1", R.Month1, True)
                NewRec.AddN("StudentLoanDeductions", R.StudentLoanDeductions, True)
                NewRec.AddN("PGLoan", R.PGLoanDeductions, True)

                NewRec.AddN("SSPYTD", R.SSPYTD, True)
                NewRec.AddN("SMPYTD", R.SMPYTD, True)
                NewRec.AddN("OSPPYTD", R.OSPPYTD, True)
                NewRec.AddN("SAPYTD", R.SAPYTD, True)
                NewRec.AddN("ASPPYTD", R.ASPPYTD, True)
                NewRec.AddN("ShPPYTD", R.ShPPYTD, True)
                NewRec.AddN("SPBPYTD", R.SPBPYTD, True)
                NewRec.AddN("SNCPYTD", R.SNCPYTD, True)
                Dim P60id As Long = 0
                ' As in the batch version, a builder that cannot execute leaves P60id at 0, so no
                ' NI rows follow and the method still returns True.
                If NewRec.CanExecute Then
                    Dim yCmd As New OleDbCommand(NewRec.BuildStatements, Conn)
                    NewRec.SetParameters(yCmd)
                    yCmd.ExecuteNonQuery()
                    P60id = CLng(IDENTITY(Conn))
                End If
                If P60id > 0 Then
                    'and now add the NILetters and Values for this P60
                    For j As Integer = 0 To R.NICount - 1
                        Dim ValRec As New SQLBuilder
                        ValRec.TableName = "P60NILandV"
                        ValRec.IDName = "P60NILnVID"
                        ValRec.IDValue = CStr(0)
                        ValRec.IsInsert = True
                        ValRec.Add("P60ID", CStr(P60id), True)
                        ValRec.Add("NILetter", R.NILs(j).NILetter, True)
                        ValRec.AddN("LEL", R.NILs(j).LEL, True)
                        ValRec.AddN("LELtoPT", R.NILs(j).LELtoPT, True)
                        ValRec.AddN("PTtoUAP", R.NILs(j).PTtoUAP, True)
                        ValRec.AddN("UAPtoUEL", R.NILs(j).UAPtoUEL, True)
                        ValRec.AddN("EmployeeNIC", R.NILs(j).EmployeeNIC, True)
                        Dim yCmd As New OleDbCommand(ValRec.BuildStatements, Conn)
                        ValRec.SetParameters(yCmd)
                        yCmd.ExecuteNonQuery()
                    Next j
                End If
                If IsNothing(Conn) = False Then Conn.Close()
                RetVal = True
            End If
        Catch ex As Exception
            If IsNothing(Conn) = False Then Conn.Close()
            MsgBox(ex.Message)
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Returns one entry for each employee of payroll prID that passes IsValidLeaver(..., False),
    ''' filled first from the employee list and then updated from that employee's payments. Returns
    ''' Nothing when prID is not positive, when Connection gives Nothing, or when no employee
    ''' qualifies; after an error, the array built so far is returned.
    ''' </summary>
    Public Function GetRunPayrollData(prID As Long) As RunPayrollData()
        Dim Ret() As RunPayrollData = Nothing
        Dim i As Integer = -1
        Dim Conn As OleDbConnection = Nothing
        Dim EmpList As OleDbDataReader = Nothing
        Try
            If prID > 0 Then
                Conn = Connection
                If IsNothing(Conn) = False Then
                    ' FullEmployeesList returns an open reader on Conn, and it is closed before
                    ' the payment commands run because a connection serves one open data reader at
                    ' a time.
                    EmpList = FullEmployeesList(Conn, prID)
                    Dim PTN, T As String, SN, FN, FN2, INT As String


                    ' Each row is checked with IsValidLeaver before an entry is made, so Ret
                    ' indexes follow only the qualifying rows, not the reader's row positions.
                    While EmpList.Read()
                        If IsValidLeaver(EmpList, False) Then
                            i += 1
                            ' The array grows by one slot per qualifying employee, so i is always
                            ' the last used index and -1 means none; after three matches, i is 2
                            ' and Ret holds three entries.
                            ReDim Preserve Ret(i)
                            Ret(i) = New RunPayrollData
                            ' EmployeeID is converted with CIntS here and later supplies the
                            ' parameter of both payment queries.
                            Ret(i).EmployeeID = CIntS(GetText(EmpList, "EmployeeID"))

                            PTN = GetText(EmpList, "PaymentToNonInd")
                            T = GetText(EmpList, "Ttl")
                            FN = GetText(EmpList, "Fore1")
                            FN2 = GetText(EmpList, "Fore2")
                            INT = GetText(EmpList, "Initials")
                            SN = GetText(EmpList, "Sur")
                            ' The name parts are read into locals that are overwritten on every
                            ' row, then combined by BuildFullName.
                            Ret(i).Name = BuildFullName(PTN, T, FN, FN2, INT, SN, False)
                            Ret(i).NINO = GetText(EmpList, "NINO")
                            Ret(i).WorksNo = GetText(EmpList, "PayId")
                            Ret(i).LeavingDate = GetText(EmpList, "leaveDate")
                            ' GrossAmount and PayPeriodRef start from the employee record. They
                            ' are replaced below only if an unsubmitted payment is found;
                            ' otherwise Created stays False.
                            Ret(i).GrossAmount = GetText(EmpList, "regPayAmount")
                            Ret(i).PayPeriodRef = GetText(EmpList, "PayFreq")
                            ' PayPeriod starts as a copy of PayPeriodRef, and both are overwritten
                            ' together if a payment row is found.
                            Ret(i).PayPeriod = Ret(i).PayPeriodRef
                            Ret(i).Created = False
                        End If
                    End While
                    EmpList.Close()
                    Dim LastPaymentCmd As OleDbCommand
                    Dim PaymentCommand As OleDbCommand

                    ' With no qualifying employee i is -1, so this loop runs zero times.
                    For j As Integer = 0 To i
                        ' Finds the latest payment date among this employee's payments already
                        ' submitted on an FPS and not refunded. Refunded is also a grouping
                        ' column, so Null and 0 come back as separate groups; only the first row
                        ' read is used.
                        LastPaymentCmd = New OleDbCommand("SELECT Max(payments.PmtDate) AS MaxOfPmtDate FROM payments GROUP BY payments.employeeID, payments.FPSSubmitted, Payments.Refunded HAVING (((payments.employeeID)=?) AND ((payments.FPSSubmitted)=True)) AND (Payments.Refunded IS NULL OR Payments.Refunded=0);", Conn)
                        ' OleDb binds ? placeholders by position, not by name, so the parameter
                        ' name is only a label and the single value fills the one placeholder.
                        LastPaymentCmd.Parameters.AddWithValue("[EmployeeID]", Ret(j).EmployeeID)
                        EmpList = LastPaymentCmd.ExecuteReader()
                        ' If no submitted payment matches, LastPaymentDate is left untouched.
                        If EmpList.Read() Then Ret(j).LastPaymentDate = GetText(EmpList, "MaxOfPmtDate")
                        EmpList.Close()
                        'Then get payments that have not been FPS'd
                        PaymentCommand = New OleDbCommand("SELECT Payments.EmpeeContribnsPaid, " _
                                                            & "Payments.ItemsSubjectToClass1NIC, " _
                                                            & "Payments.StudentLoanRecovered, " _
                                                            & "Payments.DednsFromNetPay, " _
                                                            & "Payments.EmpeeContribnsNotPaid, " _
                                                            & "Payments.PayAfterStatDedns, " _
                                                            & "Payments.NonTaxOrNICPmt, " _
                                                            & "Payments.DEA, " _
                                                            & "Payments.GrossPay, " _
                                                            & "Payments.TaxDeductedOrRefunded, " _
                                                            & "Payments.PayFreq, " _
                                                            & "Payments.PaymentID, " _
                                                            & "Sum(NILettersV.EmeConts) AS SumOfEmeConts " _
                                                            & "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " _
                                                            & "WHERE (((payments.employeeID)=?) AND ((payments.FPSSubmitted) Is Null Or (payments.FPSSubmitted)=False)) " _
                                                            & "GROUP BY  Payments.EmpeeContribnsPaid, " _
                                                            & "Payments.ItemsSubjectToClass1NIC, " _
                                                            & "Payments.StudentLoanRecovered, " _
                                                            & "Payments.DednsFromNetPay, " _
                                                            & "Payments.EmpeeContribnsNotPaid, " _
                                                            & "Payments.PayAfterStatDedns, " _
                                                            & "Payments.NonTaxOrNICPmt, " _
                                                            & "Payments.DEA, " _
                                                            & "Payments.GrossPay, " _
                                                            & "Payments.TaxDeductedOrRefunded, " _
                                                            & "Payments.PayFreq, " _
                                                            & "Payments.PaymentID" _
                                                     & ";", Conn)

                        ' The query lists this employee's payments not yet submitted on an FPS
                        ' (FPSSubmitted Null or False), one row per payment, with employee NI
                        ' contributions summed over its NILettersV rows. The inner join drops any
                        ' payment that has no NILettersV row.
                        PaymentCommand.Parameters.AddWithValue("[EmployeeID]", Ret(j).EmployeeID)
                        EmpList = PaymentCommand.ExecuteReader()
                        ' Only the first returned row is used, and the query has no ORDER BY, so
                        ' when several unsubmitted payments exist the provider's row order decides
                        ' which one supplies the figures.
                        If EmpList.Read() Then
                            Ret(j).GrossAmount = GetText(EmpList, "GrossPay")
                            Ret(j).TaxDeducted = GetText(EmpList, "TaxDeductedOrRefunded")
                            Ret(j).PayPeriodRef = GetText(EmpList, "PayFreq")
                            Ret(j).PayPeriod = Ret(j).PayPeriodRef
                            Ret(j).EmployeeNI = GetText(EmpList, "SumOfEmeConts")
                            Ret(j).NetPayment = GetPay(EmpList)
                            ' Created becomes True only here, marking entries whose figures come
                            ' from an unsubmitted payment; NetPayment is taken from GetPay on the
                            ' same row.
                            Ret(j).Created = True
                            Ret(j).PaymentID = GetText(EmpList, "PaymentID")

                        End If
                        ' The reader is closed on each pass so the next employee's lookups can
                        ' open their own reader on Conn.
                        EmpList.Close()
                    Next
                End If
                ' EmpList is Nothing when Connection gave Nothing, and is normally already closed
                ' by the loop, hence the two checks before closing.
                If IsNothing(EmpList) = False Then
                    If EmpList.IsClosed = False Then EmpList.Close()
                End If
                If IsNothing(Conn) = False Then Conn.Close()
            End If
        Catch ex As Exception
            ' The Catch repeats the cleanup because an error can occur while a reader is still
            ' open, for example part way through the employee list.
            If IsNothing(EmpList) = False Then
                If EmpList.IsClosed = False Then EmpList.Close()
            End If
            If IsNothing(Conn) = False Then Conn.Close()
            MsgBox(ex.Message)
        End Try
        ' Ret is returned on every path, so callers must handle Nothing and, after an error, a
        ' partly filled array.
        Return Ret
    End Function

End Class
