Imports System.Data.OleDb
Imports SolveTo
Partial Public Class DataConnection
  ''' <summary>
  ''' Save Shared Parental Pay record for specified employee and payroll.
  ''' </summary>
  ''' <param name="pr">ID of the payroll</param>
  ''' <param name="emp">ID of the employee</param>
  ''' <param name="R">Record to save</param>
  ''' <remarks></remarks>
  Public Sub SaveShPPRecWDOnly(ByVal pr As Integer, ByVal emp As Integer, ByVal R As ShPPRec)
    Dim conn As OleDbConnection = Nothing
    Try
      conn = Connection
      If conn IsNot Nothing Then
        ' Stored working days are removed first and every kept day is then inserted as a new
        ' row, so working day IDs change on each save.
        DeleteWorkingDays(conn, R.ShPPID, "")
        If Not R.WorkingDays Is Nothing Then
          For i As Integer = 0 To UBound(R.WorkingDays)
            ' Entries flagged Deleted are left out of the rewrite, which removes them from
            ' storage.
            If Not R.WorkingDays(i).Deleted Then
              With New SQLBuilder
                .TableName = "workingDays"
                .IDName = "wdID"
                .IDValue = 0
                .IsInsert = True
                .Add("statID", R.ShPPID, True)
                .AddD("DateWorked", FormatXD(R.WorkingDays(i).DateWorked), True)
                .AddB("KITDay", IIf(R.WorkingDays(i).KITDay, "yes", "no"), True)
                If .CanExecute Then
                  Dim comm As New OleDbCommand(.BuildStatements, conn)
                  .SetParameters(comm)
                  comm.ExecuteNonQuery()
                End If
              End With
            End If
          Next
        End If
        If conn IsNot Nothing Then
          conn.Close()
        End If
      End If
    Catch ex As Exception
      If conn IsNot Nothing Then
        conn.Close()
      End If
      MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Saving ShPP Record")
    End Try
  End Sub
  ''' <summary>
  ''' Save Suspension, Shared Parental Pay, Adoption Pay, General Maternity Allowance or
  ''' medical suspension record. Only the schedule is saved, all other statutory record
  ''' details remain unchanged.
  ''' </summary>
  ''' <param name="Typ">"SMP","OSPP","ASPP","SAP","ShPP","SPBP";"SNCP"</param>
  ''' <param name="pr">ID of payroll</param>
  ''' <param name="emp">ID of employee</param>
  ''' <param name="id">ID of statutory record</param>
  ''' <param name="S">Schedule records</param>
  ''' <remarks>
  ''' We need to be cautious with the IDS as these may be needed in notes in the
  ''' resulting payments.
  ''' </remarks>
  Public Sub SaveSchedOnly(ByVal Typ As String, ByVal pr As Integer, ByVal emp As Integer, _
                           ByVal id As Integer, ByVal S() As SchedRec)
    Dim conn As OleDbConnection = Nothing
    Try
      conn = Connection
      If conn IsNot Nothing Then
        ' A missing schedule goes straight to DeleteSchedRecs, and nothing is inserted.
        If S Is Nothing Then
          DeleteSchedRecs(conn, id, "")
        Else
          ' Collects the IDs of existing schedule rows as a comma-separated list, for example
          ' "12,15", which is passed to DeleteSchedRecs. Rows added in this call have no ID yet,
          ' so they are never in the list.
          Dim recs As String = ""
          For i As Integer = 0 To UBound(S)
            If S(i).ID > 0 Then
              If recs <> "" Then recs &= ","
              recs &= S(i).ID
            End If
          Next
          DeleteSchedRecs(conn, id, recs)
          ' Existing rows are updated under their current ID and only rows with ID zero or less
          ' are inserted. This keeps IDs stable, because payment notes may refer to them.
          For i As Integer = 0 To UBound(S)
            With New SQLBuilder
              .TableName = "SchedRec"
              .IDName = "schRecID"
              .IDValue = S(i).ID
              .IsInsert = (S(i).ID <= 0)
              ' Only new rows get the statutory ID. Updated rows keep the link they already
              ' have.
              If S(i).ID <= 0 Then
                .Add("statID", id, True)
              End If
              ' IsWk1to6 is written only for SMP schedules, so other types leave that column
              ' untouched.
              If Typ = "SMP" Then
                .AddB("IsWk1to6", IIf(S(i).IsWk1to6, "yes", "no"), True)
              End If
              .AddN("WeekNo", S(i).WeekNo, True)
              .AddD("StartDate", FormatXD(S(i).StartDate), True)
              .AddD("EndDate", FormatXD(S(i).EndDate), True)
              .AddN("Amount", FormatN(S(i).Amount, 2), True)
              .AddB("IsPaid", IIf(S(i).IsPaid, "yes", "no"), True)
              If .CanExecute Then
                Dim comm As New OleDbCommand(.BuildStatements, conn)
                .SetParameters(comm)
                comm.ExecuteNonQuery()
                ' A new row's ID is written back into the caller's array after its insert, so
                ' later saves of the same array update these rows instead of inserting them
                ' again.
                If .IsInsert Then S(i).ID = CInt(Me(conn))
              End If
            End With
          Next
        End If
      End If
      If conn IsNot Nothing Then
        conn.Close()
      End If
    Catch ex As Exception
      If conn IsNot Nothing Then
        conn.Close()
      End If
      MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Saving " & Typ & " Record")
    End Try
  End Sub
  ''' <summary>
  ''' Test if the id of the current working day is less than the id of the current suspension 
  ''' activity day. If so then the working day lies before the suspension activity day.
  ''' </summary>
  ''' <param name="conn">Connection to the file</param>
  ''' <param name="Typ">SMP,OSPP,ASPP,SAP,ShPP,SPBP or SNCP</param>
  ''' <param name="rID">ID of schedule record to test</param>
  ''' <param name="wdID">ID of working day</param>
  Private Function IsSchedBeforeWD(ByVal typ As String, ByVal conn As OleDbConnection, _
                                   ByVal rID As Integer, ByVal wdID As Integer) As Boolean
    Dim res As Boolean = False
    Dim comm As New OleDbCommand("SELECT SchedRec.schRecID, workingDays.wdID FROM [Statutory] AS stat INNER JOIN [SchedRec] AS SchedRec ON stat.statID = SchedRec.statID, [Statutory] AS stat INNER JOIN [workingDays] AS workingDays ON stat.statID = workingDays.statID WHERE stat.statType=? AND stat.employeeID=? AND workingDays.DateWorked<=? AND (workingDays.KITDay Is Null OR workingDays.KITDay=0);", conn)

    Return res
  End Function
  ''' <summary>
  ''' Test if the specified employee has any days in the balancing end date that
  ''' is not a KIT day.
  ''' </summary>
  ''' <param name="prID">ID of the payroll</param>
  ''' <param name="empID">ID of the employee</param>
  ''' <param name="sd">Start date of the tax year</param>
  ''' <param name="ed">End date of the tax year</param>
  ''' <param name="Typ">Pay type</param>
  ''' <remarks>Returns true if there are non KIT days in the balancing end date</remarks>
  Public Function HasNonKitWorkingDay(ByVal prID As Integer, ByVal empID As Integer, _
                               ByVal sd As String, ByVal ed As String, ByVal Typ As String) As Boolean
    Dim res As Boolean = False
    Dim conn As OleDbConnection = Nothing
    Dim reader As OleDbDataReader = Nothing
    Try
      conn = Connection
      If conn IsNot Nothing Then
        ' A KITDay that is null counts as a non-KIT day. The date range includes both ends, and
        ' only the employee and dates narrow the search.
        Dim comm As New OleDbCommand("SELECT WorkingDays.wdID " & _
                                     "FROM Statutory INNER JOIN WorkingDays " & _
                                     "ON Statutory.statID = WorkingDays.statID " & _
                                     "WHERE Statutory.employeeID=? " & _
                                     "AND WorkingDays.DateWorked>=? " & _
                                     "And WorkingDays.DateWorked<=? " & _
                                     "AND (WorkingDays.KITDay Is Null OR WorkingDays.KITDay=0);", conn)
        comm.Parameters.AddWithValue("[empID]", empID)
        comm.Parameters.AddWithValue("[sd]", FormatXD(sd))
        comm.Parameters.AddWithValue("[ed]", FormatXD(ed))
        reader = comm.ExecuteReader
        ' One matching row is enough to return True, so the rest of the rows are never read.
        If reader.Read Then
          res = True
        End If
        reader.Close()
        If conn IsNot Nothing Then
          conn.Close()
        End If
      End If
    Catch ex As Exception
      If reader IsNot Nothing Then reader.Close()
      If conn IsNot Nothing Then conn.Close()
      Throw ex
    End Try
    Return res
  End Function
  ''' <summary>
  ''' Tests if any days on or after the specified suspension item are not KIT days.
  ''' </summary>
  ''' <param name="prID">ID of payroll</param>
  ''' <param name="empID">ID of employee</param>
  ''' <param name="rID">ID of schedule record</param>
  ''' <param name="Typ">Suspension type:
  ''' "SMP","OSPP","ASPP","SAP","ShPP","SPBP" or "SNCP"</param>
  ''' <remarks>
  ''' The end date should be included in the search.
  ''' </remarks>
  Public Function IsAfterNonWorkingDay(ByVal prID As Integer, ByVal empID As Integer, _
                                       ByVal rID As Integer, ByVal Typ As String,
                                       ByVal ED As String) As Boolean
    Dim res As Boolean = False
    Dim conn As OleDbConnection = Nothing
    Dim reader As OleDbDataReader = Nothing
    Try
      conn = Connection
      If conn IsNot Nothing Then
        ' Returns True only when the schedule record belongs to a statutory record of the given
        ' type and employee, and that record has a non-KIT working day on or before ED. If rID
        ' does not match, no rows come back and the result is False.
        Dim comm As New OleDbCommand("SELECT WorkingDays.DateWorked, WorkingDays.KITDay " & _
                                     "FROM (SchedRec INNER JOIN Statutory ON SchedRec.statID = Statutory.statID) INNER JOIN WorkingDays ON Statutory.statID = WorkingDays.statID " & _
                                     "WHERE SchedRec.schRecID=? AND Statutory.StatType=? AND Statutory.employeeID=? AND WorkingDays.DateWorked<=? AND (WorkingDays.KITDay Is Null OR WorkingDays.KITDay=0);", conn)
        comm.Parameters.AddWithValue("[rID]", rID)
        comm.Parameters.AddWithValue("[Typ]", Typ)
        comm.Parameters.AddWithValue("[empID]", empID)
        comm.Parameters.AddWithValue("[ed]", FormatXD(ED))
        reader = comm.ExecuteReader
        If reader.Read Then
          res = True
        End If
        reader.Close()
        If conn IsNot Nothing Then
          conn.Close()
        End If
      End If
    Catch ex As Exception
      If reader IsNot Nothing Then reader.Close()
      If conn IsNot Nothing Then conn.Close()
      Throw ex
    End Try
    Return res
  End Function
  ''' <summary>
  ''' Test if the specified period overlaps the dates covered by an SSP.
  ''' </summary>
  ''' <param name="prID">ID of payroll</param>
  ''' <param name="empID">ID of employee</param>
  ''' <param name="sd">Start date of period to test</param>
  ''' <param name="ed">End date of period to test</param>
  Public Function DoesSSPOverlap(ByVal prID As Integer, ByVal empID As Integer, ByVal sd As String, _
                                 ByVal ed As String) As Boolean
    ' The four tests together find any shared day, counting both ends. For example, a test
    ' period of 1 to 10 March overlaps a sick pay period of 10 to 20 March, because 10 March
    ' lies in both.
    Dim res As Boolean = False
    Dim conn As OleDbConnection = Nothing
    Dim reader As OleDbDataReader = Nothing
    Try
      ' Both dates are converted before the connection is opened, so a bad date string throws
      ' without touching the database.
      Dim isd As Date = CDate(sd)
      Dim ied As Date = CDate(ed)
      conn = Connection
      If conn IsNot Nothing Then
        Dim comm As New OleDbCommand("SELECT Statutory.StartDate, Statutory.SSPEndDate FROM Statutory WHERE Statutory.StatType='SSP' AND Statutory.employeeID=?;", conn)
        comm.Parameters.AddWithValue("[empID]", empID)
        reader = comm.ExecuteReader
        While reader.Read
          Dim wsd As String, wed As String
          wsd = GetText(reader, "StartDate")
          wed = GetText(reader, "SSPEndDate")
          ' Sick pay rows with a missing start or end date are skipped and never count as
          ' overlapping.
          If wsd <> "" And wed <> "" Then
            Dim sspsd As Date = CDate(wsd)
            Dim sspe As Date = CDate(wed)
            If (sspsd >= isd And sspsd <= ied) OrElse _
              (sspe >= isd And sspe <= ied) OrElse _
              (isd >= sspsd And isd <= sspe) OrElse _
              (ied >= sspsd And ied <= sspe) Then
              res = True
              Exit While
            End If
          End If
        End While
        reader.Close()
        If conn IsNot Nothing Then
          conn.Close()
        End If
      End If
    Catch ex As Exception
      If reader IsNot Nothing Then reader.Close()
      If conn IsNot Nothing Then conn.Close()
      Throw ex
    End Try
    Return res
  End Function
  ''' <summary>
  ''' Retrieve Statutory Pay values for specified payroll.
  ''' </summary>
  ''' <param name="pID">ID of payroll.</param>
  ''' <param name="SD">Start of payroll.</param>
  ''' <param name="ED">End of payroll.</param>
  Public Function GetStatPaytAmount(ByVal pID As Long, ByVal SD As Date, _
                                    ByVal ED As Date) As StatPaytsAmt()
    Dim res() As StatPaytsAmt = Nothing
    Dim resCnt As Integer = 0
    Dim conn As OleDbConnection = Nothing
    Dim conn1 As OleDbConnection = Nothing
    Dim reader As OleDbDataReader = Nothing
    Try
      conn = Connection
      ' A second connection is needed because the reader holds the first one open while
      ' IsStatRecYes runs its own queries.
      conn1 = Connection
      If conn IsNot Nothing Then
        reader = StatPaytValues(conn, pID, SD, ED)
        While reader.Read
          ' The array grows by one element per payment row. If there are no rows, Nothing is
          ' returned rather than an empty array.
          ReDim Preserve res(resCnt)
          ' The flags are declared inside the loop and reset to False for every row, so one
          ' payment's flags never carry over to the next.
          Dim OverSMP, UnderSMP As Boolean
          OverSMP = False
          UnderSMP = False
          Dim OverOSPP, UnderOSPP As Boolean
          OverOSPP = False
          UnderOSPP = False
          Dim OverASPP, UnderASPP As Boolean
          OverASPP = False
          UnderASPP = False
          Dim OverSAP, UnderSAP As Boolean
          OverSAP = False
          UnderSAP = False
          Dim OverShPP, UnderShPP As Boolean
          OverShPP = False
          UnderShPP = False
          Dim OverSPBP, UnderSPBP As Boolean
          OverSPBP = False
          UnderSPBP = False
          Dim OverSNCP, UnderSNCP As Boolean
          OverSNCP = False
          UnderSNCP = False
          res(resCnt) = New StatPaytsAmt
          With res(resCnt)
            .SSP = CDecS(GetText(reader, "SSPYTD"))
            .SMP = CDecS(GetText(reader, "SMPYTD"))
            .OSPP = CDecS(GetText(reader, "OSPPYTD"))
            .ASPP = CDecS(GetText(reader, "ASPPYTD"))
            .SAP = CDecS(GetText(reader, "SAPYTD"))
            .ShPP = CDecS(GetText(reader, "ShPPYTD"))
            .SPBP = CDecS(GetText(reader, "SPBPYTD"))
            .SNCP = CDecS(GetText(reader, "SNCPYTD"))
          End With
          ' The paymentID is joined to an empty string first, so a DBNull becomes text before it
          ' reaches CDecL.
          IsStatRecYes(conn1, CDecL("" & reader("paymentID")), OverSMP, UnderSMP, _
                       OverOSPP, UnderOSPP, OverASPP, UnderASPP, _
                       OverSAP, UnderSAP, OverShPP, UnderShPP, _
                       OverSPBP, UnderSPBP, OverSNCP, UnderSNCP)
          res(resCnt).IsOverSER_SMP = OverSMP
          res(resCnt).IsUnderSER_SMP = UnderSMP
          res(resCnt).IsOverSER_OSPP = OverOSPP
          res(resCnt).IsUnderSER_OSPP = UnderOSPP
          res(resCnt).IsOverSER_ASPP = OverASPP
          res(resCnt).IsUnderSER_ASPP = UnderASPP
          res(resCnt).IsOverSER_SAP = OverSAP
          res(resCnt).IsUnderSER_SAP = UnderSAP
          res(resCnt).IsOverSER_ShPP = OverShPP
          res(resCnt).IsUnderSER_ShPP = UnderShPP
          res(resCnt).IsOverSER_SPBP = OverSPBP
          res(resCnt).IsUnderSER_SPBP = UnderSPBP
          res(resCnt).IsOverSER_SNCP = OverSNCP
          res(resCnt).IsUnderSER_SNCP = UnderSNCP
          resCnt += 1
        End While
        reader.Close()
        conn.Close()
        conn1.Close()
      End If
    Catch ex As Exception
      If reader IsNot Nothing Then reader.Close()
      If conn IsNot Nothing Then conn.Close()
      If conn1 IsNot Nothing Then conn1.Close()
      ' Errors are shown and not rethrown, so a failure partway through returns the rows read so
      ' far, or Nothing.
      MsgBox(ex.Message)
    End Try
    Return res
  End Function
  ''' <summary>
  ''' Retrieve SSP record for employee and PIW.
  ''' </summary>
  ''' <param name="prID">ID of payroll</param>
  ''' <param name="empID">ID of employee</param>
  ''' <param name="RecID">ID of any record belonging to PIW</param>
  Public Function GetSSP(ByVal prID As Long, ByVal empID As Long, ByVal RecID As String) As SSPRec
    Dim res As New SSPRec
    res.RecID = RecID
    res.Schedule = Nothing
    Dim New1 As Boolean = True
    Dim conn As OleDbConnection = Nothing
    Dim Conn0 As OleDbConnection = Nothing
    Dim Conn1 As OleDbConnection = Nothing
    Dim reader As OleDbDataReader = Nothing
    Dim reader0 As OleDbDataReader = Nothing
    Try
      conn = Connection
      ' A separate connection is used for the schedule because the first reader is still open on
      ' conn.
      Conn0 = Connection
      Conn1 = Connection
      If conn IsNot Nothing Then
        ' When RecID is zero or less, no lookup is made and New1 stays True, so a new record
        ' with default qualifying days is returned.
        If CDecL(RecID) > 0 Then
          reader = StatutoryRec(conn, CDecL(RecID), "SSP")
          If reader.Read Then
            New1 = False
            ' RecID is replaced by the statutory record's own ID, whichever record of the PIW
            ' was asked for.
            res.RecID = CDecI(GetText(reader, "StatID"))
            res.PIWFrom = GetTextTest(reader, "PIWFrom")
            res.PIWTo = GetTextTest(reader, "PIWTo")
            res.QDSun = GetTextB(reader, "QDSun")
            res.QDMon = GetTextB(reader, "QDMon")
            res.QDTue = GetTextB(reader, "QDTue")
            res.QDWed = GetTextB(reader, "QDWed")
            res.QDThu = GetTextB(reader, "QDThu")
            res.QDFri = GetTextB(reader, "QDFri")
            res.QDSat = GetTextB(reader, "QDSat")
            res.linkToPrevPIW = GetTextB(reader, "PrevLink")
            res.prevSSPCondMet = GetTextB(reader, "PrevMetConditions")
            res.prevPIWLastDay = GetTextTest(reader, "PrevLastDay")
            res.prevWaiting = GetTextTest(reader, "PrevNoWaitingDays")
            res.prevNoWeeks = GetTextTest(reader, "PrevNoWeeks")
            res.prevNoOddDays = GetTextTest(reader, "PrevOddDays")
            res.prevAWE = FormatC4(GetTextTest(reader, "PrevAWE"))
            res.AWE = FormatC4(GetTextTest(reader, "AWE"))
            res.SSPEntCondMet = GetTextB(reader, "condMet")
            res.NoQualDays = GetTextTest(reader, "NoQualDays")
            res.NoWaitingDays = GetTextTest(reader, "NoWaitingDays")
            res.NoWeeks = GetTextTest(reader, "NoWeeks")
            res.NoOddDays = GetTextTest(reader, "OddDays")
            res.TotalSSP = GetTextTest(reader, "SSPDue")
            res.SSPFrom = GetTextTest(reader, "StartDate")
            res.SSPTo = GetTextTest(reader, "SSPEndDate")
            res.Schedule = Nothing
            ' The schedule is loaded only when the statutory record was found, so a missing
            ' record leaves Schedule as Nothing.
            reader0 = SchedForStat(Conn0, CLng(res.RecID))
            Dim resCnt As Integer = 0
            While reader0.Read
              ReDim Preserve res.Schedule(resCnt)
              res.Schedule(resCnt) = New SchedRec
              With res.Schedule(resCnt)
                .ID = CDecI(GetText(reader0, "schRecID"))
                .Date = CDateS(GetText(reader0, "StartDate"))
                .Amount = CDecS(GetText(reader0, "Amount"), 2)
                .Linked = LinkedToPayt(Conn1, .ID)
                .IsPaid = SToB(GetText(reader0, "IsPaid"))
              End With
              resCnt += 1
            End While
            reader0.Close()
            reader0 = Nothing
          End If
        End If
        If reader IsNot Nothing Then
          If Not reader.IsClosed Then reader.Close()
        End If
        If reader0 IsNot Nothing Then
          If Not reader0.IsClosed Then reader0.Close()
        End If
        If conn IsNot Nothing Then
          conn.Close()
        End If
        If Conn0 IsNot Nothing Then
          Conn0.Close()
        End If
        If Conn1 IsNot Nothing Then
          Conn1.Close()
        End If
      End If
    Catch ex As Exception
      If reader IsNot Nothing Then
        If Not reader.IsClosed Then reader.Close()
      End If
      If reader0 IsNot Nothing Then
        If Not reader0.IsClosed Then reader0.Close()
      End If
      If conn IsNot Nothing Then
        conn.Close()
      End If
      If Conn0 IsNot Nothing Then
        Conn0.Close()
      End If
      If Conn1 IsNot Nothing Then
        Conn1.Close()
      End If
      MsgBox(ex.Message)
    End Try
    ' New1 is still True when no record was read, whether because RecID was not positive, no row
    ' matched, or an error came first. In that case the qualifying days default to Monday to
    ' Friday.
    If New1 Then
      res.QDSun = ""
      res.QDMon = "yes"
      res.QDTue = "yes"
      res.QDWed = "yes"
      res.QDThu = "yes"
      res.QDFri = "yes"
      res.QDSat = ""
    End If
    ' This is called after any defaults are set, so it sees the final field values.
    res.SetOrigs()
    Return res
  End Function
End Class
