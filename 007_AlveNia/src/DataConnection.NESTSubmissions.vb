' Reads employee header details and handles NEST pension data: submissions, member records and
' contribution schedules, all stored through OleDb. Two connection styles are mixed. Most methods
' open their own connection from Connection and close it before returning. The NEST insert, update
' and lookup methods instead share the NESTCon field, so OpenNestDBCon must succeed before they
' are called and CloseNestDBCon releases it afterwards. A typical submission creates the header
' with CreateNESTSubmissionRec, adds one NESTRecord per member under the returned key, then marks
' the header with NESTSetSubmitted.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports SolveTo

Partial Public Class DataConnection

    ''' <summary>
    ''' Returns True only when the employee record exists and at least one partner field is
    ''' non-empty. If only PrtnrNINO holds a value, the result is True. If the employee is not found
    ''' or every field is blank, the result stays False.
    ''' </summary>
    Public Function HasPartnerDets(payrollID As Integer, employeeID As Integer) As Boolean
        HasPartnerDets = False
        ' A non-positive ID returns False without opening any connection.
        If employeeID <= 0 Then Exit Function
        Dim Con As OleDbConnection = Nothing
        Dim Rdr As OleDbDataReader = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                ' EmployeeRec returns a reader on the given connection, so the reader has to be
                ' closed before Con.
                Rdr = EmployeeRec(Con, employeeID)
                If Rdr.Read Then
                    ' When every partner field is blank, the jump skips the True assignment but
                    ' still reaches the cleanup at Lab1.
                    If GetText(Rdr, "PrtnrTtl") = "" AndAlso
                     GetText(Rdr, "PrtnrFore1") = "" AndAlso
                     GetText(Rdr, "PrtnrFore2") = "" AndAlso
                     GetText(Rdr, "PrtnrInitials") = "" AndAlso
                     GetText(Rdr, "PrtnrSur") = "" AndAlso
                     GetText(Rdr, "PrtnrBirthDate") = "" AndAlso
                     GetText(Rdr, "PrtnrNINO") = "" Then GoTo Lab1
                    HasPartnerDets = True
                End If
Lab1:
                ' Both the all-blank path and the found path reach this line, so the reader and
                ' connection are closed exactly once on success.
                Rdr.Close()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            ' On failure, whichever of the reader or connection was obtained is closed before the
            ' exception is passed up.
            If Not Rdr Is Nothing Then Rdr.Close()
            If Not Con Is Nothing Then Con.Close()
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fills the ByRef outputs with a display name in the form surname, forenames, plus the pay ID
    ''' and leave date. All three outputs are reset first, so a missing employee or a non-positive
    ''' ID leaves them empty.
    ''' </summary>
    Public Sub PopulateHeader(payrollID As Integer, employeeID As Integer, _
                              ByRef Emp As String, ByRef WkNo As String, _
                              Optional ByRef EndDate As String = "")
        Emp = ""
        WkNo = ""
        EndDate = ""
        ' The outputs have already been cleared, so an early exit hands back empty strings.
        If employeeID <= 0 Then Exit Sub
        Dim Con As OleDbConnection = Nothing
        Dim Rdr As OleDbDataReader = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                Rdr = EmployeeRec(Con, employeeID)
                If Rdr.Read Then
                    Dim F1 As String = ""
                    Dim F2 As String = ""
                    Dim Ini As String = ""
                    Dim Foren As String = ""
                    ' For a payment to a non-individual, the forename and initials fields are
                    ' ignored and only the Sur field feeds the name.
                    If Not SToB(GetText(Rdr, "PaymentToNonInd")) Then
                        F1 = GetText(Rdr, "Fore1")
                        F2 = GetText(Rdr, "Fore2")
                        Ini = GetText(Rdr, "Initials")
                    End If
                    Dim Surname As String = GetText(Rdr, "Sur")
                    Foren = AddStrings(F1, F2, " ")
                    ' Initials stand in for forenames only when both forename fields are empty.
                    If Foren = "" Then Foren = Ini
                    ' The surname comes first, separated by ", ", which matches the "surname,
                    ' forenames" header format.
                    Emp = AddStrings(Surname, Foren, ", ")
                    ' EndDate is filled from the employee's leave date, not from a pay period.
                    EndDate = GetDateString(Rdr, "LeaveDate")
                    WkNo = GetText(Rdr, "PayId")
                End If
                Rdr.Close()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Rdr Is Nothing Then Rdr.Close()
            If Not Con Is Nothing Then Con.Close()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Replaces any previous NESTCon with a fresh open connection. Any failure is swallowed and
    ''' reported only as a False return, so callers must check the result before using the NESTCon
    ''' methods.
    ''' </summary>
    Public Function OpenNestDBCon() As Boolean
        OpenNestDBCon = False
        Try
            ' Closing first means repeated calls do not leave an earlier open connection behind.
            CloseNestDBCon()
            NESTCon = New OleDbConnection(ConStr)
            NESTCon.Open()
            OpenNestDBCon = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Closes the NEST connection if open
    ''' </summary>
    Public Function CloseNestDBCon() As Boolean
        ' Returns True unless Close throws. The field is cleared only when the connection was not
        ' already closed.
        CloseNestDBCon = False
        Try
            ' A connection that exists but is already closed is left assigned, and OpenNestDBCon
            ' later overwrites it.
            If NESTCon IsNot Nothing AndAlso NESTCon.State <> ConnectionState.Closed Then
                NESTCon.Close()
                NESTCon = Nothing
            End If
            CloseNestDBCon = True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Inserts a new unsent submission header on NESTCon and returns its generated key. Later calls
    ''' use that key as subID for AddNESTSubmissionRec and NESTSetSubmitted.
    ''' </summary>
    Public Function CreateNESTSubmissionRec(empID As Long, SubTyp As String) As Long
        Const qry As String = "INSERT INTO NESTSubmission" &
                                "(employerID, subType, subDate,IsSubmitted)" &
                                " VALUES(?, ?, ?, ?)"
        ' OleDb binds "?" placeholders by position, not by name, so the parameters below must be
        ' added in the same order as the column list.
        Dim lastCmd As New OleDbCommand(qry, NESTCon)
        lastCmd.Parameters.AddWithValue("empID", empID)
        lastCmd.Parameters.AddWithValue("SubType", SubTyp)
        ' The timestamp is sent as text, formatted as year-month-day and 24-hour time, for example
        ' "... 14:05:09" for five past two in the afternoon.
        lastCmd.Parameters.AddWithValue("SubDate", Format(Now, "yyyy-MM-dd HH:mm:ss"))
        ' Every new header starts unsubmitted; NESTSetSubmitted later changes the flag to 1.
        lastCmd.Parameters.AddWithValue("IsSubmitted", 0)
        lastCmd.ExecuteNonQuery()
        ' The key is read on the same NESTCon right after the insert, so no other insert on that
        ' connection may run in between.
        CreateNESTSubmissionRec = IDENTITY(NESTCon)
    End Function
    ''' <summary>
    ''' Adds one member row under an existing submission, on the shared NESTCon, and returns the new
    ''' row's key from IDENTITY.
    ''' </summary>
    Public Function AddNESTSubmissionRec(subID As Long, Surname As String, NINO As String,
                                         PenEarn As Decimal, EmpCont As Decimal, MbrCont As Decimal, UniqueID As String) As Long
        Const nsqry As String = "INSERT INTO NESTRecord" &
            "(subID, Surname, NINO, PenEarn, EmpCont, MbrCont, UniqueID)" &
            " VALUES(?, ?, ?, ?, ?, ?, ?)"
        Dim lastCmd As New OleDbCommand(nsqry, NESTCon)
        lastCmd.Parameters.AddWithValue("subID", subID)
        lastCmd.Parameters.AddWithValue("Surname", Surname)
        lastCmd.Parameters.AddWithValue("NINO", NINO)
        lastCmd.Parameters.AddWithValue("PenEarn", PenEarn)
        lastCmd.Parameters.AddWithValue("EmpCont", EmpCont)
        lastCmd.Parameters.AddWithValue("MbrCont", MbrCont)
        lastCmd.Parameters.AddWithValue("UniqueID", UniqueID)
        lastCmd.ExecuteNonQuery()
        ' Like the header insert, this relies on nothing else being inserted on NESTCon between
        ' ExecuteNonQuery and this call.
        AddNESTSubmissionRec = IDENTITY(NESTCon)
    End Function
    ''' <summary>
    ''' Marks a submission as sent by matching subID against the header key column nsID.
    ''' </summary>
    Public Sub NESTSetSubmitted(subID As Long)
        Const nsqry As String = "UPDATE NESTSubmission SET IsSubmitted=1 WHERE nsID=?"
        Dim lastCmd As New OleDbCommand(nsqry, NESTCon)
        lastCmd.Parameters.AddWithValue("subID", subID)
        lastCmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Sets the status of one contribution schedule identified by its ContSchedID.
    ''' </summary>
    Public Sub NESTSetSchedstat(ID As String, Stat As String)
        Const nsqry As String = "UPDATE NESTContributionSchedules SET Status=? WHERE ContSchedID=?"
        Dim lastCmd As New OleDbCommand(nsqry, NESTCon)
        ' Status is added before ID because its placeholder in SET comes before the one in WHERE.
        lastCmd.Parameters.AddWithValue("Stat", Stat)
        lastCmd.Parameters.AddWithValue("ID", ID)
        lastCmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Looks up a member's surname and NINO within a submission by its unique ID. If nothing
    ''' matches, both outputs stay empty.
    ''' </summary>
    Public Sub GetNestRecord(SubID As Long, URID As String, ByRef Surname As String, ByRef NINO As String)
        Const qry As String = "SELECT Surname, NINO FROM NESTRecord WHERE SubID=? AND UniqueID=?"
        Dim lastCmd As New OleDbCommand(qry, NESTCon)
        ' The outputs are cleared before the query runs, so a missing row yields empty strings
        ' rather than the caller's old values.
        Surname = ""
        NINO = ""
        lastCmd.Parameters.AddWithValue("subID", SubID)
        lastCmd.Parameters.AddWithValue("UniqueID", URID)
        Dim rdr As OleDbDataReader = lastCmd.ExecuteReader()
        If rdr.Read Then
            ' Concatenating with "" turns a DBNull column into an empty string instead of
            ' throwing.
            Surname = "" & rdr("Surname")
            NINO = "" & rdr("NINO")
        End If
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Replaces the schedule for an employer and contribution reference by deleting any existing
    ''' row and then inserting a new one. A PrID of zero or less skips both statements and changes
    ''' nothing.
    ''' </summary>
    Public Sub SaveContSchedule(PrID As Long,
                                EmpRef As String,
                                SchRef As String,
                                AMOUNT As Decimal,
                                Stat As String,
                                EPED As String,
                                EPSD As String,
                                DueDate As String,
                                PaymentSource As String,
                                Frequency As String)
        Dim Con As New OleDbConnection
        Try
            Con = Connection
            ' Case Is > 0 is the only branch that does any work; Case Else is deliberately empty.
            Select Case PrID
                Case Is > 0
                    ' Deleting first stops a second row building up for the same employer and
                    ' ContRef when a schedule is saved again.
                    Dim SCmd As New OleDbCommand("DELETE * FROM  NESTContributionSchedules WHERE NESTEmployerID=? AND ContRef=?", Con)
                    SCmd.Parameters.AddWithValue("NESTEmployerID", PrID)
                    SCmd.Parameters.AddWithValue("ContRef", SchRef)
                    SCmd.ExecuteNonQuery()

                    Const NSch As String =
                        "INSERT INTO NESTContributionSchedules(NESTEmployerID, ContRef, TotalAmount, Status, EPED, EPSD, DueDate, PaymentSource, Frequency)" &
                        " VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?);"
                    Dim NSchCmd As New OleDbCommand(NSch, Con)
                    NSchCmd.Parameters.AddWithValue("NESTEmployerID", PrID)
                    NSchCmd.Parameters.AddWithValue("ContRef", SchRef)
                    NSchCmd.Parameters.AddWithValue("contAmount", AMOUNT)
                    NSchCmd.Parameters.AddWithValue("ContStatus", Stat)
                    ' Date strings that IsDate cannot parse, including empty ones, are stored as
                    ' NULL rather than failing in CDate. For example, EPED "" becomes DBNull.
                    If IsDate(EPED) Then NSchCmd.Parameters.AddWithValue("EPED", CDate(EPED)) Else NSchCmd.Parameters.AddWithValue("EPED", DBNull.Value)
                    If IsDate(EPSD) Then NSchCmd.Parameters.AddWithValue("EPSD", CDate(EPSD)) Else NSchCmd.Parameters.AddWithValue("EPSD", DBNull.Value)
                    If IsDate(DueDate) Then NSchCmd.Parameters.AddWithValue("DueDate", CDate(DueDate)) Else NSchCmd.Parameters.AddWithValue("DueDate", DBNull.Value)
                    NSchCmd.Parameters.AddWithValue("PaymentSource", PaymentSource)
                    NSchCmd.Parameters.AddWithValue("Frequency", Frequency)
                    NSchCmd.ExecuteNonQuery()
                Case Else
            End Select
            ' The connection is closed on the normal path too, including when no PrID matched.
            Con.Close()
        Catch ex As Exception
            ' Exceptions are passed to the caller after the connection is closed.
            If Con IsNot Nothing Then Con.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves an NS record
    ''' </summary>
    ''' <param name="NCS">The record</param>
    Public Sub saveNESTSubmission(NCS As SolveTo.NESTSubmission)
        ' Saves a NESTSubmission object through SQLBuilder on its own connection. Errors are shown
        ' in a message box and not rethrown, so a caller cannot tell that the save failed.
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Con IsNot Nothing Then
                Dim SB As SQLBuilder = New SQLBuilder
                SB.TableName = "NESTSubmission"
                SB.IDName = "nsID"
                SB.IDValue = NCS.nsID
                ' A key of zero or less marks a new record, so an insert is built; otherwise an
                ' update is keyed on nsID.
                Dim IsIns As Boolean = NCS.nsID <= 0
                SB.IsInsert = IsIns
                ' On an update, only columns whose Touched flag is set are written. On an insert,
                ' every column is written regardless of the flags.
                SB.Add("employerID", NCS.employerID, NCS.Touched_employerID Or IsIns)
                SB.Add("subType", NCS.subType, NCS.Touched_subType Or IsIns)
                SB.AddTS("subDate", NCS.subDate, NCS.Touched_subDate Or IsIns)
                SB.AddB("IsSubmitted", NCS.IsSubmitted, NCS.Touched_IsSubmitted Or IsIns)
                ' The command is built and run only when SQLBuilder reports it can execute.
                If SB.CanExecute Then
                    Dim Cmd As OleDbCommand = New OleDbCommand(SB.BuildStatements(), Con)
                    SB.SetParameters(Cmd)
                    Cmd.ExecuteNonQuery()
                    If SB.IsInsert Then
                        ' The new key is read on the same connection before it closes and is
                        ' written back so later saves of this object become updates.
                        NCS.nsID = CLongS(IDENTITY(Con))
                    End If
                End If
                ' SetOrigs runs even when nothing was executed, resetting the object's baseline.
                ' It is skipped on failure, so the Touched state survives for a retry.
                NCS.SetOrigs()
                If Con IsNot Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Con IsNot Nothing Then
                Con.Close()
            End If
            ' The error is shown and swallowed, and any connection obtained is already closed at
            ' this point.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves an NR record
    ''' </summary>
    ''' <param name="NCS">The record</param>
    Public Sub saveNESTRecord(NCS As SolveTo.NESTRecord)
        ' Follows the same insert-or-update pattern as saveNESTSubmission, keyed on nrID, for a
        ' member row.
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Con IsNot Nothing Then
                Dim SB As SQLBuilder = New SQLBuilder
                SB.TableName = "NESTRecord"
                SB.IDName = "nrID"
                SB.IDValue = NCS.nrID
                ' A non-positive nrID means the row is new, so all seven columns are written.
                Dim IsIns As Boolean = NCS.nrID <= 0
                SB.IsInsert = IsIns
                SB.Add("subID", NCS.subID, NCS.Touched_subID Or IsIns)
                SB.Add("Surname", NCS.Surname, NCS.Touched_Surname Or IsIns)
                SB.Add("NINO", NCS.NINO, NCS.Touched_NINO Or IsIns)
                ' The three money columns go through AddN, while the text columns go through Add.
                SB.AddN("PenEarn", NCS.PenEarn, NCS.Touched_PenEarn Or IsIns)
                SB.AddN("EmpCont", NCS.EmpCont, NCS.Touched_EmpCont Or IsIns)
                SB.AddN("MbrCont", NCS.MbrCont, NCS.Touched_MbrCont Or IsIns)
                SB.Add("UniqueID", NCS.UniqueID, NCS.Touched_UniqueID Or IsIns)
                If SB.CanExecute Then
                    Dim Cmd As OleDbCommand = New OleDbCommand(SB.BuildStatements(), Con)
                    SB.SetParameters(Cmd)
                    Cmd.ExecuteNonQuery()
                    If SB.IsInsert Then
                        NCS.nrID = CLongS(IDENTITY(Con))
                    End If
                End If
                ' Clears the change baseline after a successful save so an unchanged object does
                ' not write again.
                NCS.SetOrigs()
                If Con IsNot Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Con IsNot Nothing Then
                Con.Close()
            End If
            ' As in the other object saves, failures end here without reaching the caller.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves a contribution schedule record
    ''' </summary>
    ''' <param name="NCS">The record</param>
    Public Sub SaveContSchedule(NCS As SolveTo.NESTContSch)
        ' Performs an insert or update of a NESTContSch object keyed on ContSchedID. Unlike the
        ' string-based overloads, it does not delete an existing row with the same reference
        ' first.
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Con IsNot Nothing Then
                Dim SB As SQLBuilder = New SQLBuilder
                SB.TableName = "NESTContributionSchedules"
                SB.IDName = "ContSchedID"
                SB.IDValue = NCS.ID
                ' An ID of zero or less triggers an insert, and the generated key is written back
                ' into NCS.ID.
                Dim IsIns As Boolean = NCS.ID <= 0
                SB.IsInsert = IsIns
                SB.Add("NESTEmployerID", NCS.NESTEmployerID, NCS.Touched_NESTEmployerID Or IsIns)
                SB.Add("ContRef", NCS.ContRef, NCS.Touched_ContRef Or IsIns)
                SB.AddN("TotalAmount", NCS.TotalAmount, NCS.Touched_TotalAmount Or IsIns)
                SB.Add("Status", NCS.Status, NCS.Touched_Status Or IsIns)
                ' The three date columns go through AddD.
                SB.AddD("EPED", NCS.EPED, NCS.Touched_EPED Or IsIns)
                SB.AddD("EPSD", NCS.EPSD, NCS.Touched_EPSD Or IsIns)
                SB.AddD("DueDate", NCS.DueDate, NCS.Touched_DueDate Or IsIns)
                SB.Add("PaymentSource", NCS.PaymentSource, NCS.Touched_PaymentSource Or IsIns)
                SB.Add("Frequency", NCS.Frequency, NCS.Touched_Frequency Or IsIns)
                If SB.CanExecute Then
                    Dim Cmd As OleDbCommand = New OleDbCommand(SB.BuildStatements(), Con)
                    SB.SetParameters(Cmd)
                    Cmd.ExecuteNonQuery()
                    If SB.IsInsert Then
                        NCS.ID = CLongS(IDENTITY(Con))
                    End If
                End If
                ' SetOrigs runs after the save so the next call writes only fields changed since
                ' this point.
                NCS.SetOrigs()
                If Con IsNot Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Con IsNot Nothing Then
                Con.Close()
            End If
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same delete-then-insert as the PrID overload, but first resolves the employer ID
    ''' from EmpRef on a connection it opens and closes itself.
    ''' </summary>
    Public Sub SaveContSchedule(EmpRef As String, SchRef As String, AMOUNT As Decimal,
                                Stat As String, EPED As String, EPSD As String, DueDate As String,
                                PaymentSource As String, Frequency As String)
        Dim Con As New OleDbConnection
        Try
            Con = Connection
            ' A PrID of zero or less from GetNestEmpID falls through to the empty Case Else, so
            ' nothing is written.
            Dim PrID As Long = GetNestEmpID(Con, EmpRef, True)
            Select Case PrID
                Case Is > 0
                    Dim SCmd As New OleDbCommand("DELETE * FROM  NESTContributionSchedules WHERE NESTEmployerID=? AND ContRef=?", Con)
                    SCmd.Parameters.AddWithValue("NESTEmployerID", PrID)
                    SCmd.Parameters.AddWithValue("ContRef", SchRef)
                    SCmd.ExecuteNonQuery()

                    Const NSch As String =
                        "INSERT INTO NESTContributionSchedules(NESTEmployerID, ContRef, TotalAmount, Status, EPED, EPSD, DueDate, PaymentSource, Frequency)" &
                        " VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?);"

                    Dim NSchCmd As New OleDbCommand(NSch, Con)
                    NSchCmd.Parameters.AddWithValue("NESTEmployerID", PrID)
                    NSchCmd.Parameters.AddWithValue("ContRef", SchRef)
                    NSchCmd.Parameters.AddWithValue("contAmount", AMOUNT)
                    NSchCmd.Parameters.AddWithValue("ContStatus", Stat)
                    If IsDate(EPED) Then NSchCmd.Parameters.AddWithValue("EPED", CDate(EPED)) Else NSchCmd.Parameters.AddWithValue("EPED", DBNull.Value)
                    If IsDate(EPSD) Then NSchCmd.Parameters.AddWithValue("EPSD", CDate(EPSD)) Else NSchCmd.Parameters.AddWithValue("EPSD", DBNull.Value)
                    If IsDate(DueDate) Then NSchCmd.Parameters.AddWithValue("DueDate", CDate(DueDate)) Else NSchCmd.Parameters.AddWithValue("DueDate", DBNull.Value)
                    NSchCmd.Parameters.AddWithValue("PaymentSource", PaymentSource)
                    NSchCmd.Parameters.AddWithValue("Frequency", Frequency)
                    NSchCmd.ExecuteNonQuery()
                Case Else
            End Select
            Con.Close()
        Catch ex As Exception
            ' Exceptions are passed to the caller after the connection is closed.
            If Con IsNot Nothing Then Con.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same delete-then-insert as SaveContSchedule, but on NESTCon, which is left open for the
    ''' caller. Any exception is passed to the caller.
    ''' </summary>
    Public Sub SaveNESTContSchedule(EmpRef As String, SchRef As String, AMOUNT As Decimal,
                                        Stat As String, EPED As String, EPSD As String, DueDate As String,
                                        PaymentSource As String, Frequency As String)
        ' Needs a successful OpenNestDBCon beforehand, because every command here runs on NESTCon.
        Try
            ' The lookup shares NESTCon with the delete and insert that follow, so all three run
            ' on one connection.
            Dim PrID As Long = GetNestEmpID(NESTCon, EmpRef, True)
            Select Case PrID
                Case Is > 0
                    Dim SCmd As New OleDbCommand("DELETE * FROM  NESTContributionSchedules WHERE NESTEmployerID=? AND ContRef=?", NESTCon)
                    SCmd.Parameters.AddWithValue("NESTEmployerID", PrID)
                    SCmd.Parameters.AddWithValue("ContRef", SchRef)
                    SCmd.ExecuteNonQuery()

                    Const NSch As String =
                            "INSERT INTO NESTContributionSchedules(NESTEmployerID, ContRef, TotalAmount, Status, EPED, EPSD, DueDate, PaymentSource, Frequency)" &
                            " VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?);"

                    Dim NSchCmd As New OleDbCommand(NSch, NESTCon)
                    NSchCmd.Parameters.AddWithValue("NESTEmployerID", PrID)
                    NSchCmd.Parameters.AddWithValue("ContRef", SchRef)
                    NSchCmd.Parameters.AddWithValue("contAmount", AMOUNT)
                    NSchCmd.Parameters.AddWithValue("ContStatus", Stat)

                    If IsDate(EPED) Then NSchCmd.Parameters.AddWithValue("EPED", CDate(EPED)) Else NSchCmd.Parameters.AddWithValue("EPED", DBNull.Value)
                    If IsDate(EPSD) Then NSchCmd.Parameters.AddWithValue("EPSD", CDate(EPSD)) Else NSchCmd.Parameters.AddWithValue("EPSD", DBNull.Value)
                    If IsDate(DueDate) Then NSchCmd.Parameters.AddWithValue("DueDate", CDate(DueDate)) Else NSchCmd.Parameters.AddWithValue("DueDate", DBNull.Value)
                    NSchCmd.Parameters.AddWithValue("PaymentSource", PaymentSource)
                    NSchCmd.Parameters.AddWithValue("Frequency", Frequency)

                    NSchCmd.ExecuteNonQuery()
                Case Else
            End Select
        Catch ex As Exception
            ' The bare Throw passes the exception on with its original stack trace.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether a schedule exists for the employer and reference, using NESTCon. A
    ''' non-positive PrID or any database error yields False.
    ''' </summary>
    Public Function ExistingContSchedule(PrID As Long, SchRef As String)
        Dim result As Boolean = False
        Dim Rdr As OleDbDataReader = Nothing

        Try
            Select Case PrID
                Case Is > 0
                    ' Only the presence of a first row matters; the selected columns are never
                    ' read.
                    Dim SCmd As New OleDbCommand("SELECT * FROM NESTContributionSchedules WHERE NESTEmployerID=? AND ContRef=?", NESTCon)
                    SCmd.Parameters.AddWithValue("NESTEmployerID", PrID)
                    SCmd.Parameters.AddWithValue("ContRef", SchRef)
                    Rdr = SCmd.ExecuteReader()
                    If Rdr.Read() Then
                        result = True
                    End If
                    Rdr.Close()

                Case Else
            End Select

        Catch ex As Exception
            ' The exception is dropped here, so a failed query looks the same to callers as a
            ' missing schedule.
            If Rdr IsNot Nothing Then Rdr.Close()
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Fills the ListView with schedules joined to their payroll names, filtered by any non-empty
    ''' status or employer and any parseable EPED date range. Results are ordered by employer
    ''' reference, payroll name, newest EPED first, then contribution reference.
    ''' </summary>
    Public Sub ListContSchedules(lv As ListView, Status As String, empID As String, FromDate As String, ToDate As String)
        Dim Rdr As OleDbDataReader = Nothing
        Dim LVL As New List(Of ListViewItem)
        Dim Con As OleDbConnection = Nothing
        ' The list is cleared before the query, so after an error it stays empty.
        lv.Items.Clear()
        Try
            Con = Connection
            Const qry As String = "SELECT NESTContributionSchedules.ContSchedID, AutoEnrolment.NestEmpref, payrolls.payrollName, payrolls.payrollID, NESTContributionSchedules.ContRef, NESTContributionSchedules.TotalAmount, NESTContributionSchedules.EPED, NESTContributionSchedules.Status FROM NESTContributionSchedules INNER JOIN (AutoEnrolment INNER JOIN payrolls ON AutoEnrolment.PayrollID = payrolls.payrollID) ON NESTContributionSchedules.NESTEmployerID = AutoEnrolment.PayrollID"
            Const OrderQry As String = " ORDER BY AutoEnrolment.NestEmpref, payrolls.payrollName, NESTContributionSchedules.EPED DESC, NESTContributionSchedules.ContRef;"
            Dim Wh As String = ""
            ' Each condition appended here has to be matched by a parameter added below in the
            ' same order, because OleDb binds "?" by position.
            If Status <> "" Then Wh = AddQry(Wh, "NESTContributionSchedules.Status", "=")
            If empID <> "" Then Wh = AddQry(Wh, "NESTContributionSchedules.NESTEmployerID", "=")
            If IsDate(FromDate) Then Wh = AddQry(Wh, "NESTContributionSchedules.EPED", ">=")
            If IsDate(ToDate) Then Wh = AddQry(Wh, "NESTContributionSchedules.EPED", "<=")
            ' The join on AutoEnrolment.PayrollID means only schedules whose NESTEmployerID
            ' matches a payroll ID are listed.
            Dim Cmd = New OleDbCommand(qry & Wh & OrderQry, Con)
            If Status <> "" Then Cmd.Parameters.AddWithValue("Status", Status)
            If empID <> "" Then Cmd.Parameters.AddWithValue("empID", empID)
            If IsDate(FromDate) Then Cmd.Parameters.AddWithValue("FromDate", CDate(FromDate))
            If IsDate(ToDate) Then Cmd.Parameters.AddWithValue("ToDate", CDate(ToDate))
            Rdr = Cmd.ExecuteReader()
            While Rdr.Read
                ' The numeric payroll ID is kept on the payroll-name sub-item's Tag so selection
                ' code can read it without parsing text.
                Dim temp As Integer = CDecI("" & Rdr("payrollID"))
                Dim Item As New ListViewItem
                Item.Name = "" & Rdr("ContSchedID")
                Item.Tag = "" & Rdr("ContSchedID")
                Item.Text = "" & Rdr("NestEmpref")
                ' The sub-item order sets the column order: payroll name, reference, amount, EPED,
                ' status, after the employer reference shown as the item text.
                Item.SubItems.Add("" & Rdr("payrollName")).Tag = temp
                Item.SubItems.Add("" & Rdr("ContRef"))
                Item.SubItems.Add(FormatC("" & Rdr("TotalAmount")))
                Item.SubItems.Add(FormatD("" & Rdr("EPED")))
                Item.SubItems.Add("" & Rdr("Status"))
                LVL.Add(Item)
            End While
            Rdr.Close()
            ' Items are collected first and added in one AddRange call rather than one at a time
            ' during the read.
            lv.Items.AddRange(LVL.ToArray)
            Con.Close()
        Catch ex As Exception
            If Rdr IsNot Nothing Then Rdr.Close()
            If Con IsNot Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
