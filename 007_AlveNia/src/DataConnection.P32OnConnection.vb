' Loads, saves and totals P32 data for a payroll over OLE DB, using the connection held by a
' P32ConObj. GetP32DC reads the P32s row for a payroll, date and month into a P32Rec, or sets up a
' new record when no row matches. SaveP32DC writes that record back with SQLBuilder, as an insert
' or as an update of only the flagged columns. GetP32DataDC sums payment and NI amounts for a
' payroll over a date range and returns them through ByRef arguments. Each method catches its own
' exceptions, shows the message in a box and keeps whatever it had built by then.
Imports SolveTo
Imports System.Data.OleDb
Partial Public Class DataConnection
    ''' <summary>
    ''' Public entry point that checks the holder and its connection before reading; when either is
    ''' Nothing, an empty P32Rec from New is returned without a query.
    ''' </summary>
    Public Function GetP32DC(DC As P32ConObj, pID As Long, DT As String, MN As Integer) As P32Rec
        Dim RV As New P32Rec
        Dim DR As OleDbDataReader = Nothing
        Try
            If Not DC Is Nothing Then
                If Not DC.Con Is Nothing Then
                    ' A pID of zero or less runs no query and skips InitNew, so the caller gets a
                    ' P32Rec straight from New with NewRec left at its default.
                    If pID > 0 Then
                        ' CDate(DT) throws on a string it cannot parse; the Catch below then shows
                        ' the message and RV is returned unfilled.
                        DR = P32Rec(DC.Con, pID, CDate(DT), MN)
                        ' Only the first row is read; any further rows the reader holds are
                        ' ignored.
                        If DR.Read Then
                            RV.NewRec = False
                            RV.PayrollID = GetTextTest(DR, "payrollID")
                            RV.P32ID = GetTextTest(DR, "P32ID")
                            RV.MonthNo = GetTextTest(DR, "MonthNo")
                            ' The three date columns go through GetDateString, while every other
                            ' column is read with GetTextTest and stored as returned.
                            RV.TYStartDate = GetDateString(DR, "TYStartDate")
                            RV.PymtFromDt = GetDateString(DR, "PymtFromDt")
                            RV.PymtToDt = GetDateString(DR, "PymtToDt")
                            RV.PAYEIncTax = GetTextTest(DR, "PAYEIncTax")
                            RV.StudLoanDeds = GetTextTest(DR, "StudLoanDeds")
                            RV.GrossNICs = GetTextTest(DR, "GrossNICs")
                            RV.IncTaxSubCont = GetTextTest(DR, "IncTaxSubCont")
                            RV.CISDedMade = GetTextTest(DR, "CISDedMade")
                            RV.CISDedSuffered = GetTextTest(DR, "CISDedSuffered")
                            RV.SSPRec = GetTextTest(DR, "SSPRec")
                            RV.SMPRec = GetTextTest(DR, "SMPRec")
                            RV.SMPNIComp = GetTextTest(DR, "SMPNIComp")
                            RV.OSPPRec = GetTextTest(DR, "OSPPRec")
                            RV.OSPPNIComp = GetTextTest(DR, "OSPPNIComp")
                            RV.ASPPRec = GetTextTest(DR, "ASPPRec")
                            RV.ASPPNIComp = GetTextTest(DR, "ASPPNIComp")
                            RV.SAPRec = GetTextTest(DR, "SAPRec")
                            RV.SAPNIComp = GetTextTest(DR, "SAPNIComp")
                            RV.SPBPRec = GetTextTest(DR, "SPBPRec")
                            RV.SPBPNIComp = GetTextTest(DR, "SPBPNIComp")
                            RV.TotDedsFromNICs = GetTextTest(DR, "TotDedsFromNICs")
                            RV.NetNICs = GetTextTest(DR, "NetNICs")
                            RV.AmountDue = GetTextTest(DR, "AmountDue")
                            ' Manual is the only column turned into a Boolean on load, matching
                            ' the AddB used for it in SaveP32DC.
                            RV.Manual = SToB(GetTextTest(DR, "Manual"))
                            RV.ALRelevantPayToDate = GetTextTest(DR, "ALRelevantPayToDate")
                            RV.ALAllowanceToDate = GetTextTest(DR, "ALAllowanceToDate")
                            RV.ALDueToDate = GetTextTest(DR, "ALDueToDate")
                            RV.ALPreviouslyPaid = GetTextTest(DR, "ALPreviouslyPaid")
                            RV.ALDueThisMonth = GetTextTest(DR, "ALDueThisMonth")
                            RV.EmpAllow = GetTextTest(DR, "EmpAllow")
                            RV.SNCPNIComp = GetTextTest(DR, "SNCPNIComp")
                            RV.SNCPRec = GetTextTest(DR, "SNCPRec")
                            ' SetOrigs runs only after every field is assigned; SaveP32DC calls it
                            ' again after a write.
                            RV.SetOrigs()
                        Else
                            ' With no matching row the record is set up from the requested date,
                            ' month and payroll ID and marked NewRec, so a later SaveP32DC inserts
                            ' rather than updates.
                            RV.InitNew(DT, MN, pID)
                            RV.NewRec = True
                        End If
                    End If
                    ' The reader is closed here on success and again in the Catch on failure, so
                    ' the connection in DC is not left with an open reader.
                    If Not DR Is Nothing Then
                        If Not DR.IsClosed Then
                            DR.Close()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            If Not DR Is Nothing Then
                If Not DR.IsClosed Then
                    DR.Close()
                End If
            End If
            ' Errors are shown, not rethrown, so the caller cannot tell a failed read from a
            ' missing row except by the fields left unset.
            MsgBox(ex.Message)
        End Try
        GetP32DC = RV
    End Function
    ''' <summary>
    ''' Private overload with the same row-to-field mapping as the public one, taking a bare
    ''' connection instead of a P32ConObj; a column added to one must be added to the other.
    ''' </summary>
    Private Function GetP32DC(Con As OleDbConnection, pID As Long, DT As String, MN As Integer) As P32Rec
        Dim RV As New P32Rec
        Dim DR As OleDbDataReader = Nothing
        Try
            ' No null check on Con here; a Nothing connection surfaces as an exception caught
            ' below.
            If pID > 0 Then
                DR = P32Rec(Con, pID, CDate(DT), MN)
                If DR.Read Then
                    RV.NewRec = False
                    RV.PayrollID = GetTextTest(DR, "payrollID")
                    RV.P32ID = GetTextTest(DR, "P32ID")
                    RV.MonthNo = GetTextTest(DR, "MonthNo")
                    RV.TYStartDate = GetDateString(DR, "TYStartDate")
                    RV.PymtFromDt = GetDateString(DR, "PymtFromDt")
                    RV.PymtToDt = GetDateString(DR, "PymtToDt")
                    RV.PAYEIncTax = GetTextTest(DR, "PAYEIncTax")
                    RV.StudLoanDeds = GetTextTest(DR, "StudLoanDeds")
                    RV.GrossNICs = GetTextTest(DR, "GrossNICs")
                    RV.IncTaxSubCont = GetTextTest(DR, "IncTaxSubCont")
                    RV.CISDedMade = GetTextTest(DR, "CISDedMade")
                    RV.CISDedSuffered = GetTextTest(DR, "CISDedSuffered")
                    RV.SSPRec = GetTextTest(DR, "SSPRec")
                    RV.SMPRec = GetTextTest(DR, "SMPRec")
                    RV.SMPNIComp = GetTextTest(DR, "SMPNIComp")
                    RV.OSPPRec = GetTextTest(DR, "OSPPRec")
                    RV.OSPPNIComp = GetTextTest(DR, "OSPPNIComp")
                    RV.ASPPRec = GetTextTest(DR, "ASPPRec")
                    RV.ASPPNIComp = GetTextTest(DR, "ASPPNIComp")
                    RV.SAPRec = GetTextTest(DR, "SAPRec")
                    RV.SAPNIComp = GetTextTest(DR, "SAPNIComp")
                    RV.SPBPRec = GetTextTest(DR, "SPBPRec")
                    RV.SPBPNIComp = GetTextTest(DR, "SPBPNIComp")
                    RV.TotDedsFromNICs = GetTextTest(DR, "TotDedsFromNICs")
                    RV.NetNICs = GetTextTest(DR, "NetNICs")
                    RV.AmountDue = GetTextTest(DR, "AmountDue")
                    RV.Manual = SToB(GetTextTest(DR, "Manual"))
                    RV.ALRelevantPayToDate = GetTextTest(DR, "ALRelevantPayToDate")
                    RV.ALAllowanceToDate = GetTextTest(DR, "ALAllowanceToDate")
                    RV.ALDueToDate = GetTextTest(DR, "ALDueToDate")
                    RV.ALPreviouslyPaid = GetTextTest(DR, "ALPreviouslyPaid")
                    RV.ALDueThisMonth = GetTextTest(DR, "ALDueThisMonth")
                    RV.EmpAllow = GetTextTest(DR, "EmpAllow")
                    RV.SNCPNIComp = GetTextTest(DR, "SNCPNIComp")
                    RV.SNCPRec = GetTextTest(DR, "SNCPRec")
                    RV.SetOrigs()
                Else
                    RV.InitNew(DT, MN, pID)
                    RV.NewRec = True
                End If
            End If
            ' The reader is Nothing when pID was zero or less, hence the check before closing.
            If Not DR Is Nothing Then
                If Not DR.IsClosed Then
                    DR.Close()
                End If
            End If
        Catch ex As Exception
            If Not DR Is Nothing Then
                If Not DR.IsClosed Then
                    DR.Close()
                End If
            End If
            MsgBox(ex.Message)
        End Try
        GetP32DC = RV
    End Function
    ''' <summary>
    ''' P32 is ByRef so the new P32ID, NewRec and saved originals written below reach the caller's
    ''' record.
    ''' </summary>
    Public Sub SaveP32DC(DC As P32ConObj, ByRef P32 As P32Rec, payrollID As Long)
        Try
            If Not DC Is Nothing Then
                If Not DC.Con Is Nothing Then
                    Dim SB As New SQLBuilder
                    SB.TableName = "P32s"
                    SB.IDName = "P32ID"
                    SB.IDValue = P32.P32ID
                    ' NewRec decides insert versus update; for an update P32ID in IDValue picks
                    ' the row.
                    SB.IsInsert = P32.NewRec
                    ' Each column is passed with a flag of Touched_ Or NewRec, so an insert writes
                    ' every column while an update carries only the columns flagged as changed;
                    ' for example, with only AmountDue touched, an update sends just AmountDue.
                    SB.AddN("PayrollID", P32.PayrollID, P32.Touched_PayrollID Or P32.NewRec)
                    SB.AddN("MonthNo", P32.MonthNo, P32.Touched_MonthNo Or P32.NewRec)
                    SB.AddD("TYStartDate", P32.TYStartDate, P32.Touched_TYStartDate Or P32.NewRec)
                    SB.AddD("PymtFromDt", P32.PymtFromDt, P32.Touched_PymtFromDt Or P32.NewRec)
                    SB.AddD("PymtToDt", P32.PymtToDt, P32.Touched_PymtToDt Or P32.NewRec)
                    SB.AddN("PAYEIncTax", P32.PAYEIncTax, P32.Touched_PAYEIncTax Or P32.NewRec)
                    SB.AddN("StudLoanDeds", P32.StudLoanDeds, P32.Touched_StudLoanDeds Or P32.NewRec)
                    SB.AddN("GrossNICs", P32.GrossNICs, P32.Touched_GrossNICs Or P32.NewRec)
                    SB.AddN("IncTaxSubCont", P32.IncTaxSubCont, P32.Touched_IncTaxSubCont Or P32.NewRec)
                    SB.AddN("CISDedMade", P32.CISDedMade, P32.Touched_CISDedMade Or P32.NewRec)
                    SB.AddN("CISDedSuffered", P32.CISDedSuffered, P32.Touched_CISDedSuffered Or P32.NewRec)
                    SB.AddN("SSPRec", P32.SSPRec, P32.Touched_SSPRec Or P32.NewRec)
                    SB.AddN("SMPRec", P32.SMPRec, P32.Touched_SMPRec Or P32.NewRec)
                    SB.AddN("SMPNIComp", P32.SMPNIComp, P32.Touched_SMPNIComp Or P32.NewRec)
                    SB.AddN("OSPPRec", P32.OSPPRec, P32.Touched_OSPPRec Or P32.NewRec)
                    SB.AddN("OSPPNIComp", P32.OSPPNIComp, P32.Touched_OSPPNIComp Or P32.NewRec)
                    SB.AddN("ASPPRec", P32.ASPPRec, P32.Touched_ASPPRec Or P32.NewRec)
                    SB.AddN("ASPPNIComp", P32.ASPPNIComp, P32.Touched_ASPPNIComp Or P32.NewRec)
                    SB.AddN("SAPRec", P32.SAPRec, P32.Touched_SAPRec Or P32.NewRec)
                    SB.AddN("SAPNIComp", P32.SAPNIComp, P32.Touched_SAPNIComp Or P32.NewRec)
                    SB.AddN("SPBPRec", P32.SPBPRec, P32.Touched_SPBPRec Or P32.NewRec)
                    SB.AddN("SPBPNIComp", P32.SPBPNIComp, P32.Touched_SPBPNIComp Or P32.NewRec)
                    SB.AddN("TotDedsFromNICs", P32.TotDedsFromNICs, P32.Touched_TotDedsFromNICs Or P32.NewRec)
                    SB.AddN("NetNICs", P32.NetNICs, P32.Touched_NetNICs Or P32.NewRec)
                    SB.AddN("AmountDue", P32.AmountDue, P32.Touched_AmountDue Or P32.NewRec)
                    SB.AddB("Manual", P32.Manual, P32.Touched_Manual Or P32.NewRec)
                    SB.AddN("ALRelevantPayToDate", P32.ALRelevantPayToDate, P32.Touched_ALRelevantPayToDate Or P32.NewRec)
                    SB.AddN("ALAllowanceToDate", P32.ALAllowanceToDate, P32.Touched_ALAllowanceToDate Or P32.NewRec)
                    SB.AddN("ALDueToDate", P32.ALDueToDate, P32.Touched_ALDueToDate Or P32.NewRec)
                    SB.AddN("ALPreviouslyPaid", P32.ALPreviouslyPaid, P32.Touched_ALPreviouslyPaid Or P32.NewRec)
                    SB.AddN("ALDueThisMonth", P32.ALDueThisMonth, P32.Touched_ALDueThisMonth Or P32.NewRec)
                    SB.AddN("EmpAllow", P32.EmpAllow, P32.Touched_EmpAllow Or P32.NewRec)
                    SB.AddN("SNCPRec", P32.SNCPRec, P32.Touched_SNCPRec Or P32.NewRec)
                    SB.AddN("SNCPNIComp", P32.SNCPNIComp, P32.Touched_SNCPNIComp Or P32.NewRec)
                    ' The command is built, parameterised and run only when SB.CanExecute is true.
                    If SB.CanExecute Then
                        Dim cmd As New OleDbCommand(SB.BuildStatements, DC.Con)
                        SB.SetParameters(cmd)
                        cmd.ExecuteNonQuery()
                        ' After an insert P32ID is replaced with the value Me(DC.Con) returns on
                        ' the same connection, so later saves of this record take the update path.
                        If SB.IsInsert Then P32.P32ID = Me(DC.Con)
                    End If
                    ' These two lines run even when nothing was executed, and are skipped when an
                    ' exception is raised, leaving the record as it was for a retry.
                    P32.NewRec = False
                    P32.SetOrigs()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' PIT, SLR, GNIC, TGFNI and EmperNIC are outputs; PTBTD is an input added onto the
    ''' gross-for-NI total.
    ''' </summary>
    Public Sub GetP32DataDC(DC As P32ConObj, pID As Long, TYSD As Date, SD As Date, ED As Date, ByRef PIT As Decimal, ByRef SLR As Decimal, ByRef GNIC As Decimal, ByRef TGFNI As Decimal, PTBTD As Decimal, ByRef EmperNIC As Decimal)
        Dim DR As OleDbDataReader = Nothing
        ' Outputs are zeroed first, so a missing connection or an early failure leaves zeros, and
        ' a failure in a later query keeps the totals set before it.
        PIT = 0D : SLR = 0D : GNIC = 0D : TGFNI = 0D : EmperNIC = 0D
        Try
            If Not DC Is Nothing Then
                If Not DC.Con Is Nothing Then
                    ' Payments are matched by the employee's payrollID and a PmtDate range that
                    ' includes both SD and ED.
                    Dim SQL As New OleDbCommand("SELECT SUM(Payments.NonNICTermPayt) AS NonNICTP, Sum(payments.TaxDeductedOrRefunded) AS TDOR, Sum(payments!StudentLoanRecovered) AS SLR, Sum(payments!PostGradLoan) AS PGL FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?));", DC.Con)
                    ' OLE DB binds ? placeholders by position, not by the bracketed names, so
                    ' these three AddWithValue calls must stay in the same order as the
                    ' placeholders.
                    SQL.Parameters.AddWithValue("[pID]", pID)
                    SQL.Parameters.AddWithValue("[SD]", FormatXD(SD))
                    SQL.Parameters.AddWithValue("[ED]", FormatXD(ED))
                    DR = SQL.ExecuteReader
                    If DR.Read Then
                        ' Tax deducted or refunded becomes PIT.
                        PIT = CDecS(GetText(DR, "TDOR"))
                        SLR = CDecS(GetText(DR, "SLR"))
                        ' SLR adds postgraduate loan to student loan; for example, 40 recovered
                        ' plus 15 postgraduate gives 55.
                        SLR += CDecS(GetText(DR, "PGL"))
                        ' GNIC starts as the sum of NonNICTermPayt and is completed by the second
                        ' query.
                        GNIC = CDecS(GetText(DR, "NonNICTP"))
                    End If
                    If Not DR Is Nothing Then DR.Close()
                    ' Second query adds employer plus employee contributions from NILettersV for
                    ' the same payroll and dates.
                    SQL = New OleDbCommand("SELECT Sum(NILettersV!EmrConts)+Sum(NILettersV!EmeConts) AS TEMIP FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?));", DC.Con)
                    SQL.Parameters.AddWithValue("[pID]", pID)
                    SQL.Parameters.AddWithValue("[SD]", FormatXD(SD))
                    SQL.Parameters.AddWithValue("[ED]", FormatXD(ED))
                    DR = SQL.ExecuteReader
                    ' For example, NonNICTP of 100 and TEMIP of 250 give GNIC of 350.
                    If DR.Read Then GNIC += CDecS(GetText(DR, "TEMIP"))
                    If Not DR Is Nothing Then DR.Close()

                    ' Third query totals gross for NI and the employer share alone over the same
                    ' joins and filters.
                    SQL = New OleDbCommand("SELECT Sum(NILettersV.GrossForNI) AS TGFNI, Sum(NILettersV.EmrConts) AS TEmprNIC FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?));", DC.Con)
                    SQL.Parameters.AddWithValue("[pID]", pID)
                    SQL.Parameters.AddWithValue("[SD]", FormatXD(SD))
                    SQL.Parameters.AddWithValue("[ED]", FormatXD(ED))
                    DR = SQL.ExecuteReader
                    If DR.Read Then
                        ' PTBTD is added on top of the summed GrossForNI; with 1,000 summed and
                        ' PTBTD of 200, TGFNI is 1,200.
                        TGFNI = CDecS(GetText(DR, "TGFNI")) + PTBTD
                        EmperNIC = CDecS(GetText(DR, "TEmprNIC"))
                    End If
                    If Not DR Is Nothing Then DR.Close()
                End If
            End If
        Catch ex As Exception
            ' The failing query's reader is closed before the message is shown, so DC's connection
            ' is not left with an open reader.
            If Not DR Is Nothing Then DR.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
