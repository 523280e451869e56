' Loads and saves statutory pay records of type SMP and OSPP, with their child schedule rows and,
' for SMP, their working-day rows, through OleDb. Each Get method reads one row via StatutoryRec
' and converts its text columns into the record's fields. It then walks the SchedForStat reader,
' and for SMP the WorkingDaysForStat reader, growing arrays by one element per row, and calls
' SetOrigs last. SaveOSPPRec writes the statutory row first so a new record has its ID before the
' schedule rows that point to it are written, while SaveSMPRecWDOnly rewrites only the working
' days. Every method closes its connections in both the normal and the error path, and reports
' errors through MsgBox instead of rethrowing.
Imports System.Data.OleDb
Imports SolveTo
Partial Public Class DataConnection

    ''' <summary>
    ''' Returns a new, empty SMPRec when ID is not positive or no SMP row matches. Otherwise the
    ''' record is filled from the statutory row plus its schedule and working-day rows. On an
    ''' exception the message is shown and whatever was filled so far is still returned.
    ''' </summary>
    Public Function GetSMPRec(pr As Integer, _
                              emp As Integer, _
                              ID As Integer) As SolveTo.SMPRec

        Dim R As New SolveTo.SMPRec

        Dim Connection1 As OleDbConnection = Nothing
        Dim Connection2 As OleDbConnection = Nothing
        Dim SMPReader As OleDbDataReader = Nothing
        Dim SchReader As OleDbDataReader = Nothing

        ' Connection1 serves the statutory reader and Connection2 serves the schedule and
        ' working-day readers, so the SMP reader can stay open while the child readers run.
        Try
            Connection1 = Connection
            Connection2 = Connection
            If (Connection1 IsNot Nothing) Then
                If (ID > 0) Then
                    ' The "SMP" argument selects the statutory type, so an ID belonging to an OSPP
                    ' row is not loaded here.
                    SMPReader = StatutoryRec(Connection1, ID, "SMP")
                    If SMPReader.Read Then
                        R.SMPID = CDecI(GetText(SMPReader, "StatID"))
                        R.TotalAnnC1NICLTETH = SToB(GetText(SMPReader, "TotalAnnC1NICLTETH"))
                        R.TotalAnnC1NICGTTH = SToB(GetText(SMPReader, "TotalAnnC1NICGTTH"))

                        R.ExpectedDOB = FormatD(GetDateString(SMPReader, "ExpectedDOB"))
                        R.BDW_SUN = FormatD(GetDateString(SMPReader, "BDW_SUN"))
                        R.BDW_SAT = FormatD(GetDateString(SMPReader, "BDW_SAT"))
                        R.QW_SUN = FormatD(GetDateString(SMPReader, "QW_SUN"))
                        R.QW_SAT = FormatD(GetText(SMPReader, "QW_SAT"))
                        R.PRI_START = FormatD(GetDateString(SMPReader, "PRI_START"))
                        R.MIN_SMP_START = FormatD(GetDateString(SMPReader, "MIN_SMP_START"))
                        R.AWE = FormatC5(GetText(SMPReader, "AWE"))
                        R.CondMet = GetText(SMPReader, "CondMet")
                        R.IntSMPStartDate = FormatD(GetDateString(SMPReader, "IntSMPStartDate"))
                        R.BabyBornDate = FormatD(GetDateString(SMPReader, "BabyBornDate"))
                        R.PregRelIllStartDate = FormatD(GetDateString(SMPReader, "PregRelIllStartDate"))
                        R.MPPStartDate = FormatD(GetDateString(SMPReader, "StartDate"))
                        R.EarningRate = CDecS(GetText(SMPReader, "EarningRate"))

                        'get schedule recs for this stat rec too
                        R.Schedule = Nothing
                        ' Schedule is reset to Nothing first, so a statutory row with no schedule
                        ' rows leaves Schedule as Nothing rather than an empty array; callers must
                        ' test for Nothing before calling UBound.
                        SchReader = SchedForStat(Connection2, R.SMPID)

                        Dim Ctr As Integer = 0
                        While SchReader.Read
                            ' ReDim Preserve grows the array by one slot per row read, so after
                            ' three rows the upper bound is 2, and earlier entries are kept.
                            ReDim Preserve R.Schedule(Ctr)
                            R.Schedule(Ctr) = New SolveTo.SchedRec
                            R.Schedule(Ctr).IsWk1to6 = SToB(GetText(SchReader, "IsWk1to6"))
                            R.Schedule(Ctr).ID = CDecI(GetText(SchReader, "schRecID"))

                            R.Schedule(Ctr).WeekNo = CDecI(GetText(SchReader, "WeekNo"))
                            R.Schedule(Ctr).StartDate = CDateS(GetText(SchReader, "StartDate"))
                            R.Schedule(Ctr).EndDate = CDateS(GetText(SchReader, "EndDate"))
                            R.Schedule(Ctr).Amount = CDecS(GetText(SchReader, "Amount"), 2)
                            R.Schedule(Ctr).IsPaid = SToB(GetText(SchReader, "IsPaid"))

                            Ctr += 1
                        End While
                        SchReader.Close()
                        SchReader = Nothing

                        R.WorkingDays = Nothing
                        ' The schedule reader is closed and cleared before this call, so the same
                        ' variable can be reused for the working-day rows and the cleanup code
                        ' below only ever sees the last reader.
                        SchReader = WorkingDaysForStat(Connection2, R.SMPID)
                        Ctr = 0
                        While SchReader.Read
                            ReDim Preserve R.WorkingDays(Ctr)
                            R.WorkingDays(Ctr) = New SolveTo.WorkingDaysDets
                            ' Key is the row's position in load order (0, 1, 2, …), not a database
                            ' ID; working days are identified by their statutory ID when saved.
                            R.WorkingDays(Ctr).Key = Ctr
                            R.WorkingDays(Ctr).DateWorked =
                                CDateS(GetText(SchReader, "DateWorked"))
                            R.WorkingDays(Ctr).KITDay = SToB(GetText(SchReader, "KITDay"))
                            Ctr += 1
                        End While
                        SchReader.Close()
                        SchReader = Nothing
                        ' SetOrigs runs only after every field and both arrays are filled, and
                        ' only when a row was found, so it never records a half-loaded state.
                        R.SetOrigs()
                    End If
                End If
                ' The child readers are already closed on success, so these checks mainly release
                ' the SMP reader before both connections are closed.
                If SMPReader IsNot Nothing AndAlso SMPReader.IsClosed = False Then
                    SMPReader.Close()
                End If
                If SchReader IsNot Nothing AndAlso SchReader.IsClosed = False Then
                    SchReader.Close()
                End If
                If Connection1 IsNot Nothing Then Connection1.Close()
                If Connection2 IsNot Nothing Then Connection2.Close()
            End If

        Catch ex As Exception
            ' The error path repeats the same cleanup, because an exception can leave either
            ' reader open at any point of the load.
            If SMPReader IsNot Nothing AndAlso SMPReader.IsClosed = False Then
                SMPReader.Close()
            End If
            If SchReader IsNot Nothing AndAlso SchReader.IsClosed = False Then
                SchReader.Close()
            End If
            If Connection1 IsNot Nothing Then Connection1.Close()
            If Connection2 IsNot Nothing Then Connection2.Close()

            MsgBox(ex.Message)
        End Try

        ' R is returned on every path, including after an error, so a caller cannot tell a failed
        ' load from a missing record by the return value alone.
        Return R
    End Function

    ''' <summary>
    ''' Rewrites only the working-day rows of an SMP record: all existing rows for R.SMPID are
    ''' removed, then the current list is inserted again. Statutory and schedule columns are left
    ''' untouched.
    ''' </summary>
    Public Sub SaveSMPRecWDOnly(pr As Integer, emp As Integer, R As SolveTo.SMPRec)

        Dim Connection1 As OleDbConnection = Nothing

        Try
            Connection1 = Connection
            If (Connection1 IsNot Nothing) Then

                ' The empty clause is passed so that nothing is excluded for this statutory ID
                ' before the full list is reinserted.
                DeleteWorkingDays(Connection1, R.SMPID, "")

                If (R.WorkingDays IsNot Nothing) Then
                    For Ctr As Integer = 0 To UBound(R.WorkingDays)
                        ' Entries flagged Deleted are simply not reinserted, which removes them,
                        ' because the delete above has already cleared the table for this ID.
                        If (R.WorkingDays(Ctr).Deleted = False) Then
                            Dim SB As New SQLBuilder
                            SB.TableName = "workingDays"
                            SB.IDName = "wdID"
                            ' IDValue 0 with IsInsert True makes every row a fresh insert, so rows
                            ' get new wdID values on each save and Key values are not written.
                            SB.IDValue = 0
                            SB.IsInsert = True
                            SB.Add("statID", R.SMPID, True)
                            SB.AddD("DateWorked", FormatXD(R.WorkingDays(Ctr).DateWorked), True)
                            ' Booleans are stored as the strings "yes"/"no", matching the values
                            ' SToB reads back in GetSMPRec.
                            SB.AddB("KITDay", IIf(R.WorkingDays(Ctr).KITDay, "yes", "no"), True)

                            ' CanExecute guards each insert; a row the builder cannot form is
                            ' skipped silently, not reported.
                            If SB.CanExecute Then
                                Dim C As New OleDbCommand(SB.BuildStatements, Connection1)
                                SB.SetParameters(C)
                                C.ExecuteNonQuery()
                            End If
                        End If
                    Next
                End If

                If Connection1 IsNot Nothing Then Connection1.Close()

            End If

        Catch ex As Exception
            If Connection1 IsNot Nothing Then Connection1.Close()

            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Saving SMP Record")

        End Try
    End Sub

    ''' <summary>
    ''' R is ByRef so the new statutory ID and new schedule IDs assigned during inserts reach the
    ''' caller. On an exception the connection is closed and the message shown, and R may already
    ''' hold some new IDs.
    ''' </summary>
    Public Sub SaveOSPPRec(pr As Integer, emp As Integer, ByRef R As SolveTo.OSPPRec)

        Dim Connection1 As OleDbConnection = Nothing

        Dim SB As SQLBuilder

        Try
            Connection1 = Connection

            If (Connection1 IsNot Nothing) Then

                SB = New SQLBuilder
                SB.TableName = "Statutory"
                SB.IDName = "statID"
                SB.IDValue = R.OSPPID
                ' An OSPPID of zero or less marks a record never saved, which turns the statement
                ' into an insert that also writes StatType and employeeID.
                Dim Inst As Boolean = R.OSPPID <= 0
                SB.IsInsert = Inst
                If Inst Then
                    SB.Add("StatType", "OSPP", True)
                    SB.Add("employeeID", emp, True)
                End If
                ' The third argument of each Add call decides whether the column is written. On an
                ' update it is true only when the value differs from its Old_ copy; for example,
                ' if only AWE changed, only the AWE column goes into the statement. On an insert
                ' every column is written.
                SB.AddB("CalcForBirth", IIf(R.CalcOSPPForBirth, "yes", "no"),
                        Not (R.CalcOSPPForBirth = R.Old_CalcOSPPForBirth) Or Inst)
                SB.AddB("CalcForAdpoption", IIf(R.CalcOSPPForAdpoption, "yes", "no"),
                        Not (R.CalcOSPPForAdpoption = R.Old_CalcOSPPForAdpoption) Or Inst)
                SB.AddD("ExpectedDOB", R.ExpectedDOB, Not (R.ExpectedDOB = R.Old_ExpectedDOB) Or Inst)
                SB.AddD("BabyBornDate", R.BabyBornDate, Not (R.BabyBornDate = R.Old_BabyBornDate) Or Inst)
                SB.AddD("DateMatchNotified", R.DateMatchNotified, Not (R.DateMatchNotified = R.Old_DateMatchNotified) Or Inst)
                SB.AddD("DateChildPlaced", R.DateChildPlaced, Not (R.DateChildPlaced = R.Old_DateChildPlaced) Or Inst)
                SB.AddD("BDW_SUN", R.BDW_SUN, Not (R.BDW_SUN = R.Old_BDW_SUN) Or Inst)
                SB.AddD("BDW_SAT", R.BDW_SAT, Not (R.BDW_SAT = R.Old_BDW_SAT) Or Inst)
                SB.AddD("QW_SUN", R.QW_SUN, Not (R.QW_SUN = R.Old_QW_SUN) Or Inst)
                SB.AddD("QW_SAT", R.QW_SAT, Not (R.QW_SAT = R.Old_QW_SAT) Or Inst)
                SB.AddN("AWE", R.AWE, Not (R.AWE = R.Old_AWE) Or Inst)
                SB.AddB("CondMet", R.CondMet, Not (R.CondMet = R.Old_CondMet) Or Inst)
                SB.AddD("StartDate", R.OSPPStartDate, Not (R.OSPPStartDate = R.Old_OSPPStartDate) Or Inst)
                SB.AddN("NumWeeks", R.NumWeeks, Not (R.NumWeeks = R.Old_NumWeeks) Or Inst)
                SB.AddB("TotalAnnC1NICLTETH", IIf(R.TotalAnnC1NICLTETH, "yes", "no"),
                        Not (R.TotalAnnC1NICLTETH = R.Old_TotalAnnC1NICLTETH) Or Inst)
                SB.AddB("TotalAnnC1NICGTTH", IIf(R.TotalAnnC1NICGTTH, "yes", "no"),
                        Not (R.TotalAnnC1NICGTTH = R.Old_TotalAnnC1NICGTTH) Or Inst)
                ' EarningRate is formatted to two decimals for storage, but the change test
                ' compares the unformatted values.
                SB.AddN("EarningRate", FormatN(R.EarningRate, 2), Not (R.EarningRate = R.Old_EarningRate) Or Inst)

                If SB.CanExecute Then
                    Dim C As New OleDbCommand(SB.BuildStatements, Connection1)
                    SB.SetParameters(C)
                    C.ExecuteNonQuery()
                    If SB.IsInsert Then
                        ' After an insert the new key is read back through Me(Connection1) on the
                        ' same connection. The schedule loop below needs it as statID for new
                        ' rows.
                        R.OSPPID = CLongS(Me(Connection1))

                    End If

                End If

                ' With no schedule array, every schedule row for this statutory ID is passed to
                ' DeleteSchedRecs with an empty clause.
                If (R.Schedule Is Nothing) Then
                    DeleteSchedRecs(Connection1, R.OSPPID, "")
                Else
                    ' Collects the IDs of rows that already exist. For example, IDs 12, 0 and 15
                    ' give the clause "12,15"; the unsaved row with ID 0 is left out.
                    Dim Clause As String = ""
                    For Ctr As Integer = 0 To UBound(R.Schedule)
                        If (R.Schedule(Ctr).ID > 0) Then
                            If Not (Clause = "") Then Clause &= ","
                            Clause &= R.Schedule(Ctr).ID
                        End If
                    Next
                    ' This runs before the insert loop, while new entries still carry ID 0, so IDs
                    ' assigned later in this call never reach the clause.
                    DeleteSchedRecs(Connection1, R.OSPPID, Clause)

                    For Ctr As Integer = 0 To UBound(R.Schedule)
                        SB = New SQLBuilder
                        SB.TableName = "SchedRec"
                        SB.IDName = "schRecID"
                        SB.IDValue = R.Schedule(Ctr).ID
                        ' Each schedule row is an insert when its ID is zero or less, otherwise an
                        ' update by schRecID. Every column is always written, with no Old_
                        ' comparison.
                        Dim Inst2 As Boolean = R.Schedule(Ctr).ID <= 0
                        SB.IsInsert = Inst2
                        If Inst2 Then
                            ' statID is set only on insert; existing rows keep their parent link,
                            ' and R.OSPPID is already valid here even for a brand-new record.
                            SB.Add("statID", R.OSPPID, True)
                        End If
                        SB.AddN("WeekNo", R.Schedule(Ctr).WeekNo, True)
                        SB.AddD("StartDate", FormatXD(R.Schedule(Ctr).StartDate), True)
                        SB.AddD("EndDate", FormatXD(R.Schedule(Ctr).EndDate), True)
                        SB.AddN("Amount", FormatN(R.Schedule(Ctr).Amount, 2), True)
                        SB.AddB("IsPaid", IIf(R.Schedule(Ctr).IsPaid, "yes", "no"), True)

                        If SB.CanExecute Then
                            Dim C As New OleDbCommand(SB.BuildStatements, Connection1)
                            SB.SetParameters(C)
                            C.ExecuteNonQuery()
                            ' The new schRecID is written back into the array so a later save of
                            ' the same R updates this row instead of inserting it again.
                            If Inst2 Then R.Schedule(Ctr).ID = CInt(Me(Connection1))

                        End If
                    Next

                End If

                ' SetOrigs is called only after both the statutory and schedule writes succeed; an
                ' exception skips it.
                R.SetOrigs()
                If Connection1 IsNot Nothing Then Connection1.Close()

            End If

        Catch ex As Exception
            If Connection1 IsNot Nothing Then Connection1.Close()

            MsgBox(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors GetSMPRec for OSPP rows, reading the adoption and matching dates and NumWeeks but no
    ''' working days.
    ''' </summary>
    Public Function GetOSPPRec(pr As Integer, _
                               emp As Integer, _
                               ID As Integer) As SolveTo.OSPPRec

        Dim R As New SolveTo.OSPPRec

        Dim Connection1 As OleDbConnection = Nothing
        Dim Connection2 As OleDbConnection = Nothing
        Dim StatReader As OleDbDataReader = Nothing
        Dim SchReader As OleDbDataReader = Nothing

        Try
            Connection1 = Connection
            Connection2 = Connection
            If (Connection1 IsNot Nothing) Then
                If (ID > 0) Then
                    StatReader = StatutoryRec(Connection1, ID, "OSPP")
                    If StatReader.Read Then
                        R.OSPPID = CDecI(GetText(StatReader, "StatID"))
                        R.CalcOSPPForBirth = SToB(GetText(StatReader, "CalcForBirth"))
                        R.CalcOSPPForAdpoption = SToB(GetText(StatReader, "CalcForAdpoption"))
                        R.ExpectedDOB = FormatD(GetText(StatReader, "ExpectedDOB"))
                        R.BabyBornDate = FormatD(GetText(StatReader, "BabyBornDate"))
                        R.DateMatchNotified = FormatD(GetText(StatReader, "DateMatchNotified"))
                        R.DateChildPlaced = FormatD(GetText(StatReader, "DateChildPlaced"))
                        R.BDW_SUN = FormatD(GetText(StatReader, "BDW_SUN"))
                        R.BDW_SAT = FormatD(GetText(StatReader, "BDW_SAT"))
                        R.QW_SUN = FormatD(GetText(StatReader, "QW_SUN"))
                        R.QW_SAT = FormatD(GetText(StatReader, "QW_SAT"))
                        R.AWE = FormatC5(GetText(StatReader, "AWE"))
                        ' CondMet is read with GetTextB rather than GetText, so its stored form
                        ' passes through that helper before reaching the record.
                        R.CondMet = GetTextB(StatReader, "CondMet")
                        R.OSPPStartDate = FormatD(GetText(StatReader, "StartDate"))
                        ' NumWeeks is assigned the raw column text with no conversion.
                        R.NumWeeks = GetText(StatReader, "NumWeeks")
                        R.BabyBornDate = FormatD(GetText(StatReader, "BabyBornDate"))
                        R.TotalAnnC1NICLTETH = SToB(GetText(StatReader, "TotalAnnC1NICLTETH"))
                        R.TotalAnnC1NICGTTH = SToB(GetText(StatReader, "TotalAnnC1NICGTTH"))
                        R.EarningRate = CDecS(GetText(StatReader, "EarningRate"))

                        'get schedule recs for this stat rec too
                        R.Schedule = Nothing
                        ' Schedule rows come through the same SchedForStat query as SMP, keyed by
                        ' the statutory ID just read.
                        SchReader = SchedForStat(Connection2, R.OSPPID)

                        Dim Ctr As Integer = 0
                        While SchReader.Read
                            ReDim Preserve R.Schedule(Ctr)
                            R.Schedule(Ctr) = New SolveTo.SchedRec
                            R.Schedule(Ctr).ID = CDecI(GetText(SchReader, "schRecID"))

                            R.Schedule(Ctr).WeekNo = CDecI(GetText(SchReader, "WeekNo"))
                            R.Schedule(Ctr).StartDate = CDateS(GetText(SchReader, "StartDate"))
                            R.Schedule(Ctr).EndDate = CDateS(GetText(SchReader, "EndDate"))
                            R.Schedule(Ctr).Amount = CDecS(GetText(SchReader, "Amount"), 2)
                            R.Schedule(Ctr).IsPaid = SToB(GetText(SchReader, "IsPaid"))

                            Ctr += 1
                        End While
                        SchReader.Close()
                        SchReader = Nothing
                    End If
                End If
                If StatReader IsNot Nothing AndAlso StatReader.IsClosed = False Then
                    StatReader.Close()
                End If
                If SchReader IsNot Nothing AndAlso SchReader.IsClosed = False Then
                    SchReader.Close()
                End If
                If Connection1 IsNot Nothing Then Connection1.Close()
                If Connection2 IsNot Nothing Then Connection2.Close()

                ' Unlike GetSMPRec, SetOrigs here runs whenever a connection was obtained,
                ' including when ID is not positive or no row was found, so an empty record also
                ' gets its originals set.
                R.SetOrigs()
            End If

        Catch ex As Exception
            If StatReader IsNot Nothing AndAlso StatReader.IsClosed = False Then
                StatReader.Close()
            End If
            If SchReader IsNot Nothing AndAlso SchReader.IsClosed = False Then
                SchReader.Close()
            End If
            If Connection1 IsNot Nothing Then Connection1.Close()
            If Connection2 IsNot Nothing Then Connection2.Close()

            ' On error SetOrigs is skipped and the partly filled record is still returned below.
            MsgBox(ex.Message)
        End Try

        Return R
    End Function

End Class
