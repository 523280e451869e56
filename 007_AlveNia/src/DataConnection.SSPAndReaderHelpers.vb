' Saves SSP records and their payment schedules to the Statutory and SchedRec tables through
' OleDb, and runs three queries on those tables: SMP overlaps with a period, repricing of unpaid
' instalments, and the latest earlier PIW. Each public method takes its connection from Connection
' and closes it on both the normal and the exception path. Column reads go through GetData, which
' the GetText, GetDec, GetDate and related helpers wrap so that nulls, missing columns and
' unconvertible values become an empty string, zero or a caller default. UpdateStatPayts collects
' its changes first and closes its reader before it runs any updates on the same connection.
Imports Microsoft.VisualBasic.Compatibility
Imports SolveTo
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Public Class DataConnection
#Region "SSP"

    ''' <summary>
    ''' Writes R to Statutory, then makes SchedRec match R.Schedule. It returns True only when every
    ''' step finishes; any exception closes the connection, shows its message and returns False.
    ''' </summary>
    Public Function SaveSSP(ByRef R As SolveTo.SSPRec, prID As Long, empId As Long) As Boolean
        Dim Success As Boolean = False
        Dim Conn As System.Data.OleDb.OleDbConnection = Nothing
        Try
            Conn = Connection
            If IsNothing(Conn) = False Then
                Dim SB As New SQLBuilder
                SB.TableName = "Statutory"
                SB.IDName = "statID"
                SB.IDValue = R.RecID
                ' A RecID of zero or less marks a record never saved, so the row is inserted and
                ' gets its fixed StatType and employeeID columns.
                Dim IsInsert As Boolean = (CDecL(R.RecID) <= 0)
                SB.IsInsert = IsInsert
                If IsInsert Then
                    SB.Add("StatType", "SSP", True)
                    SB.Add("employeeID", empId, True)
                End If
                ' Each column is passed with a flag that is true on an insert, or on an update
                ' when the value differs from its Old_ copy on R.
                SB.AddD("PIWFrom", R.PIWFrom, IsInsert Or (R.PIWFrom <> R.Old_PIWFrom))
                SB.AddD("PIWTo", R.PIWTo, IsInsert Or (R.PIWTo <> R.Old_PIWTo))
                SB.AddB("QDSun", R.QDSun, IsInsert Or (R.QDSun <> R.Old_QDSun))
                SB.AddB("QDMon", R.QDMon, IsInsert Or (R.QDMon <> R.Old_QDMon))
                SB.AddB("QDTue", R.QDTue, IsInsert Or (R.QDTue <> R.Old_QDTue))
                SB.AddB("QDWed", R.QDWed, IsInsert Or (R.QDWed <> R.Old_QDWed))
                SB.AddB("QDThu", R.QDThu, IsInsert Or (R.QDThu <> R.Old_QDThu))
                SB.AddB("QDFri", R.QDFri, IsInsert Or (R.QDFri <> R.Old_QDFri))
                SB.AddB("QDSat", R.QDSat, IsInsert Or (R.QDSat <> R.Old_QDSat))
                SB.AddB("PrevLink", R.linkToPrevPIW, IsInsert Or (R.linkToPrevPIW <> R.Old_linkToPrevPIW))
                SB.AddB("PrevMetConditions", R.prevSSPCondMet, IsInsert Or (R.prevSSPCondMet <> R.Old_prevSSPCondMet))
                SB.AddD("PrevLastDay", R.prevPIWLastDay, IsInsert Or (R.prevPIWLastDay <> R.Old_prevPIWLastDay))
                SB.Add("PrevNoWaitingDays", R.prevWaiting, IsInsert Or (R.prevWaiting <> R.Old_prevWaiting))
                SB.Add("PrevNoWeeks", R.prevNoWeeks, IsInsert Or (R.prevNoWeeks <> R.Old_prevNoWeeks))
                SB.Add("PrevOddDays", R.prevNoOddDays, IsInsert Or (R.prevNoOddDays <> R.Old_prevNoOddDays))
                SB.AddN("PrevAWE", R.prevAWE, (IsInsert Or (R.prevAWE <> R.Old_prevAWE)))
                SB.AddN("AWE", R.AWE, (IsInsert Or (R.AWE <> R.Old_AWE)))
                SB.AddB("condMet", R.SSPEntCondMet, (IsInsert Or (R.SSPEntCondMet <> R.Old_SSPEntCondMet)))
                SB.Add("NoQualDays", R.NoQualDays, (IsInsert Or (R.NoQualDays <> R.Old_NoQualDays)))
                SB.Add("NoWaitingDays", R.NoWaitingDays, (IsInsert Or (R.NoWaitingDays <> R.Old_NoWaitingDays)))
                SB.Add("NoWeeks", R.NoWeeks, (IsInsert Or (R.NoWeeks <> R.Old_NoWeeks)))
                SB.Add("OddDays", R.NoOddDays, (IsInsert Or (R.NoOddDays <> R.Old_NoOddDays)))
                SB.AddN("SSPDue", R.TotalSSP, (IsInsert Or (R.TotalSSP <> R.Old_TotalSSP)))
                SB.AddD("StartDate", R.SSPFrom, (IsInsert Or (R.SSPFrom <> R.Old_SSPFrom)))
                SB.AddD("SSPEndDate", R.SSPTo, (IsInsert Or (R.SSPTo <> R.Old_SSPTo)))

                If SB.CanExecute Then
                    Dim CM As New OleDbCommand(SB.BuildStatements, Conn)
                    SB.SetParameters(CM)
                    CM.ExecuteNonQuery()
                    If SB.IsInsert Then
                        ' After an insert, the value read through Me(Conn) is stored as R.RecID.
                        ' Schedule rows below use it as their statID, and the next save of R then
                        ' becomes an update.
                        R.RecID = CLongS(Me(Conn))
                    End If
                End If
                ' With no schedule array, DeleteSchedRecs is given an empty list for this statID.
                If R.Schedule Is Nothing Then
                    DeleteSchedRecs(Conn, CLng(R.RecID), "")
                Else
                    ' Builds a comma list of schedule IDs already saved. For example, rows with
                    ' IDs 12, 0 and 15 give "12,15"; new rows (ID 0 or less) are left out.
                    Dim ExcludeS As String = ""
                    For i As Integer = 0 To UBound(R.Schedule)
                        If R.Schedule(i).ID > 0 Then
                            If ExcludeS <> "" Then ExcludeS &= ","
                            ExcludeS &= R.Schedule(i).ID
                        End If
                    Next
                    ' This runs before the loop below inserts new rows, so the IDs of those new
                    ' rows cannot appear in the list it is given.
                    DeleteSchedRecs(Conn, CLng(R.RecID), ExcludeS)
                    For i As Integer = 0 To UBound(R.Schedule)
                        Dim SB1 As New SQLBuilder
                        SB1.TableName = "SchedRec"
                        SB1.IDName = "schRecID"
                        SB1.IDValue = R.Schedule(i).ID
                        ' Each schedule row is inserted or updated on its own, using the same rule
                        ' as the parent: an ID of zero or less means insert.
                        Dim IsInsert1 As Boolean = (R.Schedule(i).ID <= 0)
                        SB1.IsInsert = IsInsert1
                        If IsInsert1 Then
                            SB1.Add("statID", R.RecID, True)
                        End If
                        SB1.AddN("WeekNo", R.Schedule(i).WeekNo.ToString, True)
                        SB1.AddD("StartDate", FormatXD(R.Schedule(i).Date), True)
                        SB1.AddD("EndDate", FormatXD(R.Schedule(i).Date), True)
                        ' The amount is sent as text rounded to two decimals, and IsPaid as "yes"
                        ' or "no".
                        SB1.AddN("Amount", FormatN(R.Schedule(i).Amount, 2), True)
                        SB1.AddB("IsPaid", IIf(R.Schedule(i).IsPaid, "yes", "no"), True)
                        If SB1.CanExecute Then
                            Dim CM1 As New OleDbCommand(SB1.BuildStatements, Conn)
                            SB1.SetParameters(CM1)
                            CM1.ExecuteNonQuery()
                            ' The new row ID is written back into the array so that a later save
                            ' updates this row instead of inserting it again.
                            If IsInsert1 Then R.Schedule(i).ID = Me(Conn)
                        End If
                    Next
                End If
                ' Runs only after all the writes above have completed without an exception.
                R.SetOrigs()
                If IsNothing(Conn) = False Then
                    Conn.Close()
                    Conn = Nothing
                End If
                Success = True
            End If
        Catch ex As Exception
            If IsNothing(Conn) = False Then
                Conn.Close()
                Conn = Nothing
            End If
            MsgBox(ex.Message)
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Passes the record's RecID, with the payroll and employee IDs, to DeleteSSPRec and returns
    ''' its result.
    ''' </summary>
    Public Function DeleteSSP(Rec As SSPRec, prID As Long, empId As Long) As Boolean
        Return DeleteSSPRec(prID, empId, Rec.RecID)
    End Function

    ''' <summary>
    ''' Counts the days the CalcNoQD delegate reports within the part of PSD..PED covered by each
    ''' SMP record of the employee, and adds them up. Exceptions are rethrown after the reader and
    ''' connection are closed.
    ''' </summary>
    Public Function GetNoSMPOverLaps(prID As Long, empID As Long, PSD As Date, PED As Date, CalcNoQD As CalcNoQD) As Integer
        Dim NoOls As Integer = 0
        Dim Conn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            Conn = Connection
            If IsNothing(Conn) = False Then
                Dim CM As New OleDbCommand("SELECT Statutory.StartDate, Statutory.SSPEndDate FROM Statutory WHERE Statutory.StatType='SMP' AND Statutory.employeeID=?;", Conn)
                CM.Parameters.AddWithValue("[empID]", empID)

                DR = CM.ExecuteReader

                While DR.Read
                    Dim SMPDate As String = CStr("" & DR("StartDate"))
                    ' SMP rows with a null or empty StartDate add nothing.
                    If SMPDate <> "" Then
                        Dim SSMPSMP As Date = CDate(SMPDate)
                        ' Each SMP record is treated as running 272 days from its start date.
                        Dim SMPEnd As Date = (SSMPSMP).AddDays(272)
                        ' Skips windows that start after the period or end before it, so only
                        ' overlapping windows go on to be counted.
                        If SSMPSMP > PED Or SMPEnd < PSD Then
                            'ok
                        Else
                            Dim SSDate As Date
                            Dim EDate As Date
                            ' Clips the SMP window to the period. For example, if the period runs
                            ' from day 0 to day 30 and SMP starts on day 10, it ends on day 282,
                            ' so the third branch counts day 10 to day 30.
                            If SSMPSMP <= PSD And SMPEnd >= PED Then
                                SSDate = PSD
                                EDate = PED
                            ElseIf SSMPSMP <= PSD And SMPEnd < PED Then
                                SSDate = PSD
                                EDate = SMPEnd
                            ElseIf SSMPSMP > PSD And SMPEnd >= PED Then
                                SSDate = SSMPSMP
                                EDate = PED
                            Else
                                SSDate = SSMPSMP
                                EDate = SMPEnd
                            End If
                            Dim TNoOls As Integer = 0
                            ' TNoOls starts at zero and is read after the call, so the delegate
                            ' must return its count through the third argument.
                            CalcNoQD(SSDate, EDate, TNoOls)
                            NoOls += TNoOls
                        End If
                    End If
                End While
                DR.Close()
                If IsNothing(Conn) = False Then
                    Conn.Close()
                End If
            End If
        Catch ex As Exception
            If IsNothing(DR) = False Then DR.Close()
            If IsNothing(Conn) = False Then Conn.Close()
            Throw ex
        End Try
        Return NoOls
    End Function

    ''' <summary>
    ''' Recomputes the amount of each unpaid schedule row of the given type for every employee on
    ''' the payroll, using the CR delegate. A prID of zero or less does nothing, and the function
    ''' returns True unless an exception is rethrown.
    ''' </summary>
    Public Function UpdateStatPayts(prID As String, typ As String, CR As UpdateRate) As Boolean
        Dim Succ As Boolean = True
        Dim Conn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DR As OleDb.OleDbDataReader = Nothing
        Dim Updts As New List(Of UpdStatPaytDets)
        ' The type is upper-cased once and used both as the query parameter and as the argument
        ' passed to CR.
        Dim TypU As String = UCase(typ)

        Try
            If CDbl(prID) > 0 Then
                Conn = Connection
                If IsNothing(Conn) = False Then
                    Dim CM As New OleDbCommand("SELECT SchedRec.schRecID, SchedRec.IsPaid, SchedRec.IsWk1to6, SchedRec.StartDate, SchedRec.Amount FROM (employees INNER JOIN Statutory ON employees.employeeID = Statutory.employeeID) INNER JOIN SchedRec ON Statutory.statID = SchedRec.statID WHERE (((employees.payrollID)=?) AND ((Statutory.StatType)=?));", Conn)
                    CM.Parameters.AddWithValue("[PayrollID]", prID)
                    CM.Parameters.AddWithValue("[statTyp]", TypU)

                    DR = CM.ExecuteReader

                    While DR.Read
                        ' Rows already marked paid are never repriced.
                        If SToB(GetText(DR, "IsPaid")) = False Then
                            Dim D As New UpdStatPaytDets
                            D.RecID = CLng(GetText(DR, "schRecID"))
                            D.Is1to6 = SToB(GetText(DR, "IsWk1to6"))
                            D.StartDate = CDate(GetText(DR, "StartDate"))
                            D.OldAmt = CDecS(GetText(DR, "Amount"))
                            D.NewAmt = CR(TypU, D.StartDate, D.OldAmt, D.Is1to6)
                            ' A new amount of zero or less is treated as no change, and that row
                            ' is not updated.
                            If D.NewAmt > 0 Then Updts.Add(D)
                        End If
                    End While
                    ' The reader is closed before the loop because an OleDb connection cannot run
                    ' further commands while a data reader is open on it.
                    DR.Close()

                    For Each U As UpdStatPaytDets In Updts
                        Dim CM1 As New OleDbCommand("UPDATE SchedRec SET SchedRec.Amount=? WHERE SchedRec.schRecID=?;", Conn)
                        CM1.Parameters.AddWithValue("[Amount]", FormatC2(U.NewAmt))
                        CM1.Parameters.AddWithValue("[RecID]", U.RecID)
                        CM1.ExecuteNonQuery()
                    Next
                    Conn.Close()
                End If
            End If
        Catch ex As Exception
            If IsNothing(DR) = False Then DR.Close()
            If IsNothing(Conn) = False Then Conn.Close()
            Throw ex
        End Try
        Return Succ
    End Function


    ''' <summary>
    ''' Finds the PIW for the employee with the latest PIWTo, leaving out the row whose StatID
    ''' equals RecID. It returns that date as text, or "" if there is none. The ByRef arguments
    ''' receive that row's figures and are left unchanged when nothing is found.
    ''' </summary>
    Public Function MaxPIWToDate(m_PayrollID As Long, m_employeeID As Long, Dt As Date, ByRef AWE As String, ByRef MetConds As String, ByRef NoQualDays As String, ByRef NoWaitingDays As String, ByRef NoWeeks As String, ByRef NoOddDays As String, DPW As Integer, RecID As String) As String
        Dim Res As String = ""
        Dim tStart As String
        Dim Conn As System.Data.OleDb.OleDbConnection = Nothing
        Dim DR As OleDb.OleDbDataReader = Nothing

        Try
            If m_employeeID > 0 Then
                Conn = Connection
                If IsNothing(Conn) = False Then
                    If IsNothing(Conn) = False Then
                        DR = Me.GetPrevPIWFigs(Conn, m_employeeID)

                        While DR.Read
                            Dim PIWFormed As Boolean = IsPIWFormed(DR)
                            ' StatID is compared as text with RecID, so the record being edited
                            ' does not count as its own earlier PIW.
                            If PIWFormed And GetText(DR, "StatID") <> RecID Then
                                tStart = GetTextTest(DR, "PIWTo")
                                If tStart <> "" Then
                                    ' The dates are compared after CDate. A later row replaces
                                    ' every output taken from an earlier one, so all the figures
                                    ' come from the same row.
                                    If Res = "" OrElse CDate(tStart) > CDate(Res) Then
                                        Res = tStart
                                        AWE = GetTextTest(DR, "AWE")
                                        MetConds = GetTextTest(DR, "condMet")
                                        NoQualDays = GetTextTest(DR, "NoQualDays")
                                        NoWaitingDays = GetTextTest(DR, "NoWaitingDays")
                                        NoWeeks = GetTextTest(DR, "NoWeeks")
                                        NoOddDays = GetTextTest(DR, "OddDays")
                                        ' When the row is linked to an earlier PIW, that PIW's
                                        ' waiting days, weeks and odd days are added to this row's
                                        ' figures. Empty earlier values add nothing.
                                        If SToB(GetTextTest(DR, "PrevLink")) Then
                                            Dim tWaiting As String = GetTextTest(DR, "PrevNoWaitingDays")
                                            Dim tNoWeeks As String = GetTextTest(DR, "PrevNoWeeks")
                                            Dim tOdds As String = GetTextTest(DR, "PrevOddDays")
                                            If tWaiting <> "" Then NoWaitingDays = (CDecS(NoWaitingDays) + CDecS(tWaiting)).ToString
                                            If tNoWeeks <> "" Then NoWeeks = (CDecS(NoWeeks) + CDecS(tNoWeeks)).ToString
                                            If tOdds <> "" Then NoOddDays = (CDecS(NoOddDays) + CDecS(tOdds)).ToString
                                        End If
                                        ' Turns odd days into whole weeks. For example, with DPW 5
                                        ' and 7 odd days, 1 week is added and 2 odd days are left.
                                        ' A DPW of zero or less skips this step.
                                        If NoOddDays <> "" And DPW > 0 Then
                                            Dim NoODs As Integer = CDecI(NoOddDays)
                                            Dim NoWks As Integer = NoODs \ DPW
                                            NoODs = NoODs Mod DPW
                                            NoOddDays = NoODs.ToString
                                            If NoWks > 0 Then NoWeeks = (CDecI(NoWeeks) + NoWks).ToString
                                        End If
                                    End If
                                End If
                            End If
                        End While
                        If IsNothing(DR) = False AndAlso DR.IsClosed = False Then DR.Close()
                        If IsNothing(Conn) = False Then
                            Conn.Close()
                            Conn = Nothing
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            If IsNothing(DR) = False AndAlso DR.IsClosed = False Then DR.Close()
            If IsNothing(Conn) = False Then Conn.Close()
            Throw ex
        End Try
        Return Res
    End Function

#End Region

    ''' <summary>
    ''' Returns the column value as text, with DBNull as "". GetOrdinal throws if the column is not
    ''' in the reader, and every wrapper below handles that case.
    ''' </summary>
    Private Function GetData(DR As OleDbDataReader, N As String) As String
        Dim Res As String
        Dim Ord As Integer = DR.GetOrdinal(N)
        If DR.IsDBNull(Ord) Then
            Res = ""
        Else
            Res = CStr(DR.GetValue(Ord))
        End If
        Return Res
    End Function

    ''' <summary>
    ''' In TestMode, four named columns (compared without regard to case) return fixed literal
    ''' values instead of reader data. Every other name is read through GetText.
    ''' </summary>
    Private Function GetTextTest(DR As OleDbDataReader, ByRef N As String) As String
        On Error Resume Next
        If StrComp(N, "HMRCOfficeNo", CompareMethod.Text) = 0 And TestMode Then
            GetTextTest = "564"
        ElseIf StrComp(N, "HMRCOfficeRef", CompareMethod.Text) = 0 And TestMode Then
            GetTextTest = "A564"
        ElseIf StrComp(N, "SenderPassword", CompareMethod.Text) = 0 And TestMode Then
            GetTextTest = "TEST_SENDER_PASSWORD"
        ElseIf StrComp(N, "SenderID", CompareMethod.Text) = 0 And TestMode Then
            GetTextTest = "TEST_SENDER_ID"
        Else
            GetTextTest = GetText(DR, N)
        End If
    End Function

    ''' <summary>
    ''' Works the same as the two-argument overload, but returns DIB when the result is empty.
    ''' </summary>
    Private Function GetTextTest(DR As OleDbDataReader, ByRef N As String, DIB As String) As String
        On Error Resume Next
        If StrComp(N, "HMRCOfficeNo", CompareMethod.Text) = 0 And TestMode Then
            GetTextTest = "564"
        ElseIf StrComp(N, "HMRCOfficeRef", CompareMethod.Text) = 0 And TestMode Then
            GetTextTest = "A564"
        ElseIf StrComp(N, "SenderPassword", CompareMethod.Text) = 0 And TestMode Then
            GetTextTest = "TEST_SENDER_PASSWORD"
        ElseIf StrComp(N, "SenderID", CompareMethod.Text) = 0 And TestMode Then
            GetTextTest = "TEST_SENDER_ID"
        Else
            GetTextTest = GetText(DR, N)
        End If
        If GetTextTest = "" Then
            GetTextTest = DIB
        End If
    End Function

    ''' <summary>
    ''' On Error Resume Next keeps the initial "" when the column is missing or cannot be read, so
    ''' this overload never throws.
    ''' </summary>
    Private Function GetText(DR As OleDbDataReader, ByRef N As String) As String
        On Error Resume Next
        GetText = ""
        GetText = GetData(DR, N)
    End Function

    ''' <summary>
    ''' Normalises a boolean-like column to "yes" or "no" using SToB. A null or missing column stays
    ''' "", so it can be told apart from false.
    ''' </summary>
    Private Function GetTextB(DR As OleDbDataReader, ByRef N As String) As String
        Dim Res As String = GetText(DR, N)
        If Res <> "" Then
            If SToB(Res) Then
                Res = "yes"
            Else
                Res = "no"
            End If
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Numeric values are formatted with FormatC2, non-numeric text is returned as it is, and any
    ''' exception gives "".
    ''' </summary>
    Private Function GetTextFC(DR As OleDbDataReader, ByRef N As String) As String
        Dim Res As String = ""
        Try
            Res = GetData(DR, N)
            If IsNumeric(Res) Then
                Res = FormatC2(Res)
            End If
        Catch ex As Exception
            Res = ""
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Returns DIB both when the column is empty or null and when reading it throws.
    ''' </summary>
    Private Function GetText(ByRef DR As OleDbDataReader, ByRef N As String, DIB As String) As String
        Dim Res As String
        Try
            Res = ""
            Res = GetData(DR, N)
            If Res = "" Then
                Res = DIB
            End If
        Catch ex As Exception
            Res = DIB
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Returns 0 for a null column, because CDec of "" throws and the exception is swallowed.
    ''' Missing or non-numeric columns also give 0.
    ''' </summary>
    Private Function GetDec(ByRef DR As OleDbDataReader, ByRef N As String) As Decimal
        Dim Res As Decimal = 0
        Try
            Res = CDec(GetData(DR, N))
        Catch ex As Exception
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Applies Frmt only when the text parses as a Decimal under the current culture; otherwise the
    ''' raw text is returned. A missing column gives "".
    ''' </summary>
    Private Function GetDecString(ByRef DR As OleDbDataReader, ByRef N As String, Frmt As String) As String
        Dim Res As String = ""
        Try
            Res = GetData(DR, N)
            Dim DecVal As Decimal
            If Decimal.TryParse(Res, DecVal) Then
                Res = Format(DecVal, Frmt)
            End If
        Catch ex As Exception
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Sums the listed columns. A null, missing or non-numeric column adds 0 instead of stopping
    ''' the sum, and a Nothing array gives 0.
    ''' </summary>
    Private Function GetDec(ByRef DR As OleDbDataReader, ByRef N() As String) As Decimal
        Dim Res As Decimal = 0
        If N IsNot Nothing Then
            For i As Integer = 0 To UBound(N)
                Try
                    Res += CDec(GetData(DR, N(i)))
                Catch ex As Exception
                End Try
            Next
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Returns the default Date value when the column is null, missing or not a date, because any
    ''' exception from GetDateTime is swallowed.
    ''' </summary>
    Private Function GetDate(ByRef DR As OleDbDataReader, ByRef N As String) As Date
        Dim Res As Date
        Try
            Dim Ord As Integer = DR.GetOrdinal(N)
            Res = DR.GetDateTime(Ord)
        Catch ex As Exception
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Formats the date with FormatXD. A null column, a missing column or a non-date value gives
    ''' "".
    ''' </summary>
    Private Function GetDateString(ByRef DR As OleDbDataReader, ByRef N As String) As String
        Dim Res As String = ""
        Try
            Dim Ord As Integer = DR.GetOrdinal(N)
            If Not DR.IsDBNull(Ord) Then
                Return FormatXD(DR.GetDateTime(Ord))
            End If
        Catch ex As Exception
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Works like the FormatXD overload but uses the format string the caller supplies.
    ''' </summary>
    Private Function GetDateString(ByRef DR As OleDbDataReader, ByRef N As String, Frmt As String) As String
        Dim Res As String = ""
        Try
            Dim Ord As Integer = DR.GetOrdinal(N)
            If Not DR.IsDBNull(Ord) Then
                Return Format(DR.GetDateTime(Ord), Frmt)
            End If
        Catch ex As Exception
        End Try
        Return Res
    End Function

    Private Function GetInit(I As String, F1 As String, F2 As String) As String
        Dim Res As String
        If I <> "" Then
            Res = I
        Else
            Dim Init1 As String = ""
            Dim Init2 As String = ""
            If F1 <> "" Then
                Init1 = F1.Trim.Substring(0, 1)
            End If
            If F2 <> "" Then
                Init2 = F2.Trim.Substring(0, 1)
            End If
            If F1 <> "" And F2 <> "" Then
                Res = Init1 & " " & Init2
            ElseIf Init1 <> "" Then
                Res = Init1
            Else
                Res = Init2
            End If
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Returns "Yes" when the boolean column is true, and "" when it is false or null. A missing
    ''' column is not caught here.
    ''' </summary>
    Private Function GetTaxCode(DR As OleDbDataReader, W1 As String) As String
        Dim Res As String = ""
        Dim Ord As Integer = DR.GetOrdinal(W1)
        If Not DR.IsDBNull(Ord) AndAlso DR.GetBoolean(Ord) Then
            Res = "Yes"
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Sums the named columns through GetDec, so a missing or null column counts as 0, and formats
    ''' the total with FormatC.
    ''' </summary>
    Protected Function GetNodesTextDec(ByRef DR As OleDbDataReader, ParamArray P() As String) As String
        Dim Tot As Decimal = 0
        If P IsNot Nothing Then
            For i As Integer = 0 To UBound(P)
                Tot += GetDec(DR, P(i))
            Next
        End If
        Return FormatC(Tot)
    End Function

    Protected Function GetNodeTextDec(ByRef DR As OleDbDataReader, P As String) As String
        Return FormatC(GetDec(DR, P))
    End Function

    ''' <summary>
    ''' Reads the column as an Int32 and widens it to Long. Null, missing or non-Int32 columns give
    ''' 0.
    ''' </summary>
    Private Function GetInt(ByRef DR As OleDbDataReader, ByRef N As String) As Long
        Dim Res As Long
        Try
            Dim Ord As Integer = DR.GetOrdinal(N)
            If DR.IsDBNull(Ord) Then
                Return 0
            End If
            Res = DR.GetInt32(Ord)
        Catch ex As Exception
            Res = 0
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Cuts the path so that it starts at the first folder named Typ, compared without regard to
    ''' case. For example, Typ "docs" and "C:\data\Docs\a.pdf" find the match at position 8 and give
    ''' "Docs\a.pdf". Paths without the folder are returned unchanged.
    ''' </summary>
    Private Function PrepFileName(Typ As String, FN As String) As String
        Dim Res As String = FN
        Dim Folder As String = "\" & Typ & "\"
        Dim Pos As Integer = InStr(Res, Folder, CompareMethod.Text)
        If Pos > 0 Then
            Res = Mid(Res, Pos + 1)
        End If
        Return Res
    End Function

End Class
