' Reads and updates an employee's payroll figures over OleDb, and tracks which records have gone
' out in a submission. Methods that take no connection argument open one from Connection, hand the
' SQL to record helpers such as P11EmploymentsRec or TotalValueAmount, and close it themselves.
' The one-line year-to-date functions use a connection the caller passes in and leave it open.
' Those sums start at the tax year containing a given date, found with
' GlobalProcs.GetTaxYrStartDate. SetEmployeeSubmitted stamps unsubmitted leavers, payments,
' starters and payrolled cars with a submission ID, and ClearSubmitted removes the stamps for one
' ID. Error handling differs by method: some show a message box, some rethrow, some return the
' default silently.
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

    ''' <summary>
    ''' Builds one P11Employment for each row P11EmploymentsRec returns for employee eID between SD
    ''' and ED. The array grows by ReDim Preserve on each row. With no rows, with pID not above
    ''' zero, or with no connection, the function returns Nothing rather than an empty array, so
    ''' callers must test for Nothing. The return type is Object, so callers get either Nothing or a
    ''' P11Employment array. pID only gates the query; eID filters the rows.
    ''' </summary>
    Public Function GetP11Employments(pID As Long, eID As Long, SD As Date, ED As Date) As Object
        Dim retPers() As P11Employment
        Dim Con As OleDbConnection = Nothing
        Dim rsEmplymts As OleDbDataReader = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                If pID > 0 Then
                    rsEmplymts = P11EmploymentsRec(Con, eID, SD, ED)
                    Dim cnt As Integer = 0
                    With rsEmplymts
                        Do While .Read()
                            ReDim Preserve retPers(cnt)
                            retPers(cnt) = New P11Employment
                            With retPers(cnt)
                                .PmtDate = GetDateString(rsEmplymts, "PmtDate")
                                .WeekNo = GetText(rsEmplymts, "WeekNo")
                                .MonthNo = GetText(rsEmplymts, "MonthNo")
                                .GROSS = GetNodesTextDec(rsEmplymts, {"NIGross"})
                                .LEL = GetNodesTextDec(rsEmplymts, {"LEL"})
                                .PT = GetNodesTextDec(rsEmplymts, {"STtoPT"})
                                .ST = GetNodesTextDec(rsEmplymts, {"LELtoST"})
                                .LELPT = GetNodesTextDec(rsEmplymts, {"LELtoPT"})
                                .PTUAP = GetNodesTextDec(rsEmplymts, {"PTtoUAP"})
                                .UAPUEL = GetNodesTextDec(rsEmplymts, {"UAPtoUEL"})
                                ' TOTALCONT reads both the employer and the employee contribution
                                ' columns, while the next two fields each read one of them alone.
                                .TOTALCONT = GetNodesTextDec(rsEmplymts, {"EmrConts", "EmeConts"})
                                .EMPEECONT = GetNodesTextDec(rsEmplymts, {"EmeConts"})
                                .EMPERCONT = GetNodesTextDec(rsEmplymts, {"EmrConts"})
                                .SSP = GetNodeTextDec(rsEmplymts, "SSPYTD")
                                .SMP = GetNodeTextDec(rsEmplymts, "SMPYTD")
                                .OSPP = GetNodeTextDec(rsEmplymts, "OSPPYTD")
                                .ASPP = GetNodeTextDec(rsEmplymts, "ASPPYTD")
                                .SAP = GetNodeTextDec(rsEmplymts, "SAPYTD")
                                .ShPP = GetNodeTextDec(rsEmplymts, "ShPPYTD")
                                .SPBP = GetNodeTextDec(rsEmplymts, "SPBPYTD")
                                .SNCP = GetNodeTextDec(rsEmplymts, "SNCPYTD")
                                ' SLD draws on both the StudentLoanRecovered and PostGradLoan
                                ' columns.
                                .SLD = GetNodesTextDec(rsEmplymts, {"StudentLoanRecovered", "PostGradLoan"})
                                ' PAYINCSTAT combines Gross with six statutory payment
                                ' year-to-date columns; SPBPYTD and SNCPYTD, read above, are not
                                ' part of it.
                                .PAYINCSTAT = GetNodesTextDec(rsEmplymts, {"Gross", "SSPYTD", "SAPYTD", "SMPYTD", "OSPPYTD", "ASPPYTD", "ShPPYTD"})
                                .PAYTD = GetNodesTextDec(rsEmplymts, {"PayTD"})
                                .TAX = GetNodesTextDec(rsEmplymts, {"TaxDeductedOrRefunded"})
                            End With
                            cnt += 1
                        Loop
                    End With
                End If
                ' The reader is closed before the connection it belongs to.
                If Not rsEmplymts Is Nothing AndAlso Not rsEmplymts.IsClosed Then rsEmplymts.Close()
                If Not Con Is Nothing Then Con.Close()
            End If
            GetP11Employments = retPers
        Catch ex As Exception
            ' The same cleanup runs on failure. Nothing is then returned after the message box,
            ' which callers cannot tell apart from a result with no rows.
            If Not rsEmplymts Is Nothing AndAlso Not rsEmplymts.IsClosed Then rsEmplymts.Close()
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
            GetP11Employments = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Collects the srID of each row GetStatRecIDForPayment returns for employee eID and record
    ''' type Typ. The connection belongs to the caller and is left open. With no rows the result is
    ''' Nothing, not an empty array. On error the reader is closed and the exception goes back to
    ''' the caller.
    ''' </summary>
    Private Function GetScrRecArr(Con As OleDbConnection, Typ As String, eID As Long) As String()
        Dim rs As OleDbDataReader = Nothing
        Dim retArr() As String
        Try
            Dim cnt As Integer = 0
            rs = GetStatRecIDForPayment(Con, eID, Typ)
            While rs.Read()
                ReDim Preserve retArr(cnt)
                retArr(cnt) = GetText(rs, "srID")
                cnt += 1
            End While
            rs.Close()
        Catch ex As Exception
            If Not rs Is Nothing AndAlso Not rs.IsClosed Then rs.Close()
            Throw ex
        End Try
        Return retArr
    End Function

    ''' <summary>
    ''' Marks everything pending on the payroll that owns submission SI as submitted under SI; prID
    ''' is looked up from SI through SenderIDForSub. Four updates run in a fixed order: leavers,
    ''' then payments, then starters, then payrolled cars. Each touches only rows whose flag is Null
    ''' or 0, so rows stamped by an earlier submission keep their ID. Errors are shown in a message
    ''' box and not rethrown.
    ''' </summary>
    Public Sub SetEmployeeSubmitted(SI As Long)
        Dim Con As OleDbConnection = Nothing
        Dim prID As Long
        Try
            If SI > 0 Then
                Con = Connection
                prID = SenderIDForSub(Con, SI)
                If Not Con Is Nothing Then
                    ' Only employees with a leave date that is not yet submitted get
                    ' leaveDateSubID = SI.
                    Dim setVal As OleDbCommand = New OleDbCommand("UPDATE employees SET employees.leaveDateSubmitted = 1, employees.leaveDateSubID=? WHERE (((employees.payrollID)=?) AND (NOT (employees.leaveDate IS NULL)) AND ((employees.leaveDateSubmitted) Is Null Or (employees.leaveDateSubmitted)=0));", Con)
                    setVal.Parameters.AddWithValue("[SubID]", SI)
                    setVal.Parameters.AddWithValue("[prID]", prID)
                    setVal.ExecuteNonQuery()
                    ' Stamps every unsubmitted payment of any employee on the payroll.
                    Dim setPayVal As OleDbCommand = New OleDbCommand("UPDATE employees INNER JOIN payments ON employees.employeeID = payments.employeeID SET payments.FPSSubmitted = 1, payments.SubID=? WHERE (((payments.FPSSubmitted) Is Null Or (payments.FPSSubmitted)=0) AND ((employees.payrollID)=?));", Con)
                    setPayVal.Parameters.AddWithValue("[SubID]", SI)
                    setPayVal.Parameters.AddWithValue("[prID]", prID)
                    setPayVal.ExecuteNonQuery()
                    ' Depends on the two updates before it: an employee qualifies when their
                    ' leaveDateSubID, or the SubID of one of their payments, already equals SI.
                    ' The LEFT JOIN keeps employees who have no payments, so a stamped leaver with
                    ' no payments still qualifies. OleDb binds parameters by position, not by
                    ' name, so the four values fill ?, [prID], [lsID] and [psID] in that order
                    ' whatever names AddWithValue is given. Reordering the Add calls would
                    ' mismatch them.
                    Dim setStartVal As OleDbCommand = New OleDbCommand("UPDATE employees SET employees.startDateSubmitted = 1, employees.startDateSubID=? WHERE  employees.employeeID IN (SELECT employees.employeeID FROM employees LEFT JOIN payments ON employees.employeeID = payments.employeeID WHERE employees.payrollID=[prID] AND (employees.leaveDateSubID=[lsID] OR payments.SubID=[psID])) AND (employees.startDateSubmitted IS NULL or employees.startDateSubmitted=0);", Con)
                    setStartVal.Parameters.AddWithValue("[SubID]", SI)
                    setStartVal.Parameters.AddWithValue("[prID]", prID)
                    setStartVal.Parameters.AddWithValue("[leaveSubID]", SI)
                    setStartVal.Parameters.AddWithValue("[paytSubID]", SI)
                    setStartVal.ExecuteNonQuery()
                    ' Runs last because it selects employees by any of the three stamps set above:
                    ' start, leave or payment SubID equal to SI. Only cars with FPSComplete Null
                    ' or 0 are marked. The five positional values fill ?, [prID], [ssID], [lsID]
                    ' and [psID] in that order.
                    Dim setCarVal As OleDbCommand = New OleDbCommand("UPDATE PayrolledCars SET PayrolledCars.FPSComplete = 1, PayrolledCars.FPSSubID = ? WHERE empID IN (SELECT employees.employeeID FROM employees LEFT JOIN payments ON employees.employeeID = payments.employeeID WHERE employees.payrollID=[prID] AND (employees.startDateSubID=[ssID] OR employees.leaveDateSubID=[lsID] OR payments.SubID=[psID])) AND (FPSComplete IS NULL or FPScomplete=0);", Con)
                    setCarVal.Parameters.AddWithValue("[SubID]", SI)
                    setCarVal.Parameters.AddWithValue("[prID]", prID)
                    setCarVal.Parameters.AddWithValue("[startSubID]", SI)
                    setCarVal.Parameters.AddWithValue("[leaveSubID]", SI)
                    setCarVal.Parameters.AddWithValue("[paytSubID]", SI)
                    setCarVal.ExecuteNonQuery()
                    If Not Con Is Nothing Then Con.Close()
                End If
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Undoes SetEmployeeSubmitted for submission RecID. On the same payroll, payments, leave
    ''' dates, start dates and payrolled cars carrying that ID get their flag set to 0 and their ID
    ''' set to Null. Each update matches on its own stored ID, so unlike the stamping their order
    ''' does not matter. CLng(RecID) runs outside the Try, so RecID must be numeric text; otherwise
    ''' the conversion error reaches the caller instead of the message box.
    ''' </summary>
    Public Sub ClearSubmitted(RecID As String)
        If CLng(RecID) > 0 Then
            Dim Con As OleDbConnection = Nothing
            Dim prID As Long
            Try
                Con = Connection
                If Not Con Is Nothing Then
                    prID = SenderIDForSub(Con, CLng(RecID))
                    Dim setVal As OleDbCommand = New OleDbCommand("UPDATE employees INNER JOIN payments ON employees.employeeID = payments.employeeID SET payments.FPSSubmitted = 0, payments.SubID = Null WHERE (((employees.payrollID)=?) AND ((payments.SubID)=?));", Con)
                    setVal.Parameters.AddWithValue("[prID]", prID)
                    ' RecID is passed here as its string value, while SenderIDForSub received the
                    ' converted Long.
                    setVal.Parameters.AddWithValue("[SubID]", RecID)
                    setVal.ExecuteNonQuery()
                    Dim setLeaveVal As OleDbCommand = New OleDbCommand("UPDATE employees SET employees.leaveDateSubmitted = 0, employees.leaveDateSubID=Null WHERE (((employees.payrollID)=?) AND ((employees.leaveDateSubID) = ?));", Con)
                    setLeaveVal.Parameters.AddWithValue("[prID]", prID)
                    setLeaveVal.Parameters.AddWithValue("[SubID]", RecID)
                    setLeaveVal.ExecuteNonQuery()
                    Dim setStartVal As OleDbCommand = New OleDbCommand("UPDATE employees SET employees.startDateSubmitted = 0, employees.startDateSubID=Null WHERE (((employees.payrollID)=?) AND ((employees.startDateSubID) = ?));", Con)
                    setStartVal.Parameters.AddWithValue("[prID]", prID)
                    setStartVal.Parameters.AddWithValue("[SubID]", RecID)
                    setStartVal.ExecuteNonQuery()
                    Dim setCarVal As OleDbCommand = New OleDbCommand("UPDATE PayrolledCars INNER JOIN employees ON PayrolledCars.empID = employees.employeeID SET PayrolledCars.FPSComplete = 0, PayrolledCars.FPSSubID = Null WHERE (((employees.payrollID)=?) AND ((PayrolledCars.FPSSubID)=?));", Con)
                    setCarVal.Parameters.AddWithValue("[prID]", prID)
                    setCarVal.Parameters.AddWithValue("[SubID]", RecID)
                    setCarVal.ExecuteNonQuery()
                    If Not Con Is Nothing Then Con.Close()
                End If
            Catch ex As Exception
                If Not Con Is Nothing Then Con.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the PmtDate text of the first row LastSubEmploymentRecDate yields for employee eID
    ''' and cetID. It returns empty text when eID is not above zero, when there is no row, or after
    ''' an error, which is also shown in a message box.
    ''' </summary>
    Public Function GetLastSubEmploymentDate(pID As Long, eID As Long, cetID As Long) As String
        Dim ret As String = ""
        Dim Con As OleDbConnection = Nothing
        Dim rsEmp As OleDbDataReader = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                If eID > 0 Then
                    rsEmp = LastSubEmploymentRecDate(Con, eID, cetID)
                    If rsEmp.Read Then
                        ret = GetText(rsEmp, "PmtDate")
                    End If
                    rsEmp.Close()
                End If
                Con.Close()
            End If
            GetLastSubEmploymentDate = ret
        Catch ex As Exception
            If Not rsEmp Is Nothing AndAlso Not rsEmp.IsClosed Then rsEmp.Close()
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
            GetLastSubEmploymentDate = ""
        End Try
    End Function

    ''' <summary>
    ''' Gets a date for employee pe from PrevDate, searching from the start of the tax year that
    ''' contains PD up to PD, with PP passed through. Any error is swallowed without a message, and
    ''' the initial empty value is returned.
    ''' </summary>
    Public Function PrevPaytDate(pr As Integer, pe As Integer, PD As Date, PP As Integer) As String
        Dim ret As String = ""
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                ret = PrevDate(Con, pe, SolveTo.GlobalProcs.GetTaxYrStartDate(PD), PD, PP)
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Delegates to HasPaymentsBeteewnDates for EmpID and the SD to ED range. Unlike the
    ''' message-box methods, it closes the connection and then rethrows, so callers must handle
    ''' errors.
    ''' </summary>
    Public Function HasPayments(PRID As Long, EmpID As Long, SD As Date, ED As Date) As Boolean
        Dim ret As Boolean = False
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                ret = HasPaymentsBeteewnDates(Con, EmpID, SD, ED)
                Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            Throw ex
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Same pattern for one pay period: No, Typ and PF pass unchanged to HasPaymentforPayPeriod.
    ''' </summary>
    Public Function PayPeriodExists(PRID As Long, EmpID As Long, No As Integer, Typ As String, PF As String) As Boolean
        Dim ret As Boolean = False
        Dim Con As OleDbConnection = Nothing

        Try
            Con = Connection
            If Not Con Is Nothing Then
                ret = HasPaymentforPayPeriod(Con, EmpID, No, Typ, PF)
                Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            Throw ex
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Counts all payments in the period and, separately, the refunded ones, then reports whether
    ''' any payment is left over.
    ''' </summary>
    Public Function NonRefPayPeriodExists(PRID As Long, EmpID As Long, No As Integer, Typ As String, PF As String) As Boolean
        Dim Con As OleDbConnection = Nothing
        Dim ct As Long = 0
        Dim ctR As Long = 0
        Try
            Con = Connection
            If Not Con Is Nothing Then
                ct = NoPaymentforPayPeriod(Con, EmpID, No, Typ, PF)
                ctR = NoRefundedPaymentforPayPeriod(Con, EmpID, No, Typ, PF)
                Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            Throw ex
        End Try
        ' True when payments exist and the two counts differ. Example: ct 2 with ctR 2 gives
        ' False, since every payment is refunded; ct 2 with ctR 1 gives True; ct 0 gives False
        ' whatever ctR is.
        Return (ct > 0 And ct <> ctR)
    End Function

    ''' <summary>
    ''' The one-line year-to-date functions share a shape. They use the caller's open connection and
    ''' leave it open, start the range at the tax-year start for Dt, and have TotalValueAmount sum
    ''' the named payments column for empID. prID is not used. The column text alone decides which
    ''' figure is summed.
    ''' </summary>
    Public Function GrossToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "TaxablePay")
    End Function

    Public Function GrossPayTD(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "GrossPay")
    End Function

    Public Function TaxToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "TaxDeductedOrRefunded")
    End Function

    Public Function PGLToDate(prID As Long, empID As Long, Dt As Date, Con As OleDbConnection) As Decimal
        Return TotalValueAmount(Con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "PostGradLoan")
    End Function

    Public Function SLToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "StudentLoanRecovered")
    End Function

    Public Function BTBPRToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "BenefitsTaxedViaPayroll")
    End Function

    Public Function EPCPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "EmpeeContribnsPaid")
    End Function

    ''' <summary>
    ''' Uses TotalNIValueAmount instead of TotalValueAmount, so the figure comes from the NI-level
    ''' helper; the GrossEarningsForNICsYTD overload below does the same for GrossForNI.
    ''' </summary>
    Public Function EmpeeContribnsYTD(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalNIValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "EmeConts")
    End Function

    Public Function GrossEarningsForNICsYTD(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalNIValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "GrossForNI")
    End Function

    ''' <summary>
    ''' This overload opens its own connection and sums GrossForNI between Dt and Dt2 exactly as
    ''' given, with no tax-year adjustment. The total adds the current figures to those from
    ''' _ArcTotalNIValueAmountBetweenDates, so rows in either source are counted. Errors are
    ''' rethrown after the connection is closed.
    ''' </summary>
    Public Function GrossEarningsForNICsYTD(prID As Long, empID As Long, Dt As Date, Dt2 As Date) As Decimal
        Dim Con As OleDbConnection = Nothing
        Dim Gross As Decimal = 0
        Try
            Con = Connection
            If Not Con Is Nothing Then
                Gross = _TotalNIValueAmountBetweenDates(Con, empID, Dt, Dt2, "GrossForNI")
                Gross += _ArcTotalNIValueAmountBetweenDates(Con, empID, Dt, Dt2, "GrossForNI")
                Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            Throw ex
        End Try
        Return Gross
    End Function

    Public Function EPCNPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "EmpeeContribnsNotPaid")
    End Function

    Public Function SSPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "SSPYTD")
    End Function

    Public Function SAPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "SAPYTD")
    End Function

    Public Function SMPToDate(prID As Long, empID As Long, Dt As Date, Con As OleDbConnection) As Decimal
        Return TotalValueAmount(Con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "SMPYTD")
    End Function

    Public Function ASPPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "ASPPYTD")
    End Function

    Public Function OSPPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "OSPPYTD")
    End Function

    Public Function ShPPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "ShPPYTD")
    End Function

    Public Function SPBPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "SPBPYTD")
    End Function

    Public Function SNCPToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "SNCPYTD")
    End Function

    Public Function DRIncomeToDate(prID As Long, empID As Long, Dt As Date, con As OleDbConnection) As Decimal
        Return TotalValueAmount(con, empID, SolveTo.GlobalProcs.GetTaxYrStartDate(Dt), "DRIncome")
    End Function

    ''' <summary>
    ''' Counts employee pe's payments between SD and ED through NoPaymentsNR. Errors are swallowed
    ''' silently and 0 is returned, so a failure looks the same as having no payments.
    ''' </summary>
    Public Function GetNoPaytsBetweenDates(pr As Integer, pe As Integer, SD As Date, ED As Date) As Integer
        Dim ct As Integer = 0
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                ct = NoPaymentsNR(Con, pe, SD, ED)
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
        End Try
        Return ct
    End Function

    ''' <summary>
    ''' Adds the PF, PT and PN filters; PN arrives as text and is converted with GlobalProcs.CIntS
    ''' before it is passed on.
    ''' </summary>
    Public Function GetNoPaytsBetweenDates(pr As Integer, pe As Integer, SD As Date, ED As Date, PF As String, PT As String, PN As String) As Integer
        Dim ct As Integer = 0
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                ct = NoPaymentsNR(Con, pe, SD, ED, PF, PT, GlobalProcs.CIntS(PN))
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
        End Try
        Return ct
    End Function

    ''' <summary>
    ''' True when EmpNumberOfNonSubmittedRecords reports at least one record for empID. On error a
    ''' message box is shown and False is returned.
    ''' </summary>
    Public Function HasNonSubmittedPayments(prID As Integer, empID As Integer) As Boolean
        Dim pCount As Integer = 0
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                pCount = EmpNumberOfNonSubmittedRecords(Con, empID)
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
        Return (pCount > 0)
    End Function

    ''' <summary>
    ''' Same as HasNonSubmittedPayments, counting through EmpNumberOfNonSubmittedNonRefRecords.
    ''' </summary>
    Public Function HasNonSubmittedNonRefPayments(prID As Integer, empID As Integer) As Boolean
        Dim pCount As Integer = 0
        Dim Con As OleDbConnection = Nothing
        Try
            Con = Connection
            If Not Con Is Nothing Then
                pCount = EmpNumberOfNonSubmittedNonRefRecords(Con, empID)
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
        Return (pCount > 0)
    End Function

    ''' <summary>
    ''' Rebuilds the figures to date from stored payments. A single aggregate over all of employee
    ''' eID's payments, with no date filter, feeds AddValues, and the latest payment date becomes
    ''' MaxDate. The employee record then decides, through IsStartDateInTaxYear with the start date,
    ''' MaxDate and the P45 leaving date, whether the P45 total pay and tax are added. On error a
    ''' message box is shown and whatever ret holds so far is returned.
    ''' </summary>
    Public Function GetRecalculatedFTD(pID As Long, eID As Long, etID As Long) As FiguresTodDate
        Dim ret As New FiguresTodDate
        Dim rs As OleDbDataReader = Nothing
        Dim Con As OleDbConnection = Nothing
        Dim MaxDate As String = ""
        Try
            Con = Connection
            If Not Con Is Nothing Then
                ' An aggregate with no GROUP BY always returns one row, even with no payments; in
                ' that case the sums are empty. The inner join means only payments with a
                ' NILettersV row are summed. The NI rows are totalled per payment first, so a
                ' payment with several of them adds its payment columns once.
                Dim cmd1 As OleDbCommand = New OleDbCommand("SELECT Max([PmtDate]) AS MaxDate, Sum(Payments.GrossPay) AS GrossPay, Sum(Payments.TaxablePay) AS TaxablePay, Sum(Payments.TaxDeductedOrRefunded) AS TaxDeductedOrRefunded, Sum(Payments.StudentLoanRecovered) AS StudentLoanRecovered, Sum(Payments.BenefitsTaxedViaPayroll) AS BenefitsTaxedViaPayroll, Sum(Payments.EmpeeContribnsPaid) AS EmpeeContribnsPaid, Sum(Payments.EmpeeContribnsNotPaid) AS EmpeeContribnsNotPaid, Sum(N.SumOfEmeConts) AS EmpeeContribnsInPd, Sum(N.SumOfGrossForNI) AS GrossEarningsForNICsInPd, Sum(Payments.SSPYTD) AS SSPYTD, Sum(Payments.SMPYTD) AS SMPYTD, Sum(Payments.SAPYTD) AS SAPYTD, Sum(Payments.OSPPYTD) AS OSPPYTD, Sum(Payments.ASPPYTD) AS ASPPYTD, Sum(Payments.ShPPYTD) AS ShPPYTD FROM payments INNER JOIN (SELECT paymentID, Sum(EmeConts) AS SumOfEmeConts, Sum(GrossForNI) AS SumOfGrossForNI FROM NILettersV GROUP BY paymentID) AS N ON payments.paymentID = N.paymentID WHERE (((payments.employeeID)=?));", Con)
                cmd1.Parameters.AddWithValue("[employeeID]", eID)
                rs = cmd1.ExecuteReader
                If rs.Read Then
                    ' The values go in as text, and their order must match AddValues' parameter
                    ' list.
                    ret.AddValues(GetText(rs, "GrossPay"),
                                                        GetText(rs, "TaxablePay"),
                                                        GetText(rs, "TaxDeductedOrRefunded"),
                                                        GetText(rs, "StudentLoanRecovered"),
                                                        GetText(rs, "BenefitsTaxedViaPayroll"),
                                                        GetText(rs, "EmpeeContribnsPaid"),
                                                        GetText(rs, "EmpeeContribnsNotPaid"),
                                                        GetText(rs, "EmpeeContribnsInPd"),
                                                        GetText(rs, "GrossEarningsForNICsInPd"),
                                                        GetText(rs, "SSPYTD"),
                                                        GetText(rs, "SMPYTD"),
                                                        GetText(rs, "SAPYTD"),
                                                        GetText(rs, "OSPPYTD"),
                                                        GetText(rs, "ASPPYTD"),
                                                        GetText(rs, "ShPPYTD"))
                    ' MaxDate has to be set here, before the employee record is read, because
                    ' IsStartDateInTaxYear compares against it.
                    MaxDate = SolveTo.GlobalProcs.FormatXD(GetText(rs, "maxDate"))
                End If
                rs.Close()
                rs = EmployeeRec(Con, eID)
                If rs.Read Then
                    ' The P45 totals are added at most once per call, after the payment sums.
                    If IsStartDateInTaxYear(GetDateString(rs, "StartDate"), MaxDate, GetDateString(rs, "P45LeavingDate")) Then
                        Dim P91 As String = GetText(rs, "P45DetailsTotalPay")
                        Dim P92 As String = GetText(rs, "P45DetailsTotalTax")
                        ret.AddP45Vals(P91, P92)
                    End If
                End If
                rs.Close()
                If Not Con Is Nothing Then Con.Close()
            End If
        Catch ex As Exception
            If Not rs Is Nothing Then rs.Close()
            If Not Con Is Nothing Then Con.Close()
            MsgBox(ex.Message)
        End Try
        Return ret
    End Function

End Class
