' Stores and reads payroll data in an OLE DB database: deleting payrolls, the payroll's defDate
' and EAClaimed fields, its current tax-year end date and hours, which payrolls need submissions,
' inserting submission rows and linking payments to them, and loading or deleting P32 rows.
' Methods that accept a ConnectionObj use the caller's open connection and leave it open;
' otherwise they open one with Connection() and close it themselves. Readers from helpers such as
' PayrollRec are always closed before the connection, on both the normal and the error path.
' Errors are caught, the owned connection is closed and usually a message box is shown, so most
' callers learn of failure only through a default return value (False, 0, "" or Nothing). The
' first two AddSubToPR overloads look up an existing submission by payroll, type and prepared file
' name and return that ID instead of inserting again.
Imports System.Data.OleDb
Imports SolveTo
Imports System.Windows
Partial Public Class DataConnection
    ''' <summary>
    ''' Removes only the payrolls row whose payrollID equals PR.ID; nothing else is deleted here,
    ''' and a failure is reported by message box with no return value to check.
    ''' </summary>
    Public Sub DeletePayroll(ByRef PR As Payroll, Optional ByVal conObj As ConnectionObj = Nothing)
        ' This deletes the Payroll PR
        Dim DelPayroll As OleDbCommand
        Dim Con As OleDbConnection = Nothing
        ' True only when this method opened the connection itself, so a connection supplied
        ' through conObj stays open for the caller's later commands.
        Dim CloseCon As Boolean = False
        Try
            If conObj Is Nothing Then
                Con = Connection()
                CloseCon = True
            Else
                Con = conObj.Con
            End If
            If Not Con Is Nothing Then
                ' OleDb binds ? placeholders by position, so the name given to AddWithValue is
                ' only a label; the order of added parameters is what matters.
                DelPayroll = New OleDbCommand("DELETE * FROM payrolls WHERE (((payrolls.payrollID)=?));", Con)
                DelPayroll.Parameters.AddWithValue("[payrollID]", PR.ID)
                DelPayroll.ExecuteNonQuery()
                If CloseCon Then
                    If Not Con Is Nothing Then Con.Close()
                End If
            End If
        Catch ex As Exception
            If CloseCon Then
                If Not Con Is Nothing Then Con.Close()
            End If
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns "" when pID is 0 or negative (no query is run), when no payroll row matches, when no
    ''' connection is available or when an error occurs.
    ''' </summary>
    Public Function GetPayrollName(ByVal pID As Long, Optional ByVal conObj As ConnectionObj = Nothing) As String
        GetPayrollName = ""
        Dim Con As OleDbConnection = Nothing
        Dim PrRec As OleDbDataReader = Nothing
        Dim Encrypt As New Encryptor
        Dim CloseCon As Boolean = False
        Try
            If conObj Is Nothing Then
                Con = Connection()
                CloseCon = True
            Else
                Con = conObj.Con
            End If
            If Not Con Is Nothing Then
                If pID > 0 Then
                    PrRec = PayrollRec(Con, pID)
                    If PrRec.Read Then
                        GetPayrollName = GetTextTest(PrRec, "payrollName")
                    End If
                End If
                ' The reader is closed before the connection; the IsClosed test lets the same line
                ' run safely on both paths.
                If Not PrRec Is Nothing Then If Not PrRec.IsClosed Then PrRec.Close()
                If CloseCon Then
                    If Not Con Is Nothing Then Con.Close()
                End If
            End If
        Catch ex As Exception
            If Not PrRec Is Nothing Then If Not PrRec.IsClosed Then PrRec.Close()
            If CloseCon Then
                If Not Con Is Nothing Then Con.Close()
            End If
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sets the payroll's EAClaimed flag to 'Y'; calling it again leaves the flag unchanged, and no
    ''' row is affected if the ID does not exist.
    ''' </summary>
    Public Sub SetEAClaimed(ByRef PRID As Long, Optional ByVal conObj As ConnectionObj = Nothing)
        Dim Con As OleDbConnection = Nothing
        Dim EACmd As OleDbCommand
        Dim CloseCon As Boolean = False
        Try
            If conObj Is Nothing Then
                Con = Connection()
                CloseCon = True
            Else
                Con = conObj.Con
            End If
            If Not Con Is Nothing Then
                EACmd = New OleDbCommand("UPDATE Payrolls SET EAClaimed='Y' WHERE PayrollID = " & PRID, Con)
                EACmd.ExecuteNonQuery()
                If CloseCon Then
                    If Not Con Is Nothing Then Con.Close()
                End If
            End If
        Catch ex As Exception
            If CloseCon Then
                If Not Con Is Nothing Then Con.Close()
            End If
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Always opens its own connection and sets defDate to NULL for one payroll; a payrollID of 0
    ''' or less returns False without touching the database.
    ''' </summary>
    Public Function ClearDefDate(payrollID As Long) As Boolean
        ClearDefDate = False
        If payrollID > 0 Then
            Dim Con As OleDbConnection = Nothing
            Dim CDCmd As OleDbCommand
            Try
                Con = Connection()
                If Not Con Is Nothing Then
                    CDCmd = New OleDbCommand("UPDATE payrolls SET defDate = NULL WHERE (((payrolls.payrollID)=?));", Con)
                    CDCmd.Parameters.AddWithValue("[payrollID]", payrollID)
                    CDCmd.ExecuteNonQuery()
                    If Not Con Is Nothing Then Con.Close()
                End If
                ' Set after the If block, so the result depends only on no exception having been
                ' raised.
                ClearDefDate = True
            Catch ex As Exception
                If Not Con Is Nothing Then Con.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Matches payrolls on a reference built as HMRCOfficeNo &amp; "/" &amp; HMRCOfficeRef, e.g.
    ''' office number 123 and reference AB456 match "123/AB456"; every payroll with that reference
    ''' is cleared. An empty payrollRef returns False with no query.
    ''' </summary>
    Public Function ClearDefDatePR(ByVal payrollRef As String) As Boolean
        ClearDefDatePR = False
        If payrollRef <> "" Then
            Dim Con As OleDbConnection = Nothing
            Dim CDCmd As OleDbCommand
            Try
                Con = Connection()
                If Not Con Is Nothing Then
                    CDCmd = New OleDbCommand("UPDATE payrolls SET payrolls.defDate = Null WHERE [payrolls]![HMRCOfficeNo] & '/' & [payrolls]![HMRCOfficeRef]=?;", Con)
                    CDCmd.Parameters.AddWithValue("[payrollRef]", payrollRef)
                    CDCmd.ExecuteNonQuery()
                    If Not Con Is Nothing Then Con.Close()
                End If
                ClearDefDatePR = True
            Catch ex As Exception
                If Not Con Is Nothing Then Con.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Reads the payroll row through PayrollRec and returns its DefDate passed through FormatXD;
    ''' returns "" when no row matches, no connection opens or an error occurs, and shows no message
    ''' on error.
    ''' </summary>
    Public Function GetPRDefDate(ByVal PR As Long) As String
        Dim Con As OleDbConnection = Nothing
        Dim DefDateReceived As OleDbDataReader = Nothing
        GetPRDefDate = ""
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                DefDateReceived = PayrollRec(Con, PR)
                If DefDateReceived.Read Then GetPRDefDate = FormatXD(GetText(DefDateReceived, "DefDate"))
                DefDateReceived.Close()
                If Not DefDateReceived Is Nothing Then DefDateReceived.Close()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not DefDateReceived Is Nothing Then DefDateReceived.Close()
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Function
    ''' <summary>
    ''' DD is passed through FormatXD before storage; the defDate value is added before the ID
    ''' because that is the order of the ? placeholders. Errors are swallowed without a message.
    ''' </summary>
    Public Sub SavePRDefDate(ByVal pID As String, ByVal DD As String)
        Dim Con As OleDbConnection = Nothing
        Dim CashCmd As OleDbCommand
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                CashCmd = New OleDbCommand("UPDATE payrolls SET defDate = ? WHERE (((payrolls.payrollID)=?));", Con)
                CashCmd.Parameters.AddWithValue("[DefDate]", FormatXD(DD))
                CashCmd.Parameters.AddWithValue("[PRID]", pID)
                CashCmd.ExecuteNonQuery()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same "office number/office reference" string that ClearDefDatePR matches, joined
    ''' by AddStrings with "/". Uses the caller's connection and never closes it; returns "" for pID
    ''' of 0 or less, no matching row or an error.
    ''' </summary>
    Private Function GetDocumentRef(Con As OleDbConnection, pID As Long) As String
        GetDocumentRef = ""
        Dim PR As OleDbDataReader = Nothing
        Try
            If pID > 0 Then
                PR = PayrollRec(Con, pID)
                If PR.Read Then
                    GetDocumentRef = AddStrings(GetTextTest(PR, "HMRCOfficeNo"), GetTextTest(PR, "HMRCOfficeRef"), "/")
                End If
                If Not PR Is Nothing Then If Not PR.IsClosed Then PR.Close()
            End If
        Catch ex As Exception
            If Not PR Is Nothing Then If Not PR.IsClosed Then PR.Close()
        End Try
    End Function
    ''' <summary>
    ''' Reads the current tax-year end date through CurrTaxYearEndDate, passing Def as the third
    ''' argument, and writes it back moved by NoYrs years, e.g. 5 April 2024 with NoYrs 1 becomes 5
    ''' April 2025; a negative NoYrs moves it back. Returns True only when the update completes;
    ''' otherwise the function result stays False.
    ''' </summary>
    Public Function UpdateCurrentTaxDate(prID As Long, NoYrs As Integer, Def As DateTime) As Boolean
        Dim Con As OleDbConnection = Nothing
        Try
            If prID > 0 Then
                Con = Connection()
                If Not Con Is Nothing Then
                    ' DateTime.AddYears keeps month and day, except that 29 February becomes 28
                    ' February in a non-leap target year.
                    CurrTaxYearEndDate(Con, prID) = CurrTaxYearEndDate(Con, prID, Def).AddYears(NoYrs)
                    Con.Close()
                    UpdateCurrentTaxDate = True
                End If
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when a connection opens and all three UpdateHours calls finish; prID of 0
    ''' or less, no connection or an error leaves it False.
    ''' </summary>
    Public Function UpdateHoursWorked(prID As Long) As Boolean
        Dim Con As OleDbConnection = Nothing
        Try
            If prID > 0 Then
                Con = Connection()
                If Not Con Is Nothing Then
                    ' The three calls share one connection and run in a fixed order with letter
                    ' pairs D/E, then C/D, then B with an empty second argument.
                    UpdateHours(Con, prID, "D", "E")
                    UpdateHours(Con, prID, "C", "D")
                    UpdateHours(Con, prID, "B", "")
                    Con.Close()
                    UpdateHoursWorked = True
                End If
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns the positive payroll IDs listed by FPSPayrollsList and sets RC2 through ByRef to the
    ''' NoFPSEmployee count. When no rows qualify or no connection opens the result is Nothing, not
    ''' an empty array, so callers must test for Nothing.
    ''' </summary>
    Public Function GetPayrollsThatReqSubs(ByRef RC2 As Long) As Long()
        Dim PayrrollIDs() As Long = Nothing
        RC2 = 0
        Dim RC As Long = 0
        Dim Con As OleDbConnection = Nothing
        Dim RSsREcord As OleDbDataReader = Nothing
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                RC2 = NoFPSEmployee(Con)
                RSsREcord = FPSPayrollsList(Con)
                While RSsREcord.Read
                    Dim PrID As Long = GetInt(RSsREcord, "payrollID")
                    If PrID > 0 Then
                        ' Grows the array by one slot per kept row; e.g. rows with IDs 4, 0 and 9
                        ' give {4, 9}, because IDs of 0 or less are skipped and RC advances only
                        ' for kept rows.
                        ReDim Preserve PayrrollIDs(RC)
                        PayrrollIDs(RC) = PrID
                        RC += 1
                    End If
                End While
                If Not RSsREcord Is Nothing Then If Not RSsREcord.IsClosed Then RSsREcord.Close()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not RSsREcord Is Nothing Then If Not RSsREcord.IsClosed Then RSsREcord.Close()
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
        ' On an error the rows read before it are still returned, since the catch block does not
        ' reset the array.
        Return PayrrollIDs
    End Function
    ''' <summary>
    ''' Counts the rows of FPSPayrollTYEDList and returns that count. TYED is overwritten on every
    ''' row, so it ends holding the last row's CurrTaxYrEndDate and is left unchanged when there are
    ''' no rows.
    ''' </summary>
    Public Function GetNoPayrollsTaxYearsThatReqSubs(ByRef TYED As String) As Long
        Dim Con As OleDbConnection = Nothing
        Dim RSsREcord As OleDbDataReader = Nothing
        GetNoPayrollsTaxYearsThatReqSubs = 0
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                RSsREcord = FPSPayrollTYEDList(Con)
                While RSsREcord.Read
                    TYED = GetText(RSsREcord, "CurrTaxYrEndDate")
                    GetNoPayrollsTaxYearsThatReqSubs += 1
                End While
                If Not RSsREcord Is Nothing Then If Not RSsREcord.IsClosed Then RSsREcord.Close()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not RSsREcord Is Nothing Then If Not RSsREcord.IsClosed Then RSsREcord.Close()
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns the value of SenderIDForSub for the submission, or 0 when no connection opens or an
    ''' error occurs.
    ''' </summary>
    Public Function GetSenderIDforSub(subID As Long) As Long
        Dim Con As OleDbConnection = Nothing
        GetSenderIDforSub = 0
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                GetSenderIDforSub = SenderIDForSub(Con, subID)
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Stamps the new row with the current local time as yyyy-MM-dd HH:mm, stores payrollID in the
    ''' SenderID column and always sets status to SUCCESS. If GetExistingSubID finds a match for the
    ''' same payroll, type and PrepFileName result, that ID is returned and nothing is inserted.
    ''' </summary>
    Public Function AddSubToPR(payrollID As Long, Typ As String, FN As String, RN As String) As Integer
        Dim Con As OleDbConnection = Nothing
        Dim AddCmd As OleDbCommand
        Dim existingID As Long = 0
        AddSubToPR = 0
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                existingID = GetExistingSubID(Con, payrollID, Typ, PrepFileName(Typ, FN))
                If existingID <= 0 Then
                    ' The seven parameters below must be added in the same order as the column
                    ' list, because OleDb binds them by position.
                    AddCmd = New OleDbCommand("INSERT INTO submissions([SenderID], [SubmissionType], [TimeStamp], [xmlFile], [RecFile], [documentRef], [status]) VALUES (?, ?, ?, ?, ?, ?, ?);", Con)
                    AddCmd.Parameters.AddWithValue("[prID]", payrollID)
                    AddCmd.Parameters.AddWithValue("[Typ]", Typ)
                    AddCmd.Parameters.AddWithValue("[TS]", Format(Now, "yyyy-MM-dd HH:mm"))
                    AddCmd.Parameters.AddWithValue("[FN]", PrepFileName(Typ, FN))
                    AddCmd.Parameters.AddWithValue("[RN]", PrepFileName(Typ, RN))
                    ' GetDocumentRef reads the payroll on this same connection and closes its
                    ' reader before ExecuteNonQuery runs.
                    AddCmd.Parameters.AddWithValue("[DocRef]", GetDocumentRef(Con, payrollID))
                    AddCmd.Parameters.AddWithValue("[Stat]", "SUCCESS")
                    AddCmd.ExecuteNonQuery()
                    ' After the insert, the default member of this class is called with the same
                    ' still-open connection, and its result converted by CLongS becomes the
                    ' returned ID.
                    existingID = CLongS(Me(Con))
                End If
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
        AddSubToPR = existingID
    End Function
    ''' <summary>
    ''' Same as the overload above except that the timestamp comes from TS through CDate, so TS must
    ''' be a date string CDate accepts under the current culture. Otherwise the exception is caught,
    ''' a message is shown and no row is inserted.
    ''' </summary>
    Public Function AddSubToPR(payrollID As Long, Typ As String, FN As String, RN As String, TS As String) As Integer
        Dim Con As OleDbConnection = Nothing
        Dim AddCmd As OleDbCommand
        Dim existingID As Long = 0
        AddSubToPR = 0
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                existingID = GetExistingSubID(Con, payrollID, Typ, PrepFileName(Typ, FN))
                If existingID <= 0 Then
                    AddCmd = New OleDbCommand("INSERT INTO submissions([SenderID], [SubmissionType], [TimeStamp], [xmlFile], [RecFile], [documentRef], [status]) VALUES (?, ?, ?, ?, ?, ?, ?);", Con)
                    AddCmd.Parameters.AddWithValue("[prID]", payrollID)
                    AddCmd.Parameters.AddWithValue("[Typ]", Typ)
                    AddCmd.Parameters.AddWithValue("[TS]", Format(CDate(TS), "yyyy-MM-dd HH:mm"))
                    AddCmd.Parameters.AddWithValue("[FN]", PrepFileName(Typ, FN))
                    AddCmd.Parameters.AddWithValue("[RN]", PrepFileName(Typ, RN))
                    AddCmd.Parameters.AddWithValue("[DocRef]", GetDocumentRef(Con, payrollID))
                    AddCmd.Parameters.AddWithValue("[Stat]", "SUCCESS")
                    AddCmd.ExecuteNonQuery()
                    existingID = CLongS(Me(Con))
                End If
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
        AddSubToPR = existingID
    End Function
    ''' <summary>
    ''' Inserts through SQLBuilder with no duplicate lookup, unlike the other overloads. Each text
    ''' field is added only when non-empty, so empty arguments leave their columns out of the
    ''' statement; senderID is always added, as the text of payrollID, through AddN. Returns the new
    ''' ID, or 0 when no connection opens or an error occurs.
    ''' </summary>
    Public Function AddSubToPR(payrollID As Long, Typ As String, FN As String, RN As String, EN As String, TS As String, Stat As String, IR As String, CS As String, DR As String, CID As String) As Integer
        Dim Con As OleDbConnection = Nothing
        Dim SQLB As SQLBuilder
        AddSubToPR = 0
        Dim SubID As Long = 0
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                SQLB = New SQLBuilder
                SQLB.IDName = "subID"
                SQLB.IsInsert = True
                SQLB.TableName = "submissions"
                If Typ <> "" Then SQLB.Add("SubmissionType", Typ, True)
                SQLB.AddN("senderID", CStr(payrollID), True)
                ' The timestamp goes through AddTS rather than Add, so it is handled separately
                ' from the plain text fields.
                If TS <> "" Then SQLB.AddTS("TimeStamp", TS, True)
                If FN <> "" Then SQLB.Add("xmlFile", FN, True)
                If IR <> "" Then SQLB.Add("IRmark", IR, True)
                If Stat <> "" Then SQLB.Add("Status", Stat, True)
                If CS <> "" Then SQLB.Add("ClassString", CS, True)
                If DR <> "" Then SQLB.Add("documentRef", DR, True)
                If CID <> "" Then SQLB.Add("CorrelationID", CID, True)
                If RN <> "" Then SQLB.Add("RecFile", RN, True)
                If EN <> "" Then SQLB.Add("ErrorFile", EN, True)

                ' BuildStatement2 must come before SetParameters so the values are bound to the
                ' command that holds the generated statement.
                Dim AddSubCmd As New OleDbCommand(SQLB.BuildStatement2, Con)

                SQLB.SetParameters(AddSubCmd)

                AddSubCmd.ExecuteNonQuery()

                SubID = CLongS(Me(Con))

                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
        Return SubID
    End Function
    ''' <summary>
    ''' Links one payment row to a submission by writing SubID; the row is selected by PymtID alone.
    ''' </summary>
    Public Sub AddSubToPayment(prID As Long, empID As Long, PymtID As Long, SubID As Long)
        Dim Con As OleDbConnection = Nothing
        Dim cmd As OleDbCommand
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                cmd = New OleDbCommand("UPDATE Payments SET SubID=? WHERE paymentID=?;", Con)
                cmd.Parameters.AddWithValue("[subID]", SubID)
                cmd.Parameters.AddWithValue("[PymtID]", PymtID)
                cmd.ExecuteNonQuery()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads every P32 row for the payroll into P32Rec objects in reader order. It returns Nothing
    ''' when pID is 0 or less, when no rows exist, when no connection opens or when an error occurs.
    ''' </summary>
    Public Function GetP32s(pID As Long) As SolveTo.P32Rec()

        Dim P32List() As SolveTo.P32Rec = Nothing

        Dim Con As OleDbConnection = Nothing
        Dim P32Recs As OleDbDataReader = Nothing
        ' Starts at -1 so the first row increments it to index 0; after n rows the array has n
        ' elements and Max equals n - 1.
        Dim Max As Integer = -1
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                If pID > 0 Then
                    P32Recs = P32sList(Con, pID)
                    While P32Recs.Read
                        Max += 1

                        ReDim Preserve P32List(Max)

                        P32List(Max) = New P32Rec

                        ' Marks the record as loaded from the database rather than newly created.
                        P32List(Max).NewRec = False
                        With P32List(Max)
                            .PayrollID = GetTextTest(P32Recs, "payrollID")
                            .P32ID = GetTextTest(P32Recs, "P32ID")
                            .MonthNo = GetTextTest(P32Recs, "MonthNo")
                            .TYStartDate = GetDateString(P32Recs, "TYStartDate")
                            .PymtFromDt = GetDateString(P32Recs, "PymtFromDt")
                            .PymtToDt = GetDateString(P32Recs, "PymtToDt")
                            .PAYEIncTax = GetTextTest(P32Recs, "PAYEIncTax")
                            .StudLoanDeds = GetTextTest(P32Recs, "StudLoanDeds")
                            .GrossNICs = GetTextTest(P32Recs, "GrossNICs")
                            .IncTaxSubCont = GetTextTest(P32Recs, "IncTaxSubCont")
                            .CISDedMade = GetTextTest(P32Recs, "CISDedMade")
                            .CISDedSuffered = GetTextTest(P32Recs, "CISDedSuffered")
                            .SSPRec = GetTextTest(P32Recs, "SSPRec")
                            .SMPRec = GetTextTest(P32Recs, "SMPRec")
                            .SMPNIComp = GetTextTest(P32Recs, "SMPNIComp")
                            .OSPPRec = GetTextTest(P32Recs, "OSPPRec")
                            .OSPPNIComp = GetTextTest(P32Recs, "OSPPNIComp")
                            .ASPPRec = GetTextTest(P32Recs, "ASPPRec")
                            .ASPPNIComp = GetTextTest(P32Recs, "ASPPNIComp")
                            .SAPRec = GetTextTest(P32Recs, "SAPRec")
                            .SAPNIComp = GetTextTest(P32Recs, "SAPNIComp")
                            .SPBPRec = GetTextTest(P32Recs, "SPBPRec")
                            .SPBPNIComp = GetTextTest(P32Recs, "SPBPNIComp")
                            .TotDedsFromNICs = GetTextTest(P32Recs, "TotDedsFromNICs")
                            .NetNICs = GetTextTest(P32Recs, "NetNICs")
                            .AmountDue = GetTextTest(P32Recs, "AmountDue")
                            ' The stored Manual text is converted to a Boolean with SToB.
                            .Manual = SToB(GetTextTest(P32Recs, "Manual"))

                            .ALRelevantPayToDate = GetTextTest(P32Recs, "ALRelevantPayToDate")
                            .ALAllowanceToDate = GetTextTest(P32Recs, "ALAllowanceToDate")
                            .ALDueToDate = GetTextTest(P32Recs, "ALDueToDate")
                            .ALPreviouslyPaid = GetTextTest(P32Recs, "ALPreviouslyPaid")
                            .ALDueThisMonth = GetTextTest(P32Recs, "ALDueThisMonth")
                            .EmpAllow = GetTextTest(P32Recs, "EmpAllow")
                        End With
                        ' Called only after every field is filled, so SetOrigs sees the fully
                        ' loaded values of the record.
                        P32List(Max).SetOrigs()
                    End While
                End If
                If Not P32Recs Is Nothing Then If Not P32Recs.IsClosed Then P32Recs.Close()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not P32Recs Is Nothing Then If Not P32Recs.IsClosed Then P32Recs.Close()
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
            Return Nothing
        End Try
        Return P32List
    End Function
    ''' <summary>
    ''' Deletes every P32 row for the payroll and returns True only when a connection opened and the
    ''' delete ran; otherwise the result stays False and any error is shown in a message box.
    ''' </summary>
    Public Function DeleteP32s(payrollID As Long) As Boolean
        Dim Con As OleDbConnection = Nothing
        Dim Cmd As OleDbCommand
        Try
            Con = Connection()
            If Not Con Is Nothing Then
                Cmd = New OleDbCommand("DELETE * FROM P32s WHERE (((P32s.payrollID)=?));", Con)
                Cmd.Parameters.AddWithValue("[PayrollID]", payrollID)
                Cmd.ExecuteNonQuery()
                If Not Con Is Nothing Then Con.Close()
                DeleteP32s = True
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
    End Function

End Class
