' Reads and writes the NEST and auto-enrolment tables for the data connection class through OleDb,
' and fills WinForms list controls or plain objects from them. Each method takes the shared
' Connection, runs one query or command, and closes its reader and connection before returning,
' both on success and in the Catch block. Errors are shown with MsgBox rather than thrown, so
' callers receive an empty list, a partly filled list, a default object or Nothing. Loaded objects
' call SetOrigs once their fields are filled, and the save methods pass each property's Touched_
' flag to SQLBuilder so that only the chosen columns are written.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports SolveTo
Imports Microsoft.VisualBasic.Compatibility.VB6


Partial Public Class DataConnection

    ''' <summary>
    ''' Lists all NEST Contribution Schedules in AlveNia for a choosen date range to be displayed,
    ''' on status and otherwise based in a From and To Query Dates
    ''' </summary>
    Public Function ListContSchedulesForSelect(Status As String, empID As String, FromDate As String, ToDate As String) As List(Of ListViewItem)
        ' Returned even when the query fails, so a caller may get an empty or partly filled list
        ' after the error message.
        Dim itemsToBeAdded As New List(Of ListViewItem)

        Dim oRec As OleDbDataReader = Nothing
        Dim cn As OleDbConnection = Nothing
        Try
            cn = Connection
            Dim sQry As String,
                sQryEnd As String,
                sAnd As String
            sQry = "SELECT NESTContributionSchedules.ContSchedID, NESTContributionSchedules.PaymentSource, NESTContributionSchedules.Frequency, NESTContributionSchedules.EPSD, NESTContributionSchedules.EPED, NESTContributionSchedules.DueDate, payrolls.payrollID FROM NESTContributionSchedules INNER JOIN (AutoEnrolment INNER JOIN payrolls ON AutoEnrolment.PayrollID = payrolls.payrollID) ON NESTContributionSchedules.NESTEmployerID = AutoEnrolment.PayrollID"
            sQryEnd = " ORDER BY NESTContributionSchedules.EPED DESC;"
            ' Filters are appended one by one to sAnd, and each non-empty argument adds exactly
            ' one condition; FromDate and ToDate both test EPED, giving an inclusive range on the
            ' period end date.
            sAnd = ""
            If Status <> "" Then
                sAnd = AddQry(sAnd, "NESTContributionSchedules.Status", "=")
            End If

            If empID <> "" Then
                sAnd = AddQry(sAnd, "NESTContributionSchedules.NESTEmployerID", "=")
            End If

            ' IsDate decides whether a date filter applies, so an unparseable or empty FromDate or
            ' ToDate silently drops that bound instead of raising an error.
            If IsDate(FromDate) Then
                sAnd = AddQry(sAnd, "NESTContributionSchedules.EPED", ">=")
            End If


            If IsDate(ToDate) Then
                sAnd = AddQry(sAnd, "NESTContributionSchedules.EPED", "<=")
            End If


            Dim CMD As OleDbCommand,
                Pl As Integer,
                P As ListViewItem
            ' The final text is the base SELECT, then the conditions, then the ORDER BY, so rows
            ' come back newest period end first.
            CMD = New OleDbCommand(sQry & sAnd & sQryEnd, cn)
            ' OleDb binds parameters by position, not by name, so these AddWithValue calls must
            ' test the same conditions in the same order as the AddQry calls above. For example,
            ' with Status empty and only FromDate valid, one condition and one parameter are
            ' added.
            If Status <> "" Then
                CMD.Parameters.AddWithValue("Status", Status)

            End If

            If empID <> "" Then
                CMD.Parameters.AddWithValue("empID", empID)
            End If

            If IsDate(FromDate) Then
                ' CDate sends a real date value rather than the caller's string, so the comparison
                ' against EPED is done on dates.
                CMD.Parameters.AddWithValue("FromDate", CDate(FromDate))
            End If


            If IsDate(ToDate) Then
                CMD.Parameters.AddWithValue("ToDate", CDate(ToDate))
            End If


            oRec = CMD.ExecuteReader
            Do While oRec.Read
                ' Concatenating with an empty string turns a null column into an empty string, so
                ' a null field gives empty text instead of an exception.
                Pl = CDecI("" & oRec.Item("payrollID"))
                P = New ListViewItem
                ' Name and Tag both carry the schedule ID, so the item can be found by key and the
                ' ID read back after selection.
                P.Name = "" & oRec.Item("ContSchedID")
                P.Tag = "" & oRec.Item("ContSchedID")
                P.Text = "" & oRec.Item("PaymentSource")
                ' The payroll ID is kept on the Frequency sub-item's Tag rather than on the item
                ' itself.
                P.SubItems.Add("" & oRec.Item("Frequency")).Tag = Pl
                P.SubItems.Add(FormatDates("" & oRec.Item("EPSD"), "" & oRec.Item("EPED")))
                P.SubItems.Add(FormatDates("" & oRec.Item("DueDate")))
                ' The last three columns repeat the start, end and due dates through FormatXD,
                ' after the period and due-date columns formatted by FormatDates.
                P.SubItems.Add(FormatXD("" & oRec.Item("EPSD")))
                P.SubItems.Add(FormatXD("" & oRec.Item("EPED")))
                P.SubItems.Add(FormatXD("" & oRec.Item("DueDate")))
                itemsToBeAdded.Add(P)
            Loop
            oRec.Close()
            cn.Close()
        Catch ex As Exception
            If oRec IsNot Nothing Then oRec.Close()
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
        Return itemsToBeAdded
    End Function

    Public Sub PopulateNestLV(ByRef lv As ListView, OrgName As String, EmpRef As String)
        Dim cn As OleDbConnection = Nothing
        Dim oRec As OleDbDataReader = Nothing
        Try
            cn = Connection
            ' The list view is cleared before the connection check, so a missing connection leaves
            ' it empty rather than showing stale rows.
            lv.Items.Clear()
            If cn Is Nothing Then Exit Sub
            oRec = NESTEmployerList(cn, OrgName, EmpRef)
            If oRec.IsClosed = False Then
                ' Rows are collected first and added in one AddRange call once the reader is
                ' exhausted.
                Dim itemsToBeAdded As New List(Of ListViewItem)
                Do While oRec.Read
                    Dim P = New ListViewItem
                    P.Tag = GetTextTest(oRec, "NESTEmployerID")
                    P.Text = GetTextTest(oRec, "OrganizationName")
                    P.SubItems.Add(GetTextTest(oRec, "NESTEmployerReferenceNumber"))
                    ' The key is the employer ID, the same value as Tag.
                    P.Name = P.Tag
                    itemsToBeAdded.Add(P)
                Loop
                oRec.Close()
                lv.Items.AddRange(itemsToBeAdded.ToArray())
            End If
            If oRec IsNot Nothing AndAlso oRec.IsClosed = False Then oRec.Close()

            If cn IsNot Nothing Then cn.Close()
        Catch ex As Exception
            If oRec IsNot Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub PopulateNestList(ByRef Lst As ListBox, OrgName As String, EmpRef As String)
        Dim cn As OleDbConnection = Nothing
        Dim oRec As OleDbDataReader = Nothing

        Dim l As Integer = 0

        Try
            cn = Connection
            ' The list box is cleared first, so a missing connection or query error leaves it
            ' empty or partly filled.
            Lst.Items.Clear()
            If cn Is Nothing Then Exit Sub
            oRec = NESTEmployerListPR(cn, OrgName, EmpRef)
            If oRec.IsClosed = False Then
                Dim sPayrollID As String
                Do While oRec.Read
                    Dim P = New ListViewItem
                    sPayrollID = GetTextTest(oRec, "payrollID")
                    ' l starts at 0 and grows by one per row, so each insert lands at the end. The
                    ' third argument gives GetTextTest a numbered text such as "Employer 2" for
                    ' the third row.
                    Lst.Items.Insert(l, GetTextTest(oRec, "payrollName", "Employer " & l))
                    ' The payroll ID is stored against the same index l, so item index and stored
                    ' ID stay paired.
                    SetItemData(Lst, l, CIntS(sPayrollID))
                    l = l + 1
                Loop
            End If
            If oRec IsNot Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
            If cn IsNot Nothing Then cn.Close()
        Catch ex As Exception
            If oRec IsNot Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Function PopulateNestList() As Dictionary(Of String, NestEmpRef)
        ' The function's own name is the result variable, so an empty dictionary is returned when
        ' there is no connection or an error occurs.
        PopulateNestList = New Dictionary(Of String, NestEmpRef)
        Dim cn As OleDbConnection = Nothing
        Dim oRec As OleDbDataReader = Nothing


        Try
            cn = Connection
            If cn IsNot Nothing Then

                oRec = NESTEmployerListPR(cn, "", "")
                If oRec.IsClosed = False Then
                    While oRec.Read
                        ' The reference is upper-cased before use as the key, so "ab12" and "AB12"
                        ' map to the same entry.
                        Dim empid As Long = CLongS(GetTextTest(oRec, "NESTEmployerID")),
                            empref As String = UCase(CStr(GetTextTest(oRec, "NESTEmpRef"))),
                            UserID As String = CStr(GetTextTest(oRec, "NESTUserID")),
                            password As String = CStr(GetTextTest(oRec, "NESTPassword")),
                            OrganisationName As String = CStr(GetTextTest(oRec, "payrollName"))

                        ' Only the first row for each reference is kept; later duplicates are
                        ' skipped rather than raising the Add error.
                        If Not PopulateNestList.ContainsKey(empref) Then
                            PopulateNestList.Add(empref, New NestEmpRef(empid, empref, UserID, password, OrganisationName))

                        End If
                    End While
                End If
                If Not oRec Is Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
                If cn IsNot Nothing Then cn.Close()

            End If
        Catch ex As Exception
            If oRec IsNot Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
    End Function

    Public Function GetNestEmployer(empID As Long) As NestEmployer
        Dim NestEmp As New NestEmployer
        Dim bHas As Boolean
        bHas = False

        Dim cn As OleDbConnection = Nothing,
            oRec As OleDbDataReader = Nothing
        Try
            cn = Connection
            If cn IsNot Nothing Then
                ' An ID of zero or below skips the query and falls through to InitNew below.
                If empID > 0 Then
                    oRec = NestEmployerRec(cn, empID)
                    If oRec.Read Then
                        NestEmp.NESTEmployerID = GetTextTest(oRec, "NESTEmployerID")
                        NestEmp.NESTEmployerReferenceNumber = GetTextTest(oRec, "NESTEmployerReferenceNumber")
                        NestEmp.OrganizationName = GetTextTest(oRec, "OrganizationName")
                        NestEmp.EmployerStatus = GetTextTest(oRec, "EmployerStatus")
                        NestEmp.NESTUserID = GetTextTest(oRec, "NESTUserID")
                        NestEmp.NESTPassword = GetTextTest(oRec, "NESTPassword")
                        NestEmp.PAYEOffNo = GetTextTest(oRec, "PAYEOffNo")
                        NestEmp.PAYEOffRef = GetTextTest(oRec, "PAYEOffRef")
                        ' SetOrigs runs only after every field is filled, so it sees the loaded
                        ' values.
                        NestEmp.SetOrigs()
                        bHas = True
                    End If
                End If
                If Not oRec Is Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
                If cn IsNot Nothing Then cn.Close()

                ' No matching row also yields a fresh object from InitNew, so callers cannot tell
                ' "not found" from "new" by the result alone.
                If bHas = False Then
                    NestEmp.InitNew()

                End If
                Return NestEmp
            Else
                NestEmp.InitNew()
                Return NestEmp

            End If

        Catch ex As Exception
            If oRec IsNot Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
            ' Only the error path returns Nothing; every other path returns an object.
            Return Nothing

        End Try

    End Function


    Public Sub SaveNestEmployer(ByRef NE As NestEmployer)
        Dim cn As OleDbConnection = Nothing
        Try
            cn = Connection
            If cn IsNot Nothing Then

                Dim M As New SQLBuilder
                M.TableName = "NESTEmployers"
                M.IDName = "NESTEmployerID"
                M.IDValue = NE.NESTEmployerID
                ' An ID of zero or below means the employer has no row yet, so the builder makes
                ' an INSERT; otherwise it updates the row with this ID.
                M.IsInsert = NE.NESTEmployerID <= 0

                ' Each column is passed with its Touched_ flag, so only fields marked as changed
                ' are written.
                M.Add("NESTEmployerReferenceNumber", NE.NESTEmployerReferenceNumber, NE.Touched_NESTEmployerReferenceNumber)
                M.Add("OrganizationName", NE.OrganizationName, NE.Touched_OrganizationName)
                M.Add("EmployerStatus", NE.EmployerStatus, NE.Touched_EmployerStatus)
                M.Add("NESTUserID", NE.NESTUserID, NE.Touched_NESTUserID)
                M.Add("NESTPassword", NE.NESTPassword, NE.Touched_NESTPassword)
                M.Add("PAYEOffNo", NE.PAYEOffNo, NE.Touched_PAYEOffNo)
                M.Add("PAYEOffRef", NE.PAYEOffRef, NE.Touched_PAYEOffRef)

                ' With nothing to write, no command is run, but SetOrigs is still called below.
                If M.CanExecute Then
                    Dim CMD As New OleDbCommand(M.BuildStatements(), cn)
                    M.SetParameters(CMD)
                    CMD.ExecuteNonQuery()
                    If M.IsInsert Then
                        ' Read on the same connection, still open, straight after the insert; the
                        ' value read through Me(cn) becomes the employer ID.
                        NE.NESTEmployerID = CLongS(Me(cn))

                    End If
                End If
                NE.SetOrigs()

                If cn IsNot Nothing Then cn.Close()
            End If
        Catch ex As Exception
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub DeleteNestEmployer(ByRef PR As NestEmployer)
        Dim cn As OleDbConnection = Nothing
        Try
            cn = Connection
            If cn IsNot Nothing Then

                Dim CMD As New OleDbCommand("DELETE * FROM NESTEmployers WHERE (((NESTEmployers.NESTEmployerID)=?));", cn)
                ' The name given to the parameter is not used for matching; the single value fills
                ' the one "?" by position.
                CMD.Parameters.AddWithValue("[NESTEmployerID]", PR.NESTEmployerID)
                CMD.ExecuteNonQuery()
                If cn IsNot Nothing Then cn.Close()
            End If
        Catch ex As Exception
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Function GetAutoEnrolement(pID As Long) As AutoEnrolement
        Dim AE As New AutoEnrolement
        Dim cn As OleDbConnection = Nothing,
            oRec As OleDbDataReader = Nothing
        ' PayrollID is set before any query, so even a default object carries the requested ID.
        AE.PayrollID = CStr(pID)
        Try
            cn = Connection
            If cn IsNot Nothing Then
                If pID > 0 Then
                    oRec = AutoEnrolementRec(cn, pID)
                    If oRec.Read Then
                        AE.ProviderName = GetTextTest(oRec, "ProviderName")
                        AE.ProviderType = GetTextTest(oRec, "ProviderType")
                        AE.NestEmpref = GetTextTest(oRec, "NestEmpref")
                        AE.PaytSrc = GetTextTest(oRec, "PaytSrc")
                        AE.ContSchedule = GetTextTest(oRec, "ContSchedule")
                        AE.TaxRelief = GetTextTest(oRec, "TaxRelief")
                        AE.CalcBasis = GetTextTest(oRec, "CalcBasis")
                        AE.NESTUserID = GetTextTest(oRec, "NESTUserID")
                        AE.NESTPassword = GetTextTest(oRec, "NESTPassword")
                    End If
                End If
            End If
            ' Called whether or not a row was read, so an unfound payroll gives an object whose
            ' current values are its originals.
            AE.SetOrigs()
            If oRec IsNot Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
            If cn IsNot Nothing Then cn.Close()
        Catch ex As Exception
            If oRec IsNot Nothing AndAlso oRec.IsClosed = False Then oRec.Close()
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
        Return AE
    End Function

    Public Sub SaveAutoEnrolement(ByRef AE As AutoEnrolement)
        Dim cn As OleDbConnection = Nothing
        Try
            cn = Connection
            If cn IsNot Nothing Then

                ' The payroll ID is supplied by the caller, not generated, so a lookup decides
                ' between INSERT and UPDATE. A non-numeric PayrollID makes CLng throw, which
                ' reaches the Catch block.
                Dim CanInsert As Boolean = Not HasAutoEnrolementRec(cn, CLng(AE.PayrollID))

                Dim M As New SQLBuilder
                M.TableName = "AutoEnrolment"
                M.IDName = "PayrollID"
                M.IDValue = AE.PayrollID
                M.IsInsert = CanInsert

                ' An insert must supply its own key column, which an update finds through IDName
                ' and IDValue instead.
                If CanInsert Then M.Add("PayrollID", AE.PayrollID, True)
                ' Or CanInsert forces every column into an insert. For example, payroll 12 with no
                ' row writes PayrollID plus all nine fields, while an existing row with only
                ' ProviderName touched updates just that column.
                M.Add("ProviderName", AE.ProviderName, AE.Touched_ProviderName Or CanInsert)
                M.Add("ProviderType", AE.ProviderType, AE.Touched_ProviderType Or CanInsert)
                M.Add("NestEmpref", AE.NestEmpref, AE.Touched_NestEmpref Or CanInsert)
                M.Add("PaytSrc", AE.PaytSrc, AE.Touched_PaytSrc Or CanInsert)
                M.Add("ContSchedule", AE.ContSchedule, AE.Touched_ContSchedule Or CanInsert)
                M.Add("TaxRelief", AE.TaxRelief, AE.Touched_TaxRelief Or CanInsert)
                M.Add("CalcBasis", AE.CalcBasis, AE.Touched_CalcBasis Or CanInsert)
                M.Add("NESTUserID", AE.NESTUserID, AE.Touched_NESTUserID Or CanInsert)
                M.Add("NESTPassword", AE.NESTPassword, AE.Touched_NESTPassword Or CanInsert)

                If M.CanExecute Then
                    Dim CMD As New OleDbCommand(M.BuildStatements(), cn)
                    M.SetParameters(CMD)
                    CMD.ExecuteNonQuery()

                End If
                ' Run even when no command was executed.
                AE.SetOrigs()

                If cn IsNot Nothing Then cn.Close()
            End If
        Catch ex As Exception
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
