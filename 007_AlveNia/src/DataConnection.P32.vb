' Reads, writes and deletes rows of the P32s table over OleDb connections taken from the
' Connection property, and totals payment and P32 figures for a payroll. GetP32 loads one month's
' row into a P32Rec, or initialises a new one when none exists. SaveP32 writes the record back
' through SQLBuilder, sending only columns whose Touched flags are set unless the record is new,
' then calls SetOrigs to rebase it. GetP32Data and LoadEPS sum payments over a date range and
' stored P32 rows up to a month within a tax year. Each data method closes its connection before
' returning, whether it succeeds or fails, while OpenP32Con and closeP32Con hand a pair of
' connections to callers that manage their lifetime.
Imports SolveTo
Imports System.Data.OleDb
Partial Public Class DataConnection
    ''' <summary>
    ''' Looks up the row for payroll pID, date DT and month MN. DT must convert with CDate; if it
    ''' doesn't, the exception is caught, its message is shown and a default P32Rec is returned. A
    ''' found row sets NewRec False, and a missing row calls InitNew with NewRec True, so a later
    ''' SaveP32 chooses update or insert to match.
    ''' </summary>
    Public Function GetP32(ByVal pID As Long, ByVal DT As String, ByVal MN As Integer) As P32Rec
        Dim P32 As New P32Rec
        Dim cn As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Try
            cn = Connection
            If cn IsNot Nothing Then
                If pID > 0 Then
                    ' P32Rec is called here with the connection and returns the reader used below,
                    ' unlike the P32Rec type used to declare P32.
                    dr = P32Rec(cn, pID, CDate(DT), MN)
                    If dr.Read Then
                        P32.NewRec = False
                        P32.PayrollID = GetTextTest(dr, "payrollID")
                        P32.P32ID = GetTextTest(dr, "P32ID")
                        P32.MonthNo = GetTextTest(dr, "MonthNo")
                        P32.TYStartDate = GetDateString(dr, "TYStartDate")
                        P32.PymtFromDt = GetDateString(dr, "PymtFromDt")
                        P32.PymtToDt = GetDateString(dr, "PymtToDt")
                        P32.PAYEIncTax = GetTextTest(dr, "PAYEIncTax")
                        P32.StudLoanDeds = GetTextTest(dr, "StudLoanDeds")
                        P32.GrossNICs = GetTextTest(dr, "GrossNICs")
                        P32.IncTaxSubCont = GetTextTest(dr, "IncTaxSubCont")
                        P32.CISDedMade = GetTextTest(dr, "CISDedMade")
                        P32.CISDedSuffered = GetTextTest(dr, "CISDedSuffered")
                        P32.SSPRec = GetTextTest(dr, "SSPRec")
                        P32.SMPRec = GetTextTest(dr, "SMPRec")
                        P32.SMPNIComp = GetTextTest(dr, "SMPNIComp")
                        P32.OSPPRec = GetTextTest(dr, "OSPPRec")
                        P32.OSPPNIComp = GetTextTest(dr, "OSPPNIComp")
                        P32.ASPPRec = GetTextTest(dr, "ASPPRec")
                        P32.ASPPNIComp = GetTextTest(dr, "ASPPNIComp")
                        P32.SAPRec = GetTextTest(dr, "SAPRec")
                        P32.SAPNIComp = GetTextTest(dr, "SAPNIComp")
                        P32.SPBPRec = GetTextTest(dr, "SPBPRec")
                        P32.SPBPNIComp = GetTextTest(dr, "SPBPNIComp")
                        P32.TotDedsFromNICs = GetTextTest(dr, "TotDedsFromNICs")
                        P32.NetNICs = GetTextTest(dr, "NetNICs")
                        P32.AmountDue = GetTextTest(dr, "AmountDue")
                        ' Manual is read as text and converted by SToB, while SaveP32 writes it
                        ' back through AddB.
                        P32.Manual = SToB(GetTextTest(dr, "Manual"))
                        P32.ALRelevantPayToDate = GetTextTest(dr, "ALRelevantPayToDate")
                        P32.ALAllowanceToDate = GetTextTest(dr, "ALAllowanceToDate")
                        P32.ALDueToDate = GetTextTest(dr, "ALDueToDate")
                        P32.ALPreviouslyPaid = GetTextTest(dr, "ALPreviouslyPaid")
                        P32.ALDueThisMonth = GetTextTest(dr, "ALDueThisMonth")
                        P32.EmpAllow = GetTextTest(dr, "EmpAllow")
                        P32.SNCPNIComp = GetTextTest(dr, "SNCPNIComp")
                        P32.SNCPRec = GetTextTest(dr, "SNCPRec")
                        ' Runs only after every field is filled, so the loaded values become the
                        ' baseline that later edits are compared with. SaveP32 calls it again
                        ' after writing.
                        P32.SetOrigs()
                    Else
                        P32.InitNew(DT, MN, pID)
                        P32.NewRec = True
                    End If
                End If
                ' The reader is closed inside the connection check because it can only exist when
                ' a connection was obtained.
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            End If
            If cn IsNot Nothing Then cn.Close()
        Catch ex As Exception
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If cn IsNot Nothing Then cn.Close()
            MsgBox(ex.Message)
        End Try
        Return P32
    End Function
    ''' <summary>
    ''' P32 is ByRef so the caller sees the P32ID assigned after an insert and the cleared NewRec
    ''' flag.
    ''' </summary>
    Public Sub SaveP32(ByRef P32 As P32Rec, ByVal payrollID As Long)
        Dim CN As OleDbConnection = Nothing
        Try
            CN = Connection
            If CN Is Nothing = False Then
                Dim SQL As SQLBuilder = New SQLBuilder
                SQL.TableName = "P32s"
                SQL.IDName = "P32ID"
                SQL.IDValue = P32.P32ID
                ' NewRec selects INSERT, while an existing record is updated on the row whose
                ' P32ID equals IDValue.
                SQL.IsInsert = P32.NewRec
                ' The third argument decides whether the column is included: it is included for a
                ' new record, otherwise only when touched, so untouched columns keep their stored
                ' values on update. The AddD calls carry the three date columns and AddB the
                ' Manual flag.
                SQL.AddN("PayrollID", P32.PayrollID, P32.Touched_PayrollID Or P32.NewRec)
                SQL.AddN("MonthNo", P32.MonthNo, P32.Touched_MonthNo Or P32.NewRec)
                SQL.AddD("TYStartDate", P32.TYStartDate, P32.Touched_TYStartDate Or P32.NewRec)
                SQL.AddD("PymtFromDt", P32.PymtFromDt, P32.Touched_PymtFromDt Or P32.NewRec)
                SQL.AddD("PymtToDt", P32.PymtToDt, P32.Touched_PymtToDt Or P32.NewRec)
                SQL.AddN("PAYEIncTax", P32.PAYEIncTax, P32.Touched_PAYEIncTax Or P32.NewRec)
                SQL.AddN("StudLoanDeds", P32.StudLoanDeds, P32.Touched_StudLoanDeds Or P32.NewRec)
                SQL.AddN("GrossNICs", P32.GrossNICs, P32.Touched_GrossNICs Or P32.NewRec)
                SQL.AddN("IncTaxSubCont", P32.IncTaxSubCont, P32.Touched_IncTaxSubCont Or P32.NewRec)
                SQL.AddN("CISDedMade", P32.CISDedMade, P32.Touched_CISDedMade Or P32.NewRec)
                SQL.AddN("CISDedSuffered", P32.CISDedSuffered, P32.Touched_CISDedSuffered Or P32.NewRec)
                SQL.AddN("SSPRec", P32.SSPRec, P32.Touched_SSPRec Or P32.NewRec)
                SQL.AddN("SMPRec", P32.SMPRec, P32.Touched_SMPRec Or P32.NewRec)
                SQL.AddN("SMPNIComp", P32.SMPNIComp, P32.Touched_SMPNIComp Or P32.NewRec)
                SQL.AddN("OSPPRec", P32.OSPPRec, P32.Touched_OSPPRec Or P32.NewRec)
                SQL.AddN("OSPPNIComp", P32.OSPPNIComp, P32.Touched_OSPPNIComp Or P32.NewRec)
                SQL.AddN("ASPPRec", P32.ASPPRec, P32.Touched_ASPPRec Or P32.NewRec)
                SQL.AddN("ASPPNIComp", P32.ASPPNIComp, P32.Touched_ASPPNIComp Or P32.NewRec)
                SQL.AddN("SAPRec", P32.SAPRec, P32.Touched_SAPRec Or P32.NewRec)
                SQL.AddN("SAPNIComp", P32.SAPNIComp, P32.Touched_SAPNIComp Or P32.NewRec)
                SQL.AddN("SPBPRec", P32.SPBPRec, P32.Touched_SPBPRec Or P32.NewRec)
                SQL.AddN("SPBPNIComp", P32.SPBPNIComp, P32.Touched_SPBPNIComp Or P32.NewRec)
                SQL.AddN("TotDedsFromNICs", P32.TotDedsFromNICs, P32.Touched_TotDedsFromNICs Or P32.NewRec)
                SQL.AddN("NetNICs", P32.NetNICs, P32.Touched_NetNICs Or P32.NewRec)
                SQL.AddN("AmountDue", P32.AmountDue, P32.Touched_AmountDue Or P32.NewRec)
                SQL.AddB("Manual", P32.Manual, P32.Touched_Manual Or P32.NewRec)
                SQL.AddN("ALRelevantPayToDate", P32.ALRelevantPayToDate, P32.Touched_ALRelevantPayToDate Or P32.NewRec)
                SQL.AddN("ALAllowanceToDate", P32.ALAllowanceToDate, P32.Touched_ALAllowanceToDate Or P32.NewRec)
                SQL.AddN("ALDueToDate", P32.ALDueToDate, P32.Touched_ALDueToDate Or P32.NewRec)
                SQL.AddN("ALPreviouslyPaid", P32.ALPreviouslyPaid, P32.Touched_ALPreviouslyPaid Or P32.NewRec)
                SQL.AddN("ALDueThisMonth", P32.ALDueThisMonth, P32.Touched_ALDueThisMonth Or P32.NewRec)
                SQL.AddN("EmpAllow", P32.EmpAllow, P32.Touched_EmpAllow Or P32.NewRec)
                SQL.AddN("SNCPRec", P32.SNCPRec, P32.Touched_SNCPRec Or P32.NewRec)
                SQL.AddN("SNCPNIComp", P32.SNCPNIComp, P32.Touched_SNCPNIComp Or P32.NewRec)
                ' When SQLBuilder reports nothing to execute, no command runs, but the record is
                ' still marked saved below.
                If SQL.CanExecute Then
                    Dim CMD As New OleDbCommand(SQL.BuildStatements, CN)
                    ' Parameters are bound after the statement text is built so they line up with
                    ' the placeholders BuildStatements produced.
                    SQL.SetParameters(CMD)
                    CMD.ExecuteNonQuery()
                    If SQL.IsInsert Then
                        ' IDENTITY is read on the same connection straight after the insert and
                        ' before CN is closed.
                        P32.P32ID = IDENTITY(CN)
                    End If
                End If
                ' Clearing NewRec and rebasing the originals makes a second save an update that
                ' carries only changes made after this one.
                P32.NewRec = False
                P32.SetOrigs()
                If CN Is Nothing = False Then CN.Close()
            End If
        Catch Ex As Exception
            If CN Is Nothing = False Then CN.Close()
            MsgBox(Ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes only the P32s row whose P32ID matches PR. The P32Rec itself is not altered, so the
    ''' caller keeps its values and NewRec state.
    ''' </summary>
    Public Sub DeleteP32(ByRef PR As P32Rec, ByVal payrollID As Long)
        Dim PF As IO.FileStream = Nothing
        Try
            Dim CN As OleDbConnection = Nothing
            Try
                CN = Connection
                If CN Is Nothing = False Then
                    Dim CMD As New OleDbCommand("DELETE * FROM P32s WHERE (((P32s.P32ID)=?));", CN)
                    ' OleDb binds ? placeholders by position, so the name given here does not
                    ' affect matching.
                    CMD.Parameters.AddWithValue("[P32ID]", PR.P32ID)
                    CMD.ExecuteNonQuery()
                    If CN Is Nothing = False Then CN.Close()
                End If
            Catch ex As Exception
                ' Errors from the delete are caught here, which closes the connection and shows
                ' the message.
                If CN Is Nothing = False Then CN.Close()
                MsgBox(ex.Message)
            End Try
        Catch ex As Exception
            If PF Is Nothing = False Then PF.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Totals one payroll's payments dated from SD to ED, both ends inclusive. PIT receives the tax
    ''' deducted or refunded, SLR the student loan plus post-graduate loan recoveries, and GNIC the
    ''' NILettersV employer plus employee contributions. The outputs are zeroed first, so they stay
    ''' zero when no connection is available or a query fails.
    ''' </summary>
    Public Sub GetP32Data(ByVal pID As Long, ByVal SD As Date, ByVal ED As Date, ByRef PIT As Decimal, ByRef SLR As Decimal, ByRef GNIC As Decimal)
        Dim CN As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        PIT = 0
        SLR = 0
        GNIC = 0
        Try
            CN = Connection
            If CN Is Nothing = False Then
                ' Joins employees to payments so the filter can be applied by payrollID. The
                ' parameters must be added in the order pID, SD, ED to match the three
                ' placeholders.
                Dim CMD As OleDbCommand = New OleDbCommand("SELECT SUM(Payments.NonNICTermPayt) AS NonNICTP, Sum(payments.TaxDeductedOrRefunded) AS TDOR, Sum(payments!StudentLoanRecovered) AS SLR, Sum(payments!PostGradLoan) AS PGL FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?));", CN)
                CMD.Parameters.AddWithValue("[pID]", pID)
                CMD.Parameters.AddWithValue("[SD]", FormatXD(SD))
                CMD.Parameters.AddWithValue("[ED]", FormatXD(ED))
                DR = CMD.ExecuteReader
                If DR.Read Then
                    PIT = CDecS(GetText(DR, "TDOR"))
                    ' The two loan columns are combined into one output. For example, SLR 120.50
                    ' and PGL 30.00 give SLR = 150.50.
                    SLR = CDecS(GetText(DR, "SLR")) + CDecS(GetText(DR, "PGL"))
                End If
                ' The first reader is closed before the second command runs on the same
                ' connection.
                If DR IsNot Nothing Then DR.Close()
                ' Adds a join from payments to NILettersV on paymentID, so only payments with
                ' matching NILettersV rows contribute to the contribution total.
                Dim CMD2 As OleDbCommand = New OleDbCommand("SELECT Sum(NILettersV!EmrConts)+Sum(NILettersV!EmeConts) AS TEMIP FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?));", CN)
                CMD2.Parameters.AddWithValue("[pID]", pID)
                CMD2.Parameters.AddWithValue("[SD]", FormatXD(SD))
                CMD2.Parameters.AddWithValue("[ED]", FormatXD(ED))
                DR = CMD2.ExecuteReader
                If DR.Read Then
                    GNIC = CDecS(GetText(DR, "TEMIP"))
                End If
                If DR IsNot Nothing Then DR.Close()
                If DR IsNot Nothing Then DR.Close()
                If CN IsNot Nothing Then CN.Close()
            End If
        Catch ex As Exception
            If DR IsNot Nothing Then DR.Close()
            If CN IsNot Nothing Then CN.Close()
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds year-to-date totals for payroll pr from stored P32s rows, plus two to-date figures
    ''' from the current month's row. The outputs are blanked first and stay blank when pr is not
    ''' positive or RetDate is empty. Unlike the other methods, errors are rethrown to the caller
    ''' after cleanup rather than shown.
    ''' </summary>
    Public Sub LoadEPS(ByVal pr As Integer, ByVal RetDate As String, _
            ByRef fRecSSP As String, _
            ByRef fRecSMP As String, _
            ByRef fNICCompSMP As String, _
            ByRef fRecOSPP As String, _
            ByRef fNICCompOSPP As String, _
            ByRef fRecASPP As String, _
            ByRef fNICCompASPP As String, _
            ByRef fRecSAP As String, _
            ByRef fNICCompSAP As String, _
            ByRef fCISDed As String, _
            ByRef fApprLevy As String, _
            ByRef fAnnALAmt As String, _
            ByRef fRecSPBP As String, _
            ByRef fNICCompSPBP As String, _
            ByRef fRecSNCP As String, _
            ByRef fNICCompSNCP As String)
        fRecSSP = ""
        fRecSMP = ""
        fNICCompSMP = ""
        fRecOSPP = ""
        fNICCompOSPP = ""
        fRecASPP = ""
        fNICCompASPP = ""
        fRecSAP = ""
        fNICCompSAP = ""
        fApprLevy = ""
        fAnnALAmt = ""
        fRecSAP = ""
        fNICCompSAP = ""
        fRecSPBP = ""
        fNICCompSPBP = ""
        fRecSNCP = ""
        fNICCompSNCP = ""
        Dim CN As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            CN = Connection
            If CN IsNot Nothing Then
                If pr > 0 And RetDate <> "" Then
                    ' RetDate fixes both the tax year, through its start date, and the month
                    ' number. For example, if CalcPerNoOld gives 3, rows with MonthNo 1 to 3 in
                    ' that tax year are summed.
                    Dim TYSD As Date = GetTaxYrStartDate(CDate(RetDate))
                    Dim MN As Integer = CalcPerNoOld("M", CDate(RetDate))
                    Dim CMD As OleDbCommand = New OleDbCommand("SELECT Sum(P32s.SSPRec) AS SumOfSSPRec, Sum(P32s.SMPRec) AS SumOfSMPRec, Sum(P32s.SMPNIComp) AS SumOfSMPNIComp, Sum(P32s.OSPPRec) AS SumOfOSPPRec, Sum(P32s.OSPPNIComp) AS SumOfOSPPNIComp, Sum(P32s.ASPPRec) AS SumOfASPPRec, Sum(P32s.ASPPNIComp) AS SumOfASPPNIComp, Sum(P32s.SAPRec) AS SumOfSAPRec, Sum(P32s.SAPNIComp) AS SumOfSAPNIComp, Sum(P32s.CISDedMade) AS SumOfCISDedMade, Sum(P32s.CISDedSuffered) AS SumOfCISDedSuffered, Sum(P32s.SPBPRec) AS SumOfSPBPRec, Sum(P32s.SPBPNIComp) AS SumOfSPBPNIComp, Sum(P32s.SNCPRec) AS SumOfSNCPRec, Sum(P32s.SNCPNIComp) AS SumOfSNCPNIComp FROM P32s WHERE P32s.payrollID=? AND P32s.TYStartDate=? AND P32s.MonthNo<=?;", CN)
                    CMD.Parameters.AddWithValue("[ID]", pr)
                    CMD.Parameters.AddWithValue("[TYSD]", FormatXD(TYSD))
                    CMD.Parameters.AddWithValue("[MonthNo]", MN)
                    DR = CMD.ExecuteReader
                    If DR.Read Then
                        ' Each sum comes back through GetTextFC as text, because all the outputs
                        ' are strings.
                        fRecSSP = GetTextFC(DR, "SumOfSSPRec")
                        fRecSMP = GetTextFC(DR, "SumOfSMPRec")
                        fNICCompSMP = GetTextFC(DR, "SumOfSMPNIComp")
                        fRecOSPP = GetTextFC(DR, "SumOfOSPPRec")
                        fNICCompOSPP = GetTextFC(DR, "SumOfOSPPNIComp")
                        fRecASPP = GetTextFC(DR, "SumOfASPPRec")
                        fNICCompASPP = GetTextFC(DR, "SumOfASPPNIComp")
                        fRecSAP = GetTextFC(DR, "SumOfSAPRec")
                        fNICCompSAP = GetTextFC(DR, "SumOfSAPNIComp")
                        fRecSPBP = GetTextFC(DR, "SumOfSPBPRec")
                        fNICCompSPBP = GetTextFC(DR, "SumOfSPBPNIComp")
                        fRecSNCP = GetTextFC(DR, "SumOfSNCPRec")
                        fNICCompSNCP = GetTextFC(DR, "SumOfSNCPNIComp")
                        ' fCISDed takes the CISDedSuffered total. The CISDedMade total is selected
                        ' but not read.
                        fCISDed = GetTextFC(DR, "SumOfCISDedSuffered")
                    End If
                    If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
                    Dim LAP As P32Rec = Nothing
                    ' GetP32DC reads the month's single row on the still-open CN, so it must run
                    ' before CN is closed below. The levy outputs are that row's to-date values,
                    ' not sums across months.
                    LAP = GetP32DC(CN, pr, FormatXD(TYSD), MN)
                    fAnnALAmt = LAP.ALAllowanceToDate
                    fApprLevy = LAP.ALDueToDate
                End If
                ' Covers the case where the guarded block was skipped, or the reader was not yet
                ' closed.
                If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
                If CN IsNot Nothing Then CN.Close()
            End If
        Catch ex As Exception
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
            If CN IsNot Nothing Then CN.Close()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Calls Connection twice, so Con and Con2 are two separate connections. The caller must pass
    ''' the object to closeP32Con when finished. Nothing is returned if opening fails.
    ''' </summary>
    Public Function OpenP32Con() As P32ConObj
        Try
            Return New P32ConObj With {.Con = Connection, .Con2 = Connection}
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Does nothing when obj is Nothing. Otherwise it closes each connection that is not already
    ''' closed and clears both references, but the obj reference itself is left set.
    ''' </summary>
    Public Sub closeP32Con(ByRef obj As P32ConObj)
        If obj Is Nothing = False Then
            If obj.Con Is Nothing = False Then
                If obj.Con.State <> ConnectionState.Closed Then obj.Con.Close()
                obj.Con = Nothing
            End If
            If obj.Con2 Is Nothing = False Then
                If obj.Con2.State <> ConnectionState.Closed Then obj.Con2.Close()
                obj.Con2 = Nothing
            End If
        End If
    End Sub
End Class
