' Loads and saves "SAP" and "ShPP" statutory records. Each record is one Statutory row plus its
' schedule rows and working-day rows, all linked by statID. The Get functions read the Statutory
' row first, then use its StatID to fill the schedule and working-day arrays, and call SetOrigs
' last. SaveShPPRec writes the Statutory row before any child rows, so that a newly inserted
' record's statID is known when the children are written; it then reconciles schedule rows and
' rewrites the working days. SaveSAPRecWDOnly rewrites only the working days of a SAP record. Each
' method catches every exception, shows its message in a MsgBox and does not rethrow, so callers
' never see a failure.
Imports SolveTo
Imports System.Data.OleDb
Partial Public Class DataConnection

#Region " SR Data Handling "

    ''' <summary>
    ''' reads statRec for a SAP
    ''' </summary>
    ''' <param name="pr"></param>
    ''' <param name="emp">ignored</param>
    ''' <param name="ID">sapID to be read</param>
    ''' <returns> class will have empty values if fails to read </returns>
    ''' <remarks></remarks>
    Public Function GetSAPRec(ByVal pr As Integer, ByVal emp As Integer, ByVal ID As Integer) As SAPRec
        ' R is returned in every outcome: untouched when ID is 0 or negative or no connection is
        ' available, and partly filled if an exception stops the reads midway.
        Dim R As New SAPRec
        Dim Connection1 As OleDbConnection = Nothing
        Dim Connection2 As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Dim dr2 As OleDbDataReader = Nothing

        Try
            ' The statutory reader dr stays open on Connection1 while the schedule and working-day
            ' readers run, which is why the child reads go through Connection2.
            Connection1 = Me.Connection
            Connection2 = Me.Connection

            ' An ID of 0 or below means the record has never been saved, so there is nothing to
            ' read.
            If Not Connection1 Is Nothing AndAlso ID > 0 Then
                dr = StatutoryRec(Connection1, ID, "SAP")

                ' Only the first row is used; if no "SAP" row matches the ID, R keeps its default
                ' values.
                If dr.Read Then
                    With R
                        .SAPID = CDecI(GetText(dr, "StatID"))
                        .DateMatchNotified = FormatD(GetText(dr, "DateMatchNotified"))
                        .DateChildPlaced = FormatD(GetText(dr, "DateChildPlaced"))
                        .BDW_SUN = FormatD(GetText(dr, "BDW_SUN"))
                        .BDW_SAT = FormatD(GetText(dr, "BDW_SAT"))
                        .QW_SUN = FormatD(GetText(dr, "QW_SUN"))
                        .QW_SAT = FormatD(GetText(dr, "QW_SAT"))
                        .AWE = FormatC5(GetText(dr, "AWE"))
                        ' CondMet is read through GetTextB, unlike the other flags, which go
                        ' through SToB.
                        .CondMet = GetTextB(dr, "CondMet")
                        .PeriodCanRunFromDt = FormatD(GetText(dr, "PeriodCanRunFromDt"))
                        .SelectedStartDate = FormatD(GetText(dr, "SelectedPeriodStartDate"))
                        .TotalAnnC1NICLTETH = SToB(GetText(dr, "TotalAnnC1NICLTETH"))
                        .TotalAnnC1NICGTTH = SToB(GetText(dr, "TotalAnnC1NICGTTH"))
                        .EarningRate = CDecS(GetText(dr, "EarningRate"))

                        ' schedule recs
                        .Schedule = Nothing
                        ' The child rows are looked up by the StatID just read into .SAPID, not by
                        ' the ID argument.
                        dr2 = SchedForStat(Connection2, .SAPID)
                        Dim i As Integer = 0
                        Do While dr2.Read
                            ' The array grows by one slot per row, so three schedule rows give
                            ' Schedule(0) to Schedule(2); with no rows, Schedule stays Nothing.
                            ReDim Preserve .Schedule(i)
                            Dim x As New SchedRec
                            x.ID = CDecI(GetText(dr2, "schRecID"))
                            x.WeekNo = CDecI(GetText(dr2, "WeekNo"))
                            x.StartDate = CDateS(GetText(dr2, "StartDate"))
                            x.EndDate = CDateS(GetText(dr2, "EndDate"))
                            x.Amount = CDecS(GetText(dr2, "Amount"), 2)
                            x.IsPaid = SToB(GetText(dr2, "IsPaid"))
                            .Schedule(i) = x
                            i = i + 1
                        Loop
                        ' dr2 is closed and cleared so it can be reused for the working-day
                        ' reader, and so the cleanup code does not close it twice.
                        dr2.Close()
                        dr2 = Nothing

                        ' working days
                        .WorkingDays = Nothing
                        ' Working days are read the same way, and WorkingDays also stays Nothing
                        ' when there are no rows.
                        dr2 = WorkingDaysForStat(Connection2, .SAPID)
                        i = 0
                        Do While dr2.Read
                            ReDim Preserve .WorkingDays(i)
                            .WorkingDays(i) = New WorkingDaysDets
                            ' Key is only the row's position in the array (0, 1, 2 …); the wdID
                            ' column is never read.
                            .WorkingDays(i).Key = CInt(i)
                            .WorkingDays(i).DateWorked = CDateS(GetText(dr2, "DateWorked"))
                            .WorkingDays(i).KITDay = SToB(GetText(dr2, "KITDay"))
                            i = i + 1
                        Loop
                        dr2.Close()
                        dr2 = Nothing

                        ' SetOrigs runs after both arrays are filled, so anything it captures
                        ' includes the schedule and the working days.
                        .SetOrigs()
                    End With   ' with R
                End If

                ' This cleanup runs whether or not a row was found; dr2 is normally already
                ' Nothing here.
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                If Not dr2 Is Nothing AndAlso Not dr2.IsClosed Then dr2.Close()
                If Not Connection1 Is Nothing Then Connection1.Close()
                If Not Connection2 Is Nothing Then Connection2.Close()
            End If
        Catch ex As Exception
            ' The same cleanup as the normal path, because on error either reader may still be
            ' open.
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If Not dr2 Is Nothing AndAlso Not dr2.IsClosed Then dr2.Close()
            If Not Connection1 Is Nothing Then Connection1.Close()
            If Not Connection2 Is Nothing Then Connection2.Close()
            MsgBox(ex.Message)
        End Try

        ' On failure the caller gets the partly filled R after the message box, not an exception.
        Return R
    End Function


    ''' <summary>
    ''' pr and emp are not used. R.SAPID must already be set, because every working-day row is
    ''' attached to it and the Statutory row itself is not written.
    ''' </summary>
    Public Sub SaveSAPRecWDOnly(ByVal pr As Integer, ByVal emp As Integer, ByVal R As SAPRec)
        Dim Connection1 As OleDbConnection = Nothing

        Try
            ' If no connection is available, nothing is deleted or written and no message is
            ' shown.
            Connection1 = Me.Connection

            If Not Connection1 Is Nothing Then

                ' SAving is limited at present to the working days (this is only bit that can change)

                ' working days
                DeleteWorkingDays(Connection1, R.SAPID, "")
                If Not R.WorkingDays Is Nothing Then
                    Dim iWD As Integer
                    ' Rows whose Deleted flag is set are skipped, so dropping them from the
                    ' database only needs that flag, not removal from the array.
                    For iWD = 0 To UBound(R.WorkingDays)
                        If Not R.WorkingDays(iWD).Deleted Then
                            Dim WDSql As New SQLBuilder
                            WDSql.TableName = "workingDays"
                            WDSql.IDName = "wdID"
                            ' Every row is inserted afresh with IDValue 0, because all existing
                            ' working-day rows for this statID were removed just above.
                            WDSql.IDValue = 0
                            WDSql.IsInsert = True
                            WDSql.Add("statID", R.SAPID, True)
                            WDSql.AddD("DateWorked", FormatXD(R.WorkingDays(iWD).DateWorked), True)
                            ' Booleans are passed to AddB as the strings "yes" and "no".
                            WDSql.AddB("KITDay", IIf(R.WorkingDays(iWD).KITDay, "yes", "no"), True)

                            If WDSql.CanExecute Then
                                Dim cmd As New System.Data.OleDb.OleDbCommand(WDSql.BuildStatements, Connection1)
                                WDSql.SetParameters(cmd)
                                cmd.ExecuteNonQuery()
                            End If
                        End If
                    Next
                End If

                ' The connection is closed only inside the non-Nothing branch, after all inserts
                ' have run.
                If Not Connection1 Is Nothing Then Connection1.Close()

            End If
        Catch ex As Exception
            If Not Connection1 Is Nothing Then Connection1.Close()
            ' Rows inserted before the failure stay written; the loop stops at the first
            ' exception.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Saving SAP Record")
        End Try
    End Sub

    ''' <summary>
    ''' R is ByRef because the method writes new IDs back into it: ShPPID after inserting the
    ''' Statutory row, and the ID of each newly inserted schedule entry.
    ''' </summary>
    Public Sub SaveShPPRec(pr As Integer, ByVal emp As Integer, ByRef R As ShPPRec)
        Dim Connection1 As OleDbConnection = Nothing

        Try
            Connection1 = Me.Connection

            If Not Connection1 Is Nothing Then

                ' Statutory table - same SQL as SAP but stattype = "ShPP"
                Dim Sql1 As New SQLBuilder
                Sql1.TableName = "Statutory"
                Sql1.IDName = "statID"
                Sql1.IDValue = R.ShPPID
                ' A ShPPID of 0 or below marks an unsaved record, so the statutory row is inserted
                ' rather than updated.
                Dim IsNew As Boolean = (R.ShPPID <= 0)
                Sql1.IsInsert = IsNew

                ' StatType and employeeID are written only on insert, so an existing row keeps its
                ' original owner and type.
                If IsNew Then
                    Sql1.Add("StatType", "ShPP", True)
                    Sql1.Add("employeeID", emp, True)
                End If

                ' On update, each field is included only when it differs from its Old_ value; on
                ' insert every field is included. For example, if only AWE changed, only AWE is
                ' sent.
                Sql1.AddB("CalcForBirth", IIf(R.CalcShPPForBirth, "yes", "no"), R.CalcShPPForBirth <> R.Old_CalcShPPForBirth Or IsNew)
                Sql1.AddB("CalcForAdpoption", IIf(R.CalcShPPForAdpoption, "yes", "no"), R.CalcShPPForAdpoption <> R.Old_CalcShPPForAdpoption Or IsNew)
                Sql1.AddB("IsMother", IIf(R.IsMother, "yes", "no"), R.IsMother <> R.Old_IsMother Or IsNew)
                Sql1.AddD("BabyDueDate", R.BabyDueDate, R.BabyDueDate <> R.Old_BabyDueDate Or IsNew)
                Sql1.AddD("BabyBornDate", R.BabyBornDate, R.BabyBornDate <> R.Old_BabyBornDate Or IsNew)
                Sql1.AddD("DateMatchNotified", R.DateMatchNotified, R.DateMatchNotified <> R.Old_DateMatchNotified Or IsNew)
                Sql1.AddD("DateChildPlaced", R.DateChildPlaced, R.DateChildPlaced <> R.Old_DateChildPlaced Or IsNew)
                Sql1.AddD("BDW_SUN", R.BDW_SUN, R.BDW_SUN <> R.Old_BDW_SUN Or IsNew)
                Sql1.AddD("BDW_SAT", R.BDW_SAT, R.BDW_SAT <> R.Old_BDW_SAT Or IsNew)
                Sql1.AddD("QW_SUN", R.QW_SUN, R.QW_SUN <> R.Old_QW_SUN Or IsNew)
                Sql1.AddD("QW_SAT", R.QW_SAT, R.QW_SAT <> R.Old_QW_SAT Or IsNew)
                Sql1.AddN("AWE", R.AWE, R.AWE <> R.Old_AWE Or IsNew)

                Sql1.AddB("CondMet", R.CondMet, R.CondMet <> R.Old_CondMet Or IsNew)
                Sql1.AddD("PeriodCanRunFromDt", R.PeriodCanRunFromDt, R.PeriodCanRunFromDt <> R.Old_PeriodCanRunFromDt Or IsNew)
                Sql1.AddD("PeriodCanRunToDt", R.PeriodCanRunToDt, R.PeriodCanRunToDt <> R.Old_PeriodCanRunToDt Or IsNew)
                Sql1.AddD("SelectedPeriodStartDate", R.SelectedPeriodStartDate, R.SelectedPeriodStartDate <> R.Old_SelectedPeriodStartDate Or IsNew)
                Sql1.AddD("SelectedPeriodEndDate", R.SelectedPeriodEndDate, R.SelectedPeriodEndDate <> R.Old_SelectedPeriodEndDate Or IsNew)
                Sql1.AddN("NoConsWeek", R.NoConsWeek, R.NoConsWeek <> R.Old_NoConsWeek Or IsNew)
                Sql1.AddB("TotalAnnC1NICLTETH", IIf(R.TotalAnnC1NICLTETH, "yes", "no"), R.TotalAnnC1NICLTETH <> R.Old_TotalAnnC1NICLTETH Or IsNew)
                Sql1.AddB("TotalAnnC1NICGTTH", IIf(R.TotalAnnC1NICGTTH, "yes", "no"), R.TotalAnnC1NICGTTH <> R.Old_TotalAnnC1NICGTTH Or IsNew)
                ' EarningRate is written as FormatN(R.EarningRate, 2) but compared unformatted
                ' against Old_EarningRate.
                Sql1.AddN("EarningRate", FormatN(R.EarningRate, 2), R.EarningRate <> R.Old_EarningRate Or IsNew)

                ' If nothing changed on an existing record, the statement may not run, and the
                ' child rows below are still processed.
                If Sql1.CanExecute Then
                    Dim cmd As New System.Data.OleDb.OleDbCommand(Sql1.BuildStatements, Connection1)
                    Sql1.SetParameters(cmd)
                    cmd.ExecuteNonQuery()
                    If Sql1.IsInsert Then
                        ' After an insert, the value returned by Me(Connection1) becomes the
                        ' record's ShPPID. This must happen before the schedule and working-day
                        ' rows, which use R.ShPPID as their statID.
                        R.ShPPID = CInt(CLongS(Me(Connection1)))
                    End If
                End If


                ' schedule recs
                If R.Schedule Is Nothing Then
                    DeleteSchedRecs(Connection1, R.ShPPID, "")
                Else
                    ' Builds a comma-separated list of schedule IDs that are already saved. For
                    ' entries with IDs 12, 0 and 15, the list is "12,15", and the entry with ID 0
                    ' is inserted later.
                    Dim actualIDs As String = ""
                    Dim i As Integer
                    For i = 0 To UBound(R.Schedule)
                        If R.Schedule(i).ID > 0 Then
                            If actualIDs <> "" Then actualIDs = actualIDs & ","
                            actualIDs = actualIDs & R.Schedule(i).ID
                        End If
                    Next
                    ' delete those not in list
                    DeleteSchedRecs(Connection1, R.ShPPID, actualIDs)

                    ' Each entry with an ID of 0 or below is inserted; every other entry is
                    ' updated with all its fields, whether or not they changed.
                    For i = 0 To UBound(R.Schedule)
                        Dim S As New SQLBuilder
                        S.TableName = "SchedRec"
                        S.IDName = "schRecID"
                        S.IDValue = R.Schedule(i).ID
                        Dim IsNewSched As Boolean = (R.Schedule(i).ID <= 0)
                        S.IsInsert = IsNewSched

                        If IsNewSched Then
                            ' statID is set only on insert; an existing schedule row keeps its
                            ' parent link.
                            S.Add("statID", R.ShPPID, True)
                        End If
                        S.AddN("WeekNo", R.Schedule(i).WeekNo, True)
                        S.AddD("StartDate", FormatXD(R.Schedule(i).StartDate), True)
                        S.AddD("EndDate", FormatXD(R.Schedule(i).EndDate), True)
                        S.AddN("Amount", FormatN(R.Schedule(i).Amount, 2), True)
                        S.AddB("IsPaid", IIf(R.Schedule(i).IsPaid, "yes", "no"), True)

                        If S.CanExecute Then
                            Dim cmd As New System.Data.OleDb.OleDbCommand(S.BuildStatements, Connection1)
                            S.SetParameters(cmd)
                            cmd.ExecuteNonQuery()
                            ' The new ID is written back into the array, so a later save updates
                            ' this entry instead of inserting it again.
                            If IsNewSched Then R.Schedule(i).ID = CInt(Me(Connection1))
                        End If
                    Next

                    ' working days
                    DeleteWorkingDays(Connection1, R.ShPPID, "")
                    ' Working days are deleted and rewritten only inside this Else branch, so when
                    ' Schedule is Nothing the working-day rows are left as they are.
                    If Not R.WorkingDays Is Nothing Then
                        Dim iWD As Integer
                        For iWD = 0 To UBound(R.WorkingDays)
                            ' As in SaveSAPRecWDOnly, entries flagged Deleted are not inserted
                            ' again, and each kept entry gets a new wdID.
                            If Not R.WorkingDays(iWD).Deleted Then
                                Dim WDSql As New SQLBuilder
                                WDSql.TableName = "workingDays"
                                WDSql.IDName = "wdID"
                                WDSql.IDValue = 0
                                WDSql.IsInsert = True
                                WDSql.Add("statID", R.ShPPID, True)
                                WDSql.AddD("DateWorked", FormatXD(R.WorkingDays(iWD).DateWorked), True)
                                WDSql.AddB("KITDay", IIf(R.WorkingDays(iWD).KITDay, "yes", "no"), True)

                                If WDSql.CanExecute Then
                                    Dim cmd As New System.Data.OleDb.OleDbCommand(WDSql.BuildStatements, Connection1)
                                    WDSql.SetParameters(cmd)
                                    cmd.ExecuteNonQuery()
                                End If
                            End If
                        Next
                    End If
                End If

                ' SetOrigs runs only after every write succeeds; on an exception it is skipped.
                R.SetOrigs()
                If Not Connection1 Is Nothing Then Connection1.Close()
            End If
        Catch ex As Exception
            If Not Connection1 Is Nothing Then Connection1.Close()
            ' Writes made before the exception are not undone, and R may already carry new IDs.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors GetSAPRec but reads a "ShPP" row, which has more columns: the birth and adoption
    ''' flags, baby dates, period end dates and NoConsWeek.
    ''' </summary>
    Public Function GetShPPRec(ByVal pr As Integer, ByVal emp As Integer, ByVal ID As Integer) As ShPPRec

        Dim R As New ShPPRec
        Dim Connection1 As OleDbConnection = Nothing
        Dim Connection2 As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Dim dr2 As OleDbDataReader = Nothing

        Try
            Connection1 = Me.Connection
            Connection2 = Me.Connection

            If Not Connection1 Is Nothing AndAlso ID > 0 Then
                ' dr stays open on Connection1 while Connection2 serves the child readers, as in
                ' GetSAPRec.
                dr = StatutoryRec(Connection1, ID, "ShPP")

                If dr.Read Then
                    With R
                        ' ShPPID comes from the row's StatID, and the child lookups below use it.
                        .ShPPID = CDecI(GetText(dr, "StatID"))
                        .CalcShPPForBirth = SToB(GetText(dr, "CalcForBirth"))
                        .CalcShPPForAdpoption = SToB(GetText(dr, "CalcForAdpoption"))
                        .IsMother = SToB(GetText(dr, "IsMother"))

                        .BabyDueDate = FormatD(GetText(dr, "BabyDueDate"))
                        .BabyBornDate = FormatD(GetText(dr, "BabyBornDate"))
                        .DateMatchNotified = FormatD(GetText(dr, "DateMatchNotified"))
                        .DateChildPlaced = FormatD(GetText(dr, "DateChildPlaced"))
                        .BDW_SUN = FormatD(GetText(dr, "BDW_SUN"))
                        .BDW_SAT = FormatD(GetText(dr, "BDW_SAT"))
                        .QW_SUN = FormatD(GetText(dr, "QW_SUN"))
                        .QW_SAT = FormatD(GetText(dr, "QW_SAT"))
                        .AWE = FormatC5(GetText(dr, "AWE"))

                        .CondMet = GetTextB(dr, "CondMet")
                        .PeriodCanRunFromDt = FormatD(GetText(dr, "PeriodCanRunFromDt"))
                        .PeriodCanRunToDt = FormatD(GetText(dr, "PeriodCanRunToDt"))
                        .SelectedPeriodStartDate = FormatD(GetText(dr, "SelectedPeriodStartDate"))
                        .SelectedPeriodEndDate = FormatD(GetText(dr, "SelectedPeriodEndDate"))
                        ' NoConsWeek is formatted with no decimals.
                        .NoConsWeek = FormatN(GetText(dr, "NoConsWeek"), 0)
                        .TotalAnnC1NICLTETH = SToB(GetText(dr, "TotalAnnC1NICLTETH"))
                        .TotalAnnC1NICGTTH = SToB(GetText(dr, "TotalAnnC1NICGTTH"))
                        .EarningRate = CDecS(GetText(dr, "EarningRate"))


                        ' schedule recs
                        .Schedule = Nothing
                        ' Schedule rows are loaded in the order SchedForStat returns them, and
                        ' each one gets one new array slot.
                        dr2 = SchedForStat(Connection2, .ShPPID)
                        Dim i As Integer = 0
                        Do While dr2.Read
                            ReDim Preserve .Schedule(i)
                            Dim x As New SchedRec
                            x.ID = CDecI(GetText(dr2, "schRecID"))
                            x.WeekNo = CDecI(GetText(dr2, "WeekNo"))
                            x.StartDate = CDateS(GetText(dr2, "StartDate"))
                            x.EndDate = CDateS(GetText(dr2, "EndDate"))
                            x.Amount = CDecS(GetText(dr2, "Amount"), 2)
                            x.IsPaid = SToB(GetText(dr2, "IsPaid"))
                            .Schedule(i) = x
                            i = i + 1
                        Loop
                        dr2.Close()
                        dr2 = Nothing


                        ' working days
                        .WorkingDays = Nothing
                        ' Key records each working day's position in the array, not its database
                        ' ID.
                        dr2 = WorkingDaysForStat(Connection2, .ShPPID)
                        i = 0
                        Do While dr2.Read
                            ReDim Preserve .WorkingDays(i)
                            .WorkingDays(i) = New WorkingDaysDets
                            .WorkingDays(i).Key = CInt(i)
                            .WorkingDays(i).DateWorked = CDateS(GetText(dr2, "DateWorked"))
                            .WorkingDays(i).KITDay = SToB(GetText(dr2, "KITDay"))
                            i = i + 1
                        Loop
                        dr2.Close()
                        dr2 = Nothing

                        ' Called only when a row was found, after both child arrays are loaded.
                        .SetOrigs()

                    End With   ' with R
                End If

                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                If Not dr2 Is Nothing AndAlso Not dr2.IsClosed Then dr2.Close()
                If Not Connection1 Is Nothing Then Connection1.Close()
                If Not Connection2 Is Nothing Then Connection2.Close()
            End If
        Catch ex As Exception
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If Not dr2 Is Nothing AndAlso Not dr2.IsClosed Then dr2.Close()
            If Not Connection1 Is Nothing Then Connection1.Close()
            If Not Connection2 Is Nothing Then Connection2.Close()
            ' After this message the method still returns R, which may be partly filled.
            MsgBox(ex.Message)
        End Try

        ' When ID is 0 or below or no row matches, this returns a new ShPPRec with default values.
        Return R
    End Function

#End Region

End Class
