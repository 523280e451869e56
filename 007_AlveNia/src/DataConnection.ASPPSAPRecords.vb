' Loads and saves statutory-pay records held in the Statutory table with StatType ASPP or SAP,
' together with their child rows in SchedRec and workingDays, all linked by statID. Saving builds
' each statement with SQLBuilder. The parent row is inserted when its ID is zero or less;
' otherwise it is updated with only the columns that differ from the record's Old_ copy. Schedule
' rows are then reconciled against the stored ones, and working days are rewritten in full.
' Loading reads the parent row first and then fills the schedule and working-day arrays from
' separate readers. Each method reports any exception in a message box instead of raising it.
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

#Region "FormRec"

    ''' <summary>
    ''' Writes an ASPP record and its child rows on one connection. When ASPPID is zero or less the
    ''' parent is inserted, and the generated ID is written back into R so that the child rows can
    ''' be linked to it; otherwise the parent is updated. An exception stops the remaining writes,
    ''' skips SetOrigs and is shown in a message box. Statements already executed stay applied, and
    ''' the caller gets no other signal.
    ''' </summary>
    Public Sub SaveASPPRec(pr As Integer, emp As Integer, ByRef R As ASPPRec)
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Con IsNot Nothing Then
                Dim SQL As New SQLBuilder
                SQL.TableName = "Statutory"
                SQL.IDName = "statID"
                SQL.IDValue = R.ASPPID
                ' A record with no ID yet, for example ASPPID 0 or -1, becomes an insert. The type
                ' tag and the employee are written only in that case, so an update never changes
                ' which employee the row belongs to.
                Dim Ins As Boolean = (R.ASPPID <= 0)
                SQL.IsInsert = Ins
                If Ins Then
                    SQL.Add("StatType", "ASPP", True)
                    SQL.Add("employeeID", emp, True)
                End If
                ' The third argument tells the builder whether to include the column: always on
                ' insert, and on update only when the value differs from the matching Old_ field.
                ' A record whose only change is BabyBornDate therefore produces an update touching
                ' that one column. Flags are stored as the strings yes and no.
                SQL.AddB("CalcForBirth", SolveTo.GlobalProcs.IIf(R.CalcASPPForBirth, "yes", "no"), (R.CalcASPPForBirth <> R.Old_CalcASPPForBirth) Or Ins)
                SQL.AddB("CalcForAdpoption", SolveTo.GlobalProcs.IIf(R.CalcASPPForAdpoption, "yes", "no"), (R.CalcASPPForAdpoption <> R.Old_CalcASPPForAdpoption) Or Ins)
                SQL.AddD("BabyDueDate", R.BabyDueDate, (R.BabyDueDate <> R.Old_BabyDueDate) Or Ins)
                SQL.AddD("BabyBornDate", R.BabyBornDate, (R.BabyBornDate <> R.Old_BabyBornDate) Or Ins)
                SQL.AddD("DateMatchNotified", R.DateMatchNotified, (R.DateMatchNotified <> R.Old_DateMatchNotified) Or Ins)
                SQL.AddD("DateChildPlaced", R.DateChildPlaced, (R.DateChildPlaced <> R.Old_DateChildPlaced) Or Ins)
                SQL.AddD("BDW_SUN", R.BDW_SUN, (R.BDW_SUN <> R.Old_BDW_SUN) Or Ins)
                SQL.AddD("BDW_SAT", R.BDW_SAT, (R.BDW_SAT <> R.Old_BDW_SAT) Or Ins)
                SQL.AddD("QW_SUN", R.QW_SUN, (R.QW_SUN <> R.Old_QW_SUN) Or Ins)
                SQL.AddD("QW_SAT", R.QW_SAT, (R.QW_SAT <> R.Old_QW_SAT) Or Ins)
                ' AWE is passed as held, while EarningRate further down is first formatted to two
                ' decimals.
                SQL.AddN("AWE", R.AWE, (R.AWE <> R.Old_AWE) Or Ins)
                SQL.AddD("SC7_SMPorMAPeriodFromDt", R.SC7_SMPorMAPeriodFromDt, (R.SC7_SMPorMAPeriodFromDt <> R.Old_SC7_SMPorMAPeriodFromDt) Or Ins)
                SQL.AddD("SC7_SMPorMAPeriodToDt", R.SC7_SMPorMAPeriodToDt, (R.SC7_SMPorMAPeriodToDt <> R.Old_SC7_SMPorMAPeriodToDt) Or Ins)
                SQL.AddD("SC7_MotherReturnedToWorkDt", R.SC7_MotherReturnedToWorkDt, (R.SC7_MotherReturnedToWorkDt <> R.Old_SC7_MotherReturnedToWorkDt) Or Ins)
                ' CondMet is passed as it stands, without the yes/no conversion used for the other
                ' flags, and GetASPPRec reads it back with GetTextB rather than SToB.
                SQL.AddB("CondMet", R.CondMet, (R.CondMet <> R.Old_CondMet) Or Ins)
                SQL.AddD("PeriodCanRunFromDt", R.PeriodCanRunFromDt, (R.PeriodCanRunFromDt <> R.Old_PeriodCanRunFromDt) Or Ins)
                SQL.AddD("PeriodCanRunToDt", R.PeriodCanRunToDt, (R.PeriodCanRunToDt <> R.Old_PeriodCanRunToDt) Or Ins)
                SQL.AddD("SelectedPeriodStartDate", R.SelectedPeriodStartDate, (R.SelectedPeriodStartDate <> R.Old_SelectedPeriodStartDate) Or Ins)
                SQL.AddD("SelectedPeriodEndDate", R.SelectedPeriodEndDate, (R.SelectedPeriodEndDate <> R.Old_SelectedPeriodEndDate) Or Ins)
                SQL.AddB("TotalAnnC1NICLTETH", SolveTo.GlobalProcs.IIf(R.TotalAnnC1NICLTETH, "yes", "no"), (R.TotalAnnC1NICLTETH <> R.Old_TotalAnnC1NICLTETH) Or Ins)
                SQL.AddB("TotalAnnC1NICGTTH", SolveTo.GlobalProcs.IIf(R.TotalAnnC1NICGTTH, "yes", "no"), (R.TotalAnnC1NICGTTH <> R.Old_TotalAnnC1NICGTTH) Or Ins)
                SQL.AddN("EarningRate", SolveTo.GlobalProcs.FormatN(R.EarningRate, 2), (R.EarningRate <> R.Old_EarningRate) Or Ins)
                ' When the builder reports nothing to run, no command is sent. On an insert that
                ' also means no ID is fetched, so ASPPID keeps its old value.
                If SQL.CanExecute Then
                    Dim CMis As New OleDbCommand(SQL.BuildStatements(), Con)
                    SQL.SetParameters(CMis)
                    CMis.ExecuteNonQuery()
                    If SQL.IsInsert Then
                        ' The new key is read through this class's default member on the same
                        ' connection straight after the insert. It must be read before the
                        ' schedule loop, which stores it as statID on new schedule rows.
                        R.ASPPID = CInt(GlobalProcs.CLongS(Me(Con)))
                    End If
                End If
                ' With no schedule, DeleteSchedRecs gets an empty list and the working-day block
                ' in the Else branch is not reached, so working days are written only when a
                ' schedule array exists.
                If R.Schedule Is Nothing Then
                    DeleteSchedRecs(Con, R.ASPPID, "")
                Else
                    ' Builds a comma-separated list of schedule IDs that are already stored,
                    ' skipping new entries whose ID is zero or less; IDs 5, 0 and 9 give "5,9".
                    ' The list goes to DeleteSchedRecs before any new row is inserted, so rows
                    ' added by this call are not part of it.
                    Dim sList As String = ""
                    For i As Integer = 0 To UBound(R.Schedule)
                        If (R.Schedule(i).ID > 0) Then
                            If sList <> "" Then sList += ","
                            sList += CStr(R.Schedule(i).ID)
                        End If
                    Next
                    DeleteSchedRecs(Con, R.ASPPID, sList)
                    ' Every entry is written with all columns flagged. Existing entries are
                    ' updated by schRecID; new ones are inserted with statID set and receive their
                    ' generated ID.
                    For i As Integer = 0 To UBound(R.Schedule)
                        Dim SchedSQL As New SQLBuilder
                        SchedSQL.TableName = "SchedRec"
                        SchedSQL.IDName = "schRecID"
                        SchedSQL.IDValue = R.Schedule(i).ID
                        Dim SchedIns As Boolean = (R.Schedule(i).ID <= 0)
                        SchedSQL.IsInsert = SchedIns
                        If SchedIns Then
                            SchedSQL.Add("statID", R.ASPPID, True)
                        End If
                        ' Dates go through FormatXD and the amount through FormatN with two
                        ' decimals. GetASPPRec reads them back with CDateS and a two-place CDecS.
                        SchedSQL.AddN("WeekNo", CStr(R.Schedule(i).WeekNo), True)
                        SchedSQL.AddD("StartDate", SolveTo.GlobalProcs.FormatXD(R.Schedule(i).StartDate), True)
                        SchedSQL.AddD("EndDate", SolveTo.GlobalProcs.FormatXD(R.Schedule(i).EndDate), True)
                        SchedSQL.AddN("Amount", SolveTo.GlobalProcs.FormatN(R.Schedule(i).Amount, 2), True)
                        SchedSQL.AddB("IsPaid", SolveTo.GlobalProcs.IIf(R.Schedule(i).IsPaid, "yes", "no"), True)
                        If SchedSQL.CanExecute Then
                            Dim CMis As New OleDbCommand(SchedSQL.BuildStatements(), Con)
                            SchedSQL.SetParameters(CMis)
                            CMis.ExecuteNonQuery()
                            ' Unlike the parent ID, this result of Me(Con) is converted with CInt
                            ' directly, without CLongS.
                            If SchedIns Then R.Schedule(i).ID = CInt(Me(Con))
                        End If
                    Next
                    ' Working days are not reconciled. All rows for the parent go through
                    ' DeleteWorkingDays with an empty list, then every entry not marked Deleted is
                    ' inserted as a new row. As a result, wdID values change on each save, and
                    ' entries flagged Deleted are simply not written back.
                    DeleteWorkingDays(Con, R.ASPPID, "")
                    If R.WorkingDays IsNot Nothing Then
                        For i As Integer = 0 To UBound(R.WorkingDays)
                            If Not R.WorkingDays(i).Deleted Then
                                Dim WDSQL As New SQLBuilder
                                WDSQL.TableName = "workingDays"
                                WDSQL.IDName = "wdID"
                                WDSQL.IDValue = 0
                                WDSQL.IsInsert = True
                                WDSQL.Add("statID", R.ASPPID, True)
                                WDSQL.AddD("DateWorked", SolveTo.GlobalProcs.FormatXD(R.WorkingDays(i).DateWorked), True)
                                WDSQL.AddB("KITDay", SolveTo.GlobalProcs.IIf(R.WorkingDays(i).KITDay, "yes", "no"), True)
                                If WDSQL.CanExecute Then
                                    Dim CMis As New OleDbCommand(WDSQL.BuildStatements(), Con)
                                    WDSQL.SetParameters(CMis)
                                    CMis.ExecuteNonQuery()
                                End If
                            End If
                        Next
                    End If
                End If
                ' Reached only when every write above succeeded, because an exception jumps past
                ' it.
                R.SetOrigs()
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
    ''' Always returns a new ASPPRec. It is filled only when a connection is available, ID is
    ''' greater than zero and the Statutory row for that ID with type ASPP is found. On an
    ''' exception, the fields read so far are kept and the partly filled record is returned after
    ''' the message box.
    ''' </summary>
    Public Function GetASPPRec(pr As Integer, emp As Integer, ID As Integer) As ASPPRec
        Dim R As New ASPPRec
        Dim C1 As OleDbConnection = Nothing
        Dim C2 As OleDbConnection = Nothing
        Dim SDR As OleDbDataReader
        Dim WDR As OleDbDataReader
        SDR = Nothing : WDR = Nothing
        Try
            ' Two connection references are taken because SDR stays open while the schedule and
            ' working-day readers run on C2.
            C1 = Connection : C2 = Connection
            If C1 IsNot Nothing AndAlso ID > 0 Then
                SDR = StatutoryRec(C1, ID, "ASPP")
                If SDR.Read Then
                    Dim tCount As Integer
                    R.ASPPID = SolveTo.GlobalProcs.CDecI(GetText(SDR, "StatID"))
                    R.CalcASPPForBirth = SolveTo.GlobalProcs.SToB(GetText(SDR, "CalcForBirth"))
                    R.CalcASPPForAdpoption = SolveTo.GlobalProcs.SToB(GetText(SDR, "CalcForAdpoption"))
                    R.BabyDueDate = SolveTo.GlobalProcs.FormatD(GetText(SDR, "BabyDueDate"))
                    R.BabyBornDate = SolveTo.GlobalProcs.FormatD(GetText(SDR, "BabyBornDate"))
                    R.DateMatchNotified = SolveTo.GlobalProcs.FormatD(GetText(SDR, "DateMatchNotified"))
                    R.DateChildPlaced = SolveTo.GlobalProcs.FormatD(GetText(SDR, "DateChildPlaced"))
                    R.BDW_SUN = SolveTo.GlobalProcs.FormatD(GetText(SDR, "BDW_SUN"))
                    R.BDW_SAT = SolveTo.GlobalProcs.FormatD(GetText(SDR, "BDW_SAT"))
                    R.QW_SUN = SolveTo.GlobalProcs.FormatD(GetText(SDR, "QW_SUN"))
                    R.QW_SAT = SolveTo.GlobalProcs.FormatD(GetText(SDR, "QW_SAT"))
                    R.AWE = SolveTo.GlobalProcs.FormatC5(GetText(SDR, "AWE"))
                    R.SC7_SMPorMAPeriodFromDt = SolveTo.GlobalProcs.FormatD(GetText(SDR, "SC7_SMPorMAPeriodFromDt"))
                    R.SC7_SMPorMAPeriodToDt = SolveTo.GlobalProcs.FormatD(GetText(SDR, "SC7_SMPorMAPeriodToDt"))
                    R.SC7_MotherReturnedToWorkDt = SolveTo.GlobalProcs.FormatD(GetText(SDR, "SC7_MotherReturnedToWorkDt"))
                    R.CondMet = GetTextB(SDR, "CondMet")
                    R.PeriodCanRunFromDt = SolveTo.GlobalProcs.FormatD(GetText(SDR, "PeriodCanRunFromDt"))
                    R.PeriodCanRunToDt = SolveTo.GlobalProcs.FormatD(GetText(SDR, "PeriodCanRunToDt"))
                    R.SelectedPeriodStartDate = SolveTo.GlobalProcs.FormatD(GetText(SDR, "SelectedPeriodStartDate"))
                    R.SelectedPeriodEndDate = SolveTo.GlobalProcs.FormatD(GetText(SDR, "SelectedPeriodEndDate"))
                    R.TotalAnnC1NICLTETH = SolveTo.GlobalProcs.SToB(GetText(SDR, "TotalAnnC1NICLTETH"))
                    R.TotalAnnC1NICGTTH = SolveTo.GlobalProcs.SToB(GetText(SDR, "TotalAnnC1NICGTTH"))
                    R.EarningRate = SolveTo.GlobalProcs.CDecS(GetText(SDR, "EarningRate"))
                    ' Each array starts as Nothing and grows by one slot per row through ReDim
                    ' Preserve. Three rows give indices 0 to 2, and no rows leave the array
                    ' Nothing, which the save methods handle as having no entries.
                    R.Schedule = Nothing
                    WDR = SchedForStat(C2, R.ASPPID)
                    tCount = 0
                    Do While WDR.Read
                        ReDim Preserve R.Schedule(tCount)
                        R.Schedule(tCount) = New SchedRec
                        R.Schedule(tCount).ID = SolveTo.GlobalProcs.CDecI(GetText(WDR, "schRecID"))
                        R.Schedule(tCount).WeekNo = SolveTo.GlobalProcs.CDecI(GetText(WDR, "WeekNo"))
                        R.Schedule(tCount).StartDate = SolveTo.GlobalProcs.CDateS(GetText(WDR, "StartDate"))
                        R.Schedule(tCount).EndDate = SolveTo.GlobalProcs.CDateS(GetText(WDR, "EndDate"))
                        R.Schedule(tCount).Amount = SolveTo.GlobalProcs.CDecS(GetText(WDR, "Amount"), 2)
                        R.Schedule(tCount).IsPaid = SolveTo.GlobalProcs.SToB(GetText(WDR, "IsPaid"))
                        tCount += 1
                    Loop
                    ' WDR is closed and cleared before it is reused for working days, so only one
                    ' child reader is open on C2 at a time.
                    WDR.Close() : WDR = Nothing
                    R.WorkingDays = Nothing
                    WDR = WorkingDaysForStat(C2, R.ASPPID)
                    tCount = 0
                    Do While WDR.Read
                        ReDim Preserve R.WorkingDays(tCount)
                        R.WorkingDays(tCount) = New WorkingDaysDets
                        ' Key is the entry's position in the array (0, 1, 2 and so on), not a
                        ' stored ID; wdID is not read.
                        R.WorkingDays(tCount).Key = tCount
                        R.WorkingDays(tCount).DateWorked = SolveTo.GlobalProcs.CDateS(GetText(WDR, "DateWorked"))
                        R.WorkingDays(tCount).KITDay = SolveTo.GlobalProcs.SToB(GetText(WDR, "KITDay"))
                        tCount += 1
                    Loop
                    WDR.Close() : WDR = Nothing
                    ' Called only when the parent row was found, after both child arrays are
                    ' filled.
                    R.SetOrigs()
                End If
                ' Readers are closed before their connections. The checks let the same cleanup run
                ' whether or not each reader was opened.
                If SDR IsNot Nothing AndAlso Not SDR.IsClosed Then SDR.Close()
                If WDR IsNot Nothing AndAlso Not WDR.IsClosed Then WDR.Close()
                If C1 IsNot Nothing Then C1.Close()
                If C2 IsNot Nothing Then C2.Close()
            End If
        Catch ex As Exception
            If SDR IsNot Nothing AndAlso Not SDR.IsClosed Then SDR.Close()
            If WDR IsNot Nothing AndAlso Not WDR.IsClosed Then WDR.Close()
            If C1 IsNot Nothing Then C1.Close()
            If C2 IsNot Nothing Then C2.Close()
            MsgBox(ex.Message)
        End Try
        Return R
    End Function

    ''' <summary>
    ''' Rewrites only the working days of an existing ASPP record, leaving the Statutory row and the
    ''' schedule untouched. Every inserted row takes statID from R.ASPPID, so that ID must already
    ''' identify the parent. SetOrigs is not called here.
    ''' </summary>
    Public Sub SaveASPPRecWDOnly(pr As Integer, emp As Integer, R As ASPPRec)
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Con IsNot Nothing Then
                ' Uses the same delete-then-reinsert pattern as SaveASPPRec. All rows for the
                ' parent go through DeleteWorkingDays with an empty list, then entries not marked
                ' Deleted are inserted with IDValue 0.
                DeleteWorkingDays(Con, R.ASPPID, "")
                If R.WorkingDays IsNot Nothing Then
                    For i As Integer = 0 To UBound(R.WorkingDays)
                        If Not R.WorkingDays(i).Deleted Then
                            Dim SQL As New SQLBuilder
                            SQL.TableName = "workingDays"
                            SQL.IDName = "wdID"
                            SQL.IDValue = 0
                            SQL.IsInsert = True
                            SQL.Add("statID", R.ASPPID, True)
                            SQL.AddD("DateWorked", SolveTo.GlobalProcs.FormatXD(R.WorkingDays(i).DateWorked), True)
                            SQL.AddB("KITDay", SolveTo.GlobalProcs.IIf(R.WorkingDays(i).KITDay, "yes", "no"), True)
                            If SQL.CanExecute Then
                                Dim CMis As New OleDbCommand(SQL.BuildStatements(), Con)
                                SQL.SetParameters(CMis)
                                CMis.ExecuteNonQuery()
                            End If
                        End If
                    Next
                End If
                If Con IsNot Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Con IsNot Nothing Then
                Con.Close()
            End If
            ' This message uses an exclamation icon and a caption, unlike the plain MsgBox in the
            ' other save methods.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Saving ASPP Record")
        End Try
    End Sub

    ''' <summary>
    ''' Saves a SAP record the same way SaveASPPRec saves an ASPP one. The Statutory row, tagged
    ''' SAP, is inserted or updated with its changed columns, then schedule rows are reconciled and
    ''' working days are rewritten in full. It writes fewer columns: no birth or adoption flags, due
    ''' or born dates, SC7 dates, PeriodCanRunToDt or SelectedPeriodEndDate.
    ''' </summary>
    Public Sub SaveSAPRec(pr As Integer, emp As Integer, R As SAPRec)
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Con IsNot Nothing Then
                Dim SQL As New SQLBuilder
                SQL.TableName = "Statutory"
                SQL.IDName = "statID"
                SQL.IDValue = R.SAPID
                Dim Ins As Boolean = (R.SAPID <= 0)
                SQL.IsInsert = Ins
                If Ins Then
                    SQL.Add("StatType", "SAP", True)
                    SQL.Add("employeeID", emp, True)
                End If
                SQL.AddD("DateMatchNotified", R.DateMatchNotified, (R.DateMatchNotified <> R.Old_DateMatchNotified) Or Ins)
                SQL.AddD("DateChildPlaced", R.DateChildPlaced, (R.DateChildPlaced <> R.Old_DateChildPlaced) Or Ins)
                SQL.AddD("BDW_SUN", R.BDW_SUN, (R.BDW_SUN <> R.Old_BDW_SUN) Or Ins)
                SQL.AddD("BDW_SAT", R.BDW_SAT, (R.BDW_SAT <> R.Old_BDW_SAT) Or Ins)
                SQL.AddD("QW_SUN", R.QW_SUN, (R.QW_SUN <> R.Old_QW_SUN) Or Ins)
                SQL.AddD("QW_SAT", R.QW_SAT, (R.QW_SAT <> R.Old_QW_SAT) Or Ins)
                SQL.AddN("AWE", R.AWE, (R.AWE <> R.Old_AWE) Or Ins)
                SQL.AddB("CondMet", R.CondMet, (R.CondMet <> R.Old_CondMet) Or Ins)
                SQL.AddD("PeriodCanRunFromDt", R.PeriodCanRunFromDt, (R.PeriodCanRunFromDt <> R.Old_PeriodCanRunFromDt) Or Ins)
                ' The record's SelectedStartDate field is stored in the SelectedPeriodStartDate
                ' column, the same column ASPP records use.
                SQL.AddD("SelectedPeriodStartDate", R.SelectedStartDate, (R.SelectedStartDate <> R.Old_SelectedStartDate) Or Ins)
                SQL.AddB("TotalAnnC1NICLTETH", SolveTo.GlobalProcs.IIf(R.TotalAnnC1NICLTETH, "yes", "no"), (R.TotalAnnC1NICLTETH <> R.Old_TotalAnnC1NICLTETH) Or Ins)
                SQL.AddB("TotalAnnC1NICGTTH", SolveTo.GlobalProcs.IIf(R.TotalAnnC1NICGTTH, "yes", "no"), (R.TotalAnnC1NICGTTH <> R.Old_TotalAnnC1NICGTTH) Or Ins)
                SQL.AddN("EarningRate", SolveTo.GlobalProcs.FormatN(R.EarningRate, 2), (R.EarningRate <> R.Old_EarningRate) Or Ins)
                If SQL.CanExecute Then
                    Dim CMis As New OleDbCommand(SQL.BuildStatements(), Con)
                    SQL.SetParameters(CMis)
                    CMis.ExecuteNonQuery()
                    If SQL.IsInsert Then
                        ' As in SaveASPPRec, the new key must be fetched before the schedule rows,
                        ' which take it as statID.
                        R.SAPID = CInt(GlobalProcs.CLongS(Me(Con)))
                    End If
                End If
                ' As in SaveASPPRec, working days are written only in the Else branch, when a
                ' schedule array exists.
                If R.Schedule Is Nothing Then
                    DeleteSchedRecs(Con, R.SAPID, "")
                Else
                    ' Collects the stored schedule IDs for DeleteSchedRecs before new rows are
                    ' inserted; IDs 12 and 0 give the list "12".
                    Dim sList As String = ""
                    For i As Integer = 0 To UBound(R.Schedule)
                        If (R.Schedule(i).ID > 0) Then
                            If sList <> "" Then sList += ","
                            sList += CStr(R.Schedule(i).ID)
                        End If
                    Next
                    DeleteSchedRecs(Con, R.SAPID, sList)
                    For i As Integer = 0 To UBound(R.Schedule)
                        Dim SchedSQL As New SQLBuilder
                        SchedSQL.TableName = "SchedRec"
                        SchedSQL.IDName = "schRecID"
                        SchedSQL.IDValue = R.Schedule(i).ID
                        Dim SchedIns As Boolean = (R.Schedule(i).ID <= 0)
                        SchedSQL.IsInsert = SchedIns
                        If SchedIns Then
                            SchedSQL.Add("statID", R.SAPID, True)
                        End If
                        SchedSQL.AddN("WeekNo", CStr(R.Schedule(i).WeekNo), True)
                        SchedSQL.AddD("StartDate", SolveTo.GlobalProcs.FormatXD(R.Schedule(i).StartDate), True)
                        SchedSQL.AddD("EndDate", SolveTo.GlobalProcs.FormatXD(R.Schedule(i).EndDate), True)
                        SchedSQL.AddN("Amount", SolveTo.GlobalProcs.FormatN(R.Schedule(i).Amount, 2), True)
                        SchedSQL.AddB("IsPaid", SolveTo.GlobalProcs.IIf(R.Schedule(i).IsPaid, "yes", "no"), True)
                        If SchedSQL.CanExecute Then
                            Dim CMis As New OleDbCommand(SchedSQL.BuildStatements(), Con)
                            SchedSQL.SetParameters(CMis)
                            CMis.ExecuteNonQuery()
                            If SchedIns Then R.Schedule(i).ID = CInt(Me(Con))
                        End If
                    Next
                    DeleteWorkingDays(Con, R.SAPID, "")
                    If R.WorkingDays IsNot Nothing Then
                        For i As Integer = 0 To UBound(R.WorkingDays)
                            If Not R.WorkingDays(i).Deleted Then
                                Dim WDSQL As New SQLBuilder
                                WDSQL.TableName = "workingDays"
                                WDSQL.IDName = "wdID"
                                WDSQL.IDValue = 0
                                WDSQL.IsInsert = True
                                WDSQL.Add("statID", R.SAPID, True)
                                WDSQL.AddD("DateWorked", SolveTo.GlobalProcs.FormatXD(R.WorkingDays(i).DateWorked), True)
                                WDSQL.AddB("KITDay", SolveTo.GlobalProcs.IIf(R.WorkingDays(i).KITDay, "yes", "no"), True)
                                If WDSQL.CanExecute Then
                                    Dim CMis As New OleDbCommand(WDSQL.BuildStatements(), Con)
                                    WDSQL.SetParameters(CMis)
                                    CMis.ExecuteNonQuery()
                                End If
                            End If
                        Next
                    End If
                End If
                ' Reached only when every write succeeded.
                R.SetOrigs()
                If Con IsNot Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Con IsNot Nothing Then
                Con.Close()
            End If
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

End Class
