' Fills WinForms ListViews with an employee's statutory payment schedule rows, and saves an SMP
' record with its schedule and working-day rows, through OLE DB. Each Populate method clears its
' list and gets a connection from Connection. It then reads one schedule type's rows from
' Schedules and adds the rows that are unpaid or already selected, all in one batch. SaveSMPRec
' writes the Statutory row first, because its ID becomes the statID of the SchedRec and
' workingDays rows written after it. Every method reports errors in a message box and does not
' rethrow them, so callers get no failure signal.
Imports System
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports SolveTo
Partial Public Class DataConnection
    ''' <summary>
    ''' Lists the "SMP" schedule rows for empID. A row is shown when it is unpaid or its schRecID is
    ''' in SIDS, and it is checked only in the second case, so paid periods already picked stay
    ''' visible. Example: with SIDS = {12}, a paid row 12 appears checked, a paid row 13 is left
    ''' out, and an unpaid row 14 appears unchecked.
    ''' </summary>
    Public Sub PopulateSMPSchedule(lv As ListView, prID As Integer, empID As Integer, SIDS As Integer())
        ' The list is cleared before the empID and connection checks, so an early exit leaves it
        ' empty rather than showing the previous employee's rows.
        lv.Items.Clear()
        If empID <= 0 Then Exit Sub
        Dim Cn As OleDbConnection = Nothing
        Dim RCn As OleDbDataReader = Nothing
        Dim ID As Integer
        Dim LI As ListViewItem
        Dim LIList As List(Of ListViewItem)
        Try
            Cn = Connection
            If Cn Is Nothing Then Exit Sub
            ' Items are gathered here and added with a single AddRange after the reader finishes.
            ' If reading throws, the Catch skips the AddRange, so the control stays empty instead
            ' of half-filled.
            LIList = New List(Of ListViewItem)
            RCn = Schedules(Cn, empID, "SMP")
            Do While RCn.Read
                ID = CDecI(GetText(RCn, "schRecID"))
                If Not SToB(GetText(RCn, "IsPaid")) Or IDInArrays(ID, SIDS) Then
                    LI = New ListViewItem
                    ' Tag keeps the ID as an integer for code that reads the item back. Name holds
                    ' the same ID as text, so the item can be found by key in lv.Items.
                    LI.Tag = ID
                    LI.Name = CStr(ID)
                    ' The text shows the period as "start - end". The three subitems follow in
                    ' column order: the formatted amount, then the start and end dates again as
                    ' strings from GetDateString.
                    LI.Text = FormatD(GetText(RCn, "StartDate")) & " - " & FormatD(GetText(RCn, "EndDate"))
                    LI.SubItems.Add(FormatC(GetText(RCn, "Amount")))
                    LI.SubItems.Add(GetDateString(RCn, "StartDate"))
                    LI.SubItems.Add(GetDateString(RCn, "EndDate"))
                    LI.Checked = IDInArrays(ID, SIDS)
                    LIList.Add(LI)
                End If
            Loop
            ' On success the reader is closed before its connection. The Catch repeats both closes
            ' behind Nothing guards, because either may not have been assigned when the error
            ' occurred.
            RCn.Close()
            Cn.Close()
            lv.Items.AddRange(LIList.ToArray)
        Catch ex As Exception
            If RCn IsNot Nothing Then RCn.Close()
            If Cn IsNot Nothing Then Cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same filter, checking and column layout as the SMP version, reading "OSPP" schedule
    ''' rows.
    ''' </summary>
    Public Sub PopulateOSPPSchedule(lv As ListView, prID As Integer, empID As Integer, SIDS As Integer(), PaymentDate As String)
        lv.Items.Clear()
        If empID <= 0 Then Exit Sub
        Dim Cn As OleDbConnection = Nothing
        Dim RCn As OleDbDataReader = Nothing
        Dim ID As Integer
        Dim LI As ListViewItem
        Dim LIList As List(Of ListViewItem)
        Try
            Cn = Connection
            If Cn Is Nothing Then Exit Sub
            LIList = New List(Of ListViewItem)
            RCn = Schedules(Cn, empID, "OSPP")
            Do While RCn.Read
                ID = CDecI(GetText(RCn, "schRecID"))
                If Not SToB(GetText(RCn, "IsPaid")) Or IDInArrays(ID, SIDS) Then
                    LI = New ListViewItem
                    LI.Tag = ID
                    LI.Name = CStr(ID)
                    LI.Text = FormatD(GetText(RCn, "StartDate")) & " - " & FormatD(GetText(RCn, "EndDate"))
                    LI.SubItems.Add(FormatC(GetText(RCn, "Amount")))
                    LI.SubItems.Add(GetDateString(RCn, "StartDate"))
                    LI.SubItems.Add(GetDateString(RCn, "EndDate"))
                    LI.Checked = IDInArrays(ID, SIDS)
                    LIList.Add(LI)
                End If
            Loop
            RCn.Close()
            Cn.Close()
            lv.Items.AddRange(LIList.ToArray)
        Catch ex As Exception
            If RCn IsNot Nothing Then RCn.Close()
            If Cn IsNot Nothing Then Cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Identical to the OSPP version except that it reads "ASPP" schedule rows.
    ''' </summary>
    Public Sub PopulateASPPSchedule(lv As ListView, prID As Integer, empID As Integer, SIDS As Integer(), PaymentDate As String)
        lv.Items.Clear()
        If empID <= 0 Then Exit Sub
        Dim Cn As OleDbConnection = Nothing
        Dim RCn As OleDbDataReader = Nothing
        Dim ID As Integer
        Dim LI As ListViewItem
        Dim LIList As List(Of ListViewItem)
        Try
            Cn = Connection
            If Cn Is Nothing Then Exit Sub
            LIList = New List(Of ListViewItem)
            RCn = Schedules(Cn, empID, "ASPP")
            Do While RCn.Read
                ID = CDecI(GetText(RCn, "schRecID"))
                If Not SToB(GetText(RCn, "IsPaid")) Or IDInArrays(ID, SIDS) Then
                    LI = New ListViewItem
                    LI.Tag = ID
                    LI.Name = CStr(ID)
                    LI.Text = FormatD(GetText(RCn, "StartDate")) & " - " & FormatD(GetText(RCn, "EndDate"))
                    LI.SubItems.Add(FormatC(GetText(RCn, "Amount")))
                    LI.SubItems.Add(GetDateString(RCn, "StartDate"))
                    LI.SubItems.Add(GetDateString(RCn, "EndDate"))
                    LI.Checked = IDInArrays(ID, SIDS)
                    LIList.Add(LI)
                End If
            Loop
            RCn.Close()
            Cn.Close()
            lv.Items.AddRange(LIList.ToArray)
        Catch ex As Exception
            If RCn IsNot Nothing Then RCn.Close()
            If Cn IsNot Nothing Then Cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Identical to the OSPP version except that it reads "SAP" schedule rows.
    ''' </summary>
    Public Sub PopulateSAPSchedule(lv As ListView, prID As Integer, empID As Integer, SIDS As Integer(), PaymentDate As String)
        lv.Items.Clear()
        If empID <= 0 Then Exit Sub
        Dim Cn As OleDbConnection = Nothing
        Dim RCn As OleDbDataReader = Nothing
        Dim ID As Integer
        Dim LI As ListViewItem
        Dim LIList As List(Of ListViewItem)
        Try
            Cn = Connection
            If Cn Is Nothing Then Exit Sub
            LIList = New List(Of ListViewItem)
            RCn = Schedules(Cn, empID, "SAP")
            Do While RCn.Read
                ID = CDecI(GetText(RCn, "schRecID"))
                If Not SToB(GetText(RCn, "IsPaid")) Or IDInArrays(ID, SIDS) Then
                    LI = New ListViewItem
                    LI.Tag = ID
                    LI.Name = CStr(ID)
                    LI.Text = FormatD(GetText(RCn, "StartDate")) & " - " & FormatD(GetText(RCn, "EndDate"))
                    LI.SubItems.Add(FormatC(GetText(RCn, "Amount")))
                    LI.SubItems.Add(GetDateString(RCn, "StartDate"))
                    LI.SubItems.Add(GetDateString(RCn, "EndDate"))
                    LI.Checked = IDInArrays(ID, SIDS)
                    LIList.Add(LI)
                End If
            Loop
            RCn.Close()
            Cn.Close()
            lv.Items.AddRange(LIList.ToArray)
        Catch ex As Exception
            If RCn IsNot Nothing Then RCn.Close()
            If Cn IsNot Nothing Then Cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads "SSP" rows with the same unpaid-or-selected filter, but each item carries one date
    ''' instead of a period.
    ''' </summary>
    Public Sub PopulateSSPSchedule(lv As ListView, prID As Integer, empID As Integer, SIDS As Integer(), PaymentDate As String)
        lv.Items.Clear()
        If empID <= 0 Then Exit Sub
        Dim Cn As OleDbConnection = Nothing
        Dim RCn As OleDbDataReader = Nothing
        Dim ID As Integer
        Dim LI As ListViewItem
        Dim LIList As List(Of ListViewItem)
        Try
            Cn = Connection
            If Cn Is Nothing Then Exit Sub
            LIList = New List(Of ListViewItem)
            RCn = Schedules(Cn, empID, "SSP")
            Do While RCn.Read
                ID = CDecI(GetText(RCn, "schRecID"))
                If Not SToB(GetText(RCn, "IsPaid")) Or IDInArrays(ID, SIDS) Then
                    LI = New ListViewItem
                    LI.Tag = ID
                    LI.Name = CStr(ID)
                    ' The text and the single date subitem come from StartDate only, so these
                    ' items have two subitems (amount, start date) instead of three.
                    LI.Text = FormatD(GetText(RCn, "StartDate"))
                    LI.SubItems.Add(FormatC(GetText(RCn, "Amount")))
                    LI.SubItems.Add(GetDateString(RCn, "StartDate"))
                    LI.Checked = IDInArrays(ID, SIDS)
                    LIList.Add(LI)
                End If
            Loop
            RCn.Close()
            Cn.Close()
            lv.Items.AddRange(LIList.ToArray)
        Catch ex As Exception
            If RCn IsNot Nothing Then RCn.Close()
            If Cn IsNot Nothing Then Cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Identical to the OSPP version except that it reads "ShPP" schedule rows.
    ''' </summary>
    Public Sub PopulateShPPSchedule(lv As ListView, prID As Integer, empID As Integer, SIDS As Integer(), PaymentDate As String)
        lv.Items.Clear()
        If empID <= 0 Then Exit Sub
        Dim Cn As OleDbConnection = Nothing
        Dim RCn As OleDbDataReader = Nothing
        Dim ID As Integer
        Dim LI As ListViewItem
        Dim LIList As List(Of ListViewItem)
        Try
            Cn = Connection
            If Cn Is Nothing Then Exit Sub
            LIList = New List(Of ListViewItem)
            RCn = Schedules(Cn, empID, "ShPP")
            Do While RCn.Read
                ID = CDecI(GetText(RCn, "schRecID"))
                If Not SToB(GetText(RCn, "IsPaid")) Or IDInArrays(ID, SIDS) Then
                    LI = New ListViewItem
                    LI.Tag = ID
                    LI.Name = CStr(ID)
                    LI.Text = FormatD(GetText(RCn, "StartDate")) & " - " & FormatD(GetText(RCn, "EndDate"))
                    LI.SubItems.Add(FormatC(GetText(RCn, "Amount")))
                    LI.SubItems.Add(GetDateString(RCn, "StartDate"))
                    LI.SubItems.Add(GetDateString(RCn, "EndDate"))
                    LI.Checked = IDInArrays(ID, SIDS)
                    LIList.Add(LI)
                End If
            Loop
            RCn.Close()
            Cn.Close()
            lv.Items.AddRange(LIList.ToArray)
        Catch ex As Exception
            If RCn IsNot Nothing Then RCn.Close()
            If Cn IsNot Nothing Then Cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts or updates the SMP Statutory row for emp, then rewrites its schedule and working-day
    ''' rows. R is ByRef, so IDs assigned during inserts reach the caller.
    ''' </summary>
    Public Sub SaveSMPRec(pr As Integer, emp As Integer, ByRef R As SMPRec)
        Dim Cn As OleDbConnection = Nothing
        Dim Cdm As OleDbCommand
        Dim SQLB As SQLBuilder
        Try
            Cn = Connection
            If Cn Is Nothing Then Exit Sub
            SQLB = New SQLBuilder
            SQLB.TableName = "Statutory"
            SQLB.IDName = "statID"
            SQLB.IDValue = CStr(R.SMPID)
            ' An SMPID of zero or less means the record is not stored yet. Only in that case are
            ' StatType and employeeID written, so an update leaves them as they are.
            SQLB.IsInsert = R.SMPID <= 0
            If R.SMPID <= 0 Then
                SQLB.Add("StatType", "SMP", True)
                SQLB.Add("employeeID", CStr(emp), True)
            End If
            ' The last argument of each Add call is True when the field differs from its Old_ copy
            ' or the row is new. On an update only changed fields are flagged: if only AWE
            ' changed, only AWE gets True.
            SQLB.AddB("TotalAnnC1NICLTETH", IIf(R.TotalAnnC1NICLTETH, "yes", "no"),
                      R.TotalAnnC1NICLTETH <> R.Old_TotalAnnC1NICLTETH Or SQLB.IsInsert)
            SQLB.AddB("TotalAnnC1NICGTTH", IIf(R.TotalAnnC1NICGTTH, "yes", "no"),
                      R.TotalAnnC1NICGTTH <> R.Old_TotalAnnC1NICGTTH Or SQLB.IsInsert)
            SQLB.AddD("ExpectedDOB", R.ExpectedDOB, R.ExpectedDOB <> R.Old_ExpectedDOB Or SQLB.IsInsert)
            SQLB.AddD("BDW_SUN", R.BDW_SUN, R.BDW_SUN <> R.Old_BDW_SUN Or SQLB.IsInsert)
            SQLB.AddD("BDW_SAT", R.BDW_SAT, R.BDW_SAT <> R.Old_BDW_SAT Or SQLB.IsInsert)
            SQLB.AddD("QW_SUN", R.QW_SUN, R.QW_SUN <> R.Old_QW_SUN Or SQLB.IsInsert)
            SQLB.AddD("QW_SAT", R.QW_SAT, R.QW_SAT <> R.Old_QW_SAT Or SQLB.IsInsert)
            SQLB.AddD("PRI_START", R.PRI_START, R.PRI_START <> R.Old_PRI_START Or SQLB.IsInsert)
            SQLB.AddD("MIN_SMP_START", R.MIN_SMP_START, R.MIN_SMP_START <> R.Old_MIN_SMP_START Or SQLB.IsInsert)
            SQLB.AddN("AWE", R.AWE, R.AWE <> R.Old_AWE Or SQLB.IsInsert)
            SQLB.AddB("CondMet", R.CondMet, R.CondMet <> R.Old_CondMet Or SQLB.IsInsert)
            SQLB.AddD("IntSMPStartDate", R.IntSMPStartDate, R.IntSMPStartDate <> R.Old_IntSMPStartDate Or SQLB.IsInsert)
            SQLB.AddD("BabyBornDate", R.BabyBornDate, R.BabyBornDate <> R.Old_BabyBornDate Or SQLB.IsInsert)
            SQLB.AddD("PregRelIllStartDate", R.PregRelIllStartDate, R.PregRelIllStartDate <> R.Old_PregRelIllStartDate Or SQLB.IsInsert)
            ' The Statutory column StartDate receives R.MPPStartDate.
            SQLB.AddD("StartDate", R.MPPStartDate, R.MPPStartDate <> R.Old_MPPStartDate Or SQLB.IsInsert)
            SQLB.AddN("EarningRate", FormatN(R.EarningRate, 2), R.EarningRate <> R.Old_EarningRate Or SQLB.IsInsert)
            ' When CanExecute is False nothing runs. For a new record SMPID then keeps its value
            ' of zero or less, and the child rows below use that value.
            If SQLB.CanExecute Then
                Cdm = New OleDbCommand(SQLB.BuildStatements, Cn)
                SQLB.SetParameters(Cdm)
                Cdm.ExecuteNonQuery()
                ' The value read back through Me(Cn) becomes SMPID, which the schedule and
                ' working-day rows below store as their statID.
                If SQLB.IsInsert Then R.SMPID = CInt(CLongS(Me(Cn)))
            End If
            If R.Schedule Is Nothing Then
                ' A Nothing schedule still calls DeleteSchedRecs, with an empty ID list.
                DeleteSchedRecs(Cn, R.SMPID, "")
            Else
                ' Builds a comma list of the schedule entries that already have an ID; entries
                ' with an ID of zero or less are new and are left out. Example: IDs 5, 0 and 9
                ' give "5,9".
                Dim IDList As String = ""
                ' An empty, non-Nothing array has UBound -1, so this loop is skipped and IDList
                ' stays "".
                For I As Integer = 0 To UBound(R.Schedule)
                    If R.Schedule(I).ID > 0 Then
                        If IDList <> "" Then IDList &= ","
                        IDList &= CStr(R.Schedule(I).ID)
                    End If
                Next
                ' Called before the inserts below, while new entries still have an ID of zero or
                ' less and so are absent from IDList.
                DeleteSchedRecs(Cn, R.SMPID, IDList)
                For I As Integer = 0 To UBound(R.Schedule)
                    SQLB = New SQLBuilder
                    SQLB.TableName = "SchedRec"
                    SQLB.IDName = "schRecID"
                    SQLB.IDValue = CStr(R.Schedule(I).ID)
                    ' Each entry is inserted or updated by its own ID. Every field is flagged
                    ' True, so an existing row is rewritten in full rather than only where it
                    ' changed.
                    SQLB.IsInsert = R.Schedule(I).ID <= 0
                    If SQLB.IsInsert Then
                        ' Only new rows get statID, which ties them to the Statutory row saved
                        ' above.
                        SQLB.Add("statID", CStr(R.SMPID), True)
                    End If
                    SQLB.AddB("IsWk1to6", IIf(R.Schedule(I).IsWk1to6, "yes", "no"), True)
                    SQLB.AddN("WeekNo", CStr(R.Schedule(I).WeekNo), True)
                    SQLB.AddD("StartDate", FormatXD(R.Schedule(I).StartDate), True)
                    SQLB.AddD("EndDate", FormatXD(R.Schedule(I).EndDate), True)
                    SQLB.AddN("Amount", FormatN(R.Schedule(I).Amount, 2), True)
                    SQLB.AddB("IsPaid", IIf(R.Schedule(I).IsPaid, "yes", "no"), True)
                    If SQLB.CanExecute Then
                        Cdm = New OleDbCommand(SQLB.BuildStatements, Cn)
                        SQLB.SetParameters(Cdm)
                        Cdm.ExecuteNonQuery()
                        ' A new row's ID is written back, so saving again updates it instead of
                        ' adding it a second time.
                        If SQLB.IsInsert Then R.Schedule(I).ID = CInt(Me(Cn))
                    End If
                Next
            End If
            ' Working days are not matched by ID. After this call, each entry not marked Deleted
            ' is inserted as a fresh row with IDValue 0, and a Deleted entry is simply not written
            ' back.
            DeleteWorkingDays(Cn, R.SMPID, "")
            If R.WorkingDays IsNot Nothing Then
                For I As Integer = 0 To UBound(R.WorkingDays)
                    If Not R.WorkingDays(I).Deleted Then
                        SQLB = New SQLBuilder
                        SQLB.TableName = "workingDays"
                        SQLB.IDName = "wdID"
                        SQLB.IDValue = CStr(0)
                        SQLB.IsInsert = True
                        SQLB.Add("statID", CStr(R.SMPID), True)
                        SQLB.AddD("DateWorked", FormatXD(R.WorkingDays(I).DateWorked), True)
                        SQLB.AddB("KITDay", IIf(R.WorkingDays(I).KITDay, "yes", "no"), True)
                        If SQLB.CanExecute Then
                            Cdm = New OleDbCommand(SQLB.BuildStatements, Cn)
                            SQLB.SetParameters(Cdm)
                            Cdm.ExecuteNonQuery()
                        End If
                    End If
                Next
            End If
            ' Reached only if every write above completed, since any exception jumps straight to
            ' the Catch.
            R.SetOrigs()
            If Cn IsNot Nothing Then Cn.Close()
        Catch ex As Exception
            ' The error is shown and not rethrown. IDs already written back into R before the
            ' failure stay in R.
            If Cn IsNot Nothing Then Cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
