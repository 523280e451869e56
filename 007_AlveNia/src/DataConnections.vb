' Data-access helpers for the payroll database: private properties build OLE DB commands and
' return open readers, and public members open a connection, consume those readers, then fill list
' views, dictionaries or numeric results. Reader properties leave both the reader and its
' connection open, so the caller that passed the connection must close them afterwards. Public
' members get their connection from Connection, close it on success and on failure, and either
' rethrow or show the error in a message box and return a default. Members that accept a
' ConnectionObj close the connection only when they opened it themselves.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports SolveTo

Partial Public Class DataConnection
    'For System
#Region "System"
    ''' <summary>
    ''' Sums taxable pay and student loan recovered for one employee and pay frequency, in the pay
    ''' period where the column named by Typ equals No. OLE DB binds the ? markers by position, so
    ''' the parameters must be added in the order employee, frequency, period number, whatever names
    ''' they are given. The returned reader is open and needs Con to stay open until it is closed.
    ''' </summary>
    Private ReadOnly Property CurrPeriodSL(ByVal Con As OleDbConnection, ByVal PaytID As Long, ByVal EmpID As Long, ByVal No As Integer, Typ As String, PF As String) As OleDbDataReader
        Get
            ' When PaytID is greater than 0, only payments with a lower ID count, so a total can
            ' leave out the current payment and everything after it; when it is 0 or less, all
            ' matching payments count.
            Dim lp As String = ""
            If PaytID > 0 Then
                lp = " AND payments.paymentID<" & PaytID
            End If
            ' Typ is put straight into the SQL as a column name rather than bound as a parameter,
            ' so any closing bracket is removed to keep it inside the [..] delimiters.
            Dim SQL As String = "SELECT Sum(payments.TaxablePay) AS SumOfTaxablePay, Sum(payments.StudentLoanRecovered) AS SumOfStudentLoanRecovered FROM payments WHERE payments.employeeID=? AND payments.payFreq=? AND Payments.[" & Replace(Typ, "]", "") & "]=?" & lp & ";"
            Dim Com As OleDbCommand = New OleDbCommand(SQL, Con)
            Com.Parameters.AddWithValue("[EmpID]", EmpID)
            Com.Parameters.AddWithValue("[Freq]", PF)
            Com.Parameters.AddWithValue("[PerNo]", No)
            Return Com.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' Same as CurrPeriodSL but sums the postgraduate loan column instead of student loan
    ''' recovered; the same Typ, PaytID and parameter-order rules apply.
    ''' </summary>
    Private ReadOnly Property CurrPeriodPGL(ByVal Con As OleDbConnection, ByVal PaytID As Long, ByVal EmpID As Long, ByVal No As Integer, Typ As String, PF As String) As OleDbDataReader
        Get
            Dim lp As String = ""
            If PaytID > 0 Then
                lp = " AND payments.paymentID<" & PaytID
            End If
            Dim SQL As String = "SELECT Sum(payments.TaxablePay) AS SumOfTaxablePay, Sum(payments.PostGradLoan) AS SumOfPostGradLoan FROM payments WHERE payments.employeeID=? AND payments.payFreq=? AND Payments.[" & Replace(Typ, "]", "") & "]=?" & lp & ";"
            Dim Com As OleDbCommand = New OleDbCommand(SQL, Con)
            Com.Parameters.AddWithValue("[EmpID]", EmpID)
            Com.Parameters.AddWithValue("[Freq]", PF)
            Com.Parameters.AddWithValue("[PerNo]", No)
            Return Com.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' Same filtering as CurrPeriodSL, but returns six sums from the period's payments: gross pay,
    ''' SSP year to date, tax, employee contributions paid and not paid, and the DEA column.
    ''' </summary>
    Private ReadOnly Property CurrPeriodDEA(ByVal Con As OleDbConnection, ByVal PaytID As Long, ByVal EmpID As Long, ByVal No As Integer, Typ As String, PF As String) As OleDbDataReader
        Get
            Dim lp As String = ""
            If PaytID > 0 Then
                lp = " AND payments.paymentID<" & PaytID
            End If
            Dim SQL As String = "SELECT Sum(payments.GrossPay) AS SumOfGrossPay, Sum(payments.SSPYTD) AS SumOfSSPYTD, Sum(payments.TaxDeductedOrRefunded) AS SumOfTaxDeductedOrRefunded, Sum(payments.EmpeeContribnsPaid) AS SumOfEmpeeContribnsPaid, Sum(payments.EmpeeContribnsNotPaid) AS SumOfEmpeeContribnsNotPaid, Sum(payments.DEA) AS SumOfDEA FROM payments WHERE payments.employeeID=? AND payments.payFreq=? AND Payments.[" & Replace(Typ, "]", "") & "]=?" & lp & ";"
            Dim Com As OleDbCommand = New OleDbCommand(SQL, Con)
            Com.Parameters.AddWithValue("[EmpID]", EmpID)
            Com.Parameters.AddWithValue("[Freq]", PF)
            Com.Parameters.AddWithValue("[PerNo]", No)
            Return Com.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' Returns one row per payment, with employee, payroll office and NI totals, newest payment
    ''' date first; a prID of 0 or less returns payments from every payroll.
    ''' </summary>
    Private ReadOnly Property PaymentsToExport(ByVal DB As OleDbConnection, ByVal prID As Long) As OleDbDataReader
        Get
            Dim Com As OleDbCommand
            If prID > 0 Then
                ' The NI figures come from a subquery that adds up NILettersV rows per payment, so
                ' a payment with several NI letters still gives one row; the LEFT JOIN keeps
                ' payments that have no NI rows, with null NI columns.
                Com = New OleDbCommand("SELECT E.payrollID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, PT.ExternalPaymentRef, E.ExternalEmployeeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, PT.PayId, PT.PmtDate, PT.BasicPay, PT.OverTime, PT.Bonus, PT.SSPYTD, PT.SMPYTD, PT.SAPYTD, PT.OSPPYTD, PT.ShPPYTD, PT.BenefitsTaxedViaPayroll, PT.NonTaxOrNICPmt, PT.TaxDeductedOrRefunded, NI.EmeConts, NI.EmrConts, PT.StudentLoanRecovered, PT.AEEmployeeContDed, PT.AEEmployerContDed, PT.DEA, PT.DednsFromNetPay, PT.TaxablePay, PT.GrossPay, NI.GrossForNI, PT.PayAfterStatDedns, PT.FTDTaxablePay, PT.FTDGrossPay, PT.FTDTotalTax, PT.FTD_EmpeeContribnsYTD, PT.FTD_StudentLoansTD, PT.FTD_EmpeeContribnsPaidYTD, PT.BACSRndStr, PT.OrigSortCode, PT.RecSortCode, PT.IncBHC " &
                                             "FROM ((employees AS E INNER JOIN payments AS PT ON E.employeeID = PT.employeeID) INNER JOIN Payrolls AS PR ON E.payrollID = PR.payrollID) LEFT JOIN (SELECT N.paymentID, Sum(N.EmrConts) AS EmrConts, Sum(N.EmeConts) AS EmeConts, SUM(N.GrossForNI) AS GrossForNI FROM NILettersV N GROUP BY N.paymentID)  AS NI ON PT.paymentID = NI.paymentID WHERE PR.payrollID=? ORDER BY PmtDate DESC;", DB)
                Com.Parameters.AddWithValue("[prID]", prID)
            Else
                Com = New OleDbCommand("SELECT E.payrollID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, PT.ExternalPaymentRef, E.ExternalEmployeeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, PT.PayId, PT.PmtDate, PT.BasicPay, PT.OverTime, PT.Bonus, PT.SSPYTD, PT.SMPYTD, PT.SAPYTD, PT.OSPPYTD, PT.ShPPYTD, PT.BenefitsTaxedViaPayroll, PT.NonTaxOrNICPmt, PT.TaxDeductedOrRefunded, NI.EmeConts, NI.EmrConts, PT.StudentLoanRecovered, PT.AEEmployeeContDed, PT.AEEmployerContDed, PT.DEA, PT.DednsFromNetPay, PT.TaxablePay, PT.GrossPay, NI.GrossForNI, PT.PayAfterStatDedns, PT.FTDTaxablePay, PT.FTDGrossPay, PT.FTDTotalTax, PT.FTD_EmpeeContribnsYTD, PT.FTD_StudentLoansTD, PT.FTD_EmpeeContribnsPaidYTD, PT.BACSRndStr, PT.OrigSortCode, PT.RecSortCode, PT.IncBHC " &
                                             "FROM ((employees AS E INNER JOIN payments AS PT ON E.employeeID = PT.employeeID) INNER JOIN Payrolls AS PR ON E.payrollID = PR.payrollID) LEFT JOIN (SELECT N.paymentID, Sum(N.EmrConts) AS EmrConts, Sum(N.EmeConts) AS EmeConts, SUM(N.GrossForNI) AS GrossForNI FROM NILettersV N GROUP BY N.paymentID)  AS NI ON PT.paymentID = NI.paymentID ORDER BY PT.PmtDate DESC;", DB)
            End If
            Return Com.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' Returns one row per employee with year-to-date sums of their payments, limited to one
    ''' payroll when prID is greater than 0. NetPay is worked out row by row before summing, e.g.
    ''' payments of 1000 gross with 200 tax and 500 gross with 50 tax give 800 + 450 = 1250.
    ''' </summary>
    Private ReadOnly Property YTDsToExport(ByVal DB As OleDbConnection, ByVal prID As Long) As OleDbDataReader
        Get
            Dim Com As OleDbCommand
            If prID > 0 Then
                Com = New OleDbCommand("SELECT E.payrollID, E.employeeID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, E.PayId, Sum(PY.GrossPay) AS SumOfGrossPay, Sum(PY.TaxablePay) AS TaxablePay, Sum(PY.NonTaxOrNICPmt) AS NonTaxOrNICPmt, Sum(PY.TaxDeductedOrRefunded) AS TaxDeductedOrRefunded, Sum(PY.GrossPay-PY.TaxDeductedOrRefunded) AS NetPay " &
                                             "FROM (employees AS E INNER JOIN payments AS PY ON E.employeeID = PY.employeeID) INNER JOIN Payrolls AS PR ON E.payrollID = PR.payrollID " &
                                             "GROUP BY E.payrollID, E.employeeID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, E.PayId " &
                                             "HAVING E.payrollID=[?];", DB)
                ' The single parameter is bound by position to the marker in the HAVING clause.
                Com.Parameters.AddWithValue("[prID]", prID)
            Else
                Com = New OleDbCommand("SELECT E.payrollID, E.employeeID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, E.PayId, Sum(PY.GrossPay) AS SumOfGrossPay, Sum(PY.TaxablePay) AS TaxablePay, Sum(PY.NonTaxOrNICPmt) AS NonTaxOrNICPmt, Sum(PY.TaxDeductedOrRefunded) AS TaxDeductedOrRefunded, Sum(PY.GrossPay-PY.TaxDeductedOrRefunded) AS NetPay " &
                                             "FROM (employees AS E INNER JOIN payments AS PY ON E.employeeID = PY.employeeID) INNER JOIN Payrolls AS PR ON E.payrollID = PR.payrollID " &
                                             "GROUP BY E.payrollID, E.employeeID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, E.PayId;", DB)
            End If
            Return Com.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' Returns each payment date used by the payroll once, newest first; grouping by date and
    ''' payroll collapses the many payments made on the same date.
    ''' </summary>
    Private ReadOnly Property DistinctPeriods(ByVal DB As OleDbConnection, ByVal prID As Long) As OleDbDataReader
        Get
            Dim Com As OleDbCommand

            Com = New OleDbCommand("PARAMETERS [prID] Long; SELECT payments.PmtDate FROM payments INNER JOIN employees ON payments.employeeID = employees.employeeID GROUP BY payments.PmtDate, employees.payrollID HAVING (((employees.payrollID)=[prID])) ORDER BY payments.PmtDate DESC;", DB)
            Com.Parameters.AddWithValue("[prID]", prID)

            Return Com.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' Returns the payments of one payroll to print payslips for, optionally limited to one payment
    ''' date and to payments not yet marked printed.
    ''' </summary>
    Private ReadOnly Property PayslipsToPrint(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal PmtDate As String, ByVal NonIssuedOnly As Boolean) As OleDbDataReader
        Get
            Dim Com As OleDbCommand
            ' The PARAMETERS declaration and the WHERE clause are built side by side so that each
            ' named parameter used in the WHERE has a declared type.
            Dim sqlParam As String = "PARAMETERS [prID] Long"
            Dim SQL As String = " WHERE E.payrollID=[prID]"
            Dim pf As DateTime
            ' A PmtDate that does not parse as a date, including an empty one, drops the date
            ' filter, so payslips for every date of the payroll are returned.
            If DateTime.TryParse(PmtDate, pf) Then
                sqlParam &= ", [pf] DATE"
                SQL &= " AND P.PmtDate=[pf]"
            End If

            If NonIssuedOnly Then
                ' Printed may be null as well as 0 for a payslip not yet issued, so both count as
                ' unprinted.
                SQL &= " AND (P.Printed Is Null OR P.Printed=0)"
            End If

            Dim fullSQL As String = sqlParam & ";Select P.PayFreq, P.paymentID,P.PmtDate, E.PaymentToNonInd, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, P.TaxablePay, E.EmailPaySlip FROM payments P INNER Join employees E On P.employeeID = E.employeeID" & SQL

            Com = New OleDbCommand(fullSQL, DB)
            Com.Parameters.AddWithValue("[prID]", prID)
            ' The same string is parsed again here, so the [pf] value is added exactly when its
            ' declaration and filter were added above, and after [prID], in the same order as the
            ' PARAMETERS list.
            If DateTime.TryParse(PmtDate, pf) Then
                Com.Parameters.AddWithValue("[pf]", pf)
            End If

            Return Com.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the stored high-water mark for payroll i and the given Typ, one row per payroll
    ''' and type in the HighWaterMark table.
    ''' </summary>
    Public Property HighWaterMark(ByVal Typ As String, ByVal i As Integer) As Integer
        Get
            Dim RtrnVal As Integer = 0
            Dim Con As OleDbConnection = Nothing
            Dim rs As OleDbDataReader = Nothing
            Try
                Con = Connection
                If Con IsNot Nothing Then
                    Dim Com As OleDbCommand = New OleDbCommand("SELECT HighWaterMark.HighWaterMark, HighWaterMark.hwID FROM HighWaterMark WHERE (((HighWaterMark.payrollID)=?) AND ((HighWaterMark.Type)=?));", Con)
                    Com.Parameters.AddWithValue("[prID]", i)
                    Com.Parameters.AddWithValue("[Typ]", Typ)
                    rs = Com.ExecuteReader
                    ' With no matching row the getter returns 0.
                    If rs.Read Then
                        RtrnVal = CIntS(GetData(rs, "HighWaterMark"))
                    End If
                    rs.Close()
                    If Con IsNot Nothing Then
                        Con.Close()
                    End If
                End If
            Catch ex As Exception
                If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                    rs.Close()
                End If
                If Con IsNot Nothing Then
                    Con.Close()
                End If
                ' The reader and connection are closed before the exception is passed on to the
                ' caller.
                Throw ex
            End Try
            Return RtrnVal
        End Get
        Set(value As Integer)
            Dim Con As OleDbConnection = Nothing
            Dim rs As OleDbDataReader = Nothing
            Try
                Con = Connection
                If Con IsNot Nothing Then
                    ' hwID stays 0 when no row exists yet for this payroll and type, and that
                    ' value selects an insert instead of an update below.
                    Dim hwID As Integer = 0
                    Dim Com As OleDbCommand = New OleDbCommand("SELECT HighWaterMark.HighWaterMark, HighWaterMark.hwID FROM HighWaterMark WHERE (((HighWaterMark.payrollID)=?) AND ((HighWaterMark.Type)=?));", Con)
                    Com.Parameters.AddWithValue("[prID]", i)
                    Com.Parameters.AddWithValue("[Typ]", Typ)
                    rs = Com.ExecuteReader
                    If rs.Read Then
                        hwID = CIntS(GetData(rs, "hwID"))
                    End If
                    rs.Close()

                    Dim sbl As SQLBuilder = New SQLBuilder
                    sbl.IDName = "hwID"
                    sbl.TableName = "HighWaterMark"
                    sbl.IDValue = hwID
                    ' payrollID and Type are added with a flag that is True only for an insert,
                    ' while the mark itself is always added with True.
                    sbl.IsInsert = hwID <= 0
                    sbl.Add("payrollID", i, hwID <= 0)
                    sbl.Add("Type", Typ, hwID <= 0)
                    sbl.AddN("HighWaterMark", value, True)
                    ' The statement runs only when the builder reports that it can, and its
                    ' parameters are set on the command from the same builder that produced the
                    ' SQL text.
                    If sbl.CanExecute Then
                        Com = New OleDbCommand(sbl.BuildStatements, Con)
                        sbl.SetParameters(Com)
                        Com.ExecuteNonQuery()
                    End If

                    If Con IsNot Nothing Then
                        Con.Close()
                    End If

                    If Not (rs Is Nothing) AndAlso rs.IsClosed = False Then
                        rs.Close()
                    End If

                    If Con IsNot Nothing Then
                        Con.Close()
                    End If
                End If
            Catch ex As Exception
                If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                    rs.Close()
                End If
                If Con IsNot Nothing Then
                    Con.Close()
                End If
                Throw ex
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Counts the employees on payroll prID; a prID of 0 or less returns 0 without opening a
    ''' connection.
    ''' </summary>
    Public ReadOnly Property EndOfYrCounter(prID As Integer, Dt As Date) As Long
        Get
            Dim RtrnVal As Long = 0
            If prID > 0 Then
                Dim Con As OleDbConnection = Nothing
                Dim rs As OleDbDataReader = Nothing

                Try
                    Con = Connection
                    If Con IsNot Nothing Then
                        Dim Com As OleDbCommand

                        Com = New OleDbCommand("SELECT Count(employees.employeeID) AS NoRecs FROM employees WHERE  (((employees.payrollID)=?));", Con)
                        Com.Parameters.AddWithValue("[prID]", prID)
                        rs = Com.ExecuteReader

                        If rs.Read Then
                            RtrnVal += CLongS(GetData(rs, "NoRecs"))
                        End If
                        rs.Close()

                        If Con IsNot Nothing Then
                            Con.Close()
                        End If
                    End If
                Catch ex As Exception
                    If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                        rs.Close()
                    End If
                    If Con IsNot Nothing Then
                        Con.Close()
                    End If
                    Throw ex
                End Try
            End If
            Return RtrnVal
        End Get
    End Property
#End Region
#Region "Public Functions"
    ''' <summary>
    ''' True when NumberOfRecordsToSubnmit finds at least one record for the payroll. Any error is
    ''' shown in a message box and the result is False, because No keeps its starting value of 0.
    ''' </summary>
    Public Function NeedsSubmission(PRID As Long) As Boolean
        Dim No As Long = 0
        Dim prrec As P32Rec = New P32Rec
        Dim Con As OleDbConnection = Nothing

        Try
            Con = Connection

            ' A PRID of 0 or less skips the query, giving False.
            If Con IsNot Nothing AndAlso PRID > 0 Then
                No = NumberOfRecordsToSubnmit(Con, PRID)
            End If

            If Con IsNot Nothing Then
                Con.Close()
            End If
        Catch ex As Exception
            If Con IsNot Nothing Then
                Con.Close()
            End If
            MsgBox(ex.Message)
        End Try

        Return No > 0
    End Function
    ''' <summary>
    ''' Returns the count from NumberOfPayments for the payroll, or 0 when PRID is 0 or less, no
    ''' connection is available, or an error occurs (the error is shown in a message box).
    ''' </summary>
    Public Function NoOfPayments(PRID As Long) As Long
        Dim No As Long = 0
        Dim prrec As P32Rec = New P32Rec
        Dim Con As OleDbConnection = Nothing

        Try
            Con = Connection

            If Con IsNot Nothing AndAlso PRID > 0 Then
                No = NumberOfPayments(Con, PRID)
            End If

            If Con IsNot Nothing Then
                Con.Close()
            End If
        Catch ex As Exception
            If Con IsNot Nothing Then
                Con.Close()
            End If
            MsgBox(ex.Message)
        End Try

        Return No
    End Function

    ''' <summary>
    ''' Fills lv with one row per payroll returned by AnnNicEAPR for App and Clm, showing the office
    ''' number and reference as "No/Ref" and the payroll name as a subitem.
    ''' </summary>
    Public Sub AnnNICSEA(lv As ListView, App As String, Clm As String)
        Dim Con As OleDbConnection = Nothing
        Dim Con1 As OleDbConnection = Nothing
        Dim rs As OleDbDataReader = Nothing
        Try
            Con = Connection
            Con1 = Connection
            lv.Items.Clear()
            ' Both connections must be available before anything is read; the list is cleared
            ' first, so it stays empty when either is missing.
            If Con IsNot Nothing And Con1 IsNot Nothing Then
                rs = AnnNicEAPR(Con, App, Clm)
                If rs.IsClosed = False Then

                    ' Items are collected first and added with one AddRange call after the reader
                    ' is closed, so the control is changed in one step.
                    Dim lvil As List(Of ListViewItem) = New List(Of ListViewItem)
                    Do While rs.Read
                        Dim PrID As Long = CLongS(GetText(rs, "payrollID"))
                        Dim lvi As ListViewItem = New ListViewItem
                        Dim OfR As String = GetTextTest(rs, "HMRCOfficeRef")
                        Dim OfN As String = GetTextTest(rs, "HMRCOfficeNo")

                        lvi.Tag = PrID
                        lvi.Text = OfN & "/" & OfR
                        lvi.SubItems.Add(GetTextTest(rs, "payrollName"))
                        ' Name is set from the payroll ID held in Tag, so an item can be found by
                        ' its payroll ID through the items collection's key lookup.
                        lvi.Name = lvi.Tag
                        lvil.Add(lvi)
                    Loop

                    rs.Close()

                    lv.Items.AddRange(lvil.ToArray())
                End If
                If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                    rs.Close()
                End If
                If Con1 IsNot Nothing Then
                    Con1.Close()
                End If
                If Con IsNot Nothing Then
                    Con.Close()
                End If
            End If
        Catch ex As Exception
            If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                rs.Close()
            End If
            If Con1 IsNot Nothing Then
                Con1.Close()
            End If
            If Con IsNot Nothing Then
                Con.Close()
            End If
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Convenience overload that lets the method open and close its own connection.
    ''' </summary>
    Public Function GetPRNoSubmitted(id As String, TYSD As DateTime) As Integer
        Return GetPRNoSubmitted(id, TYSD, Nothing)
    End Function

    ''' <summary>
    ''' Returns the count from NumberOfSubmittedRecords for payroll id in the tax year given by
    ''' TYSD; errors are shown in a message box and give 0.
    ''' </summary>
    Public Function GetPRNoSubmitted(id As String, TYSD As DateTime, conObj As ConnectionObj) As Integer
        Dim RtrnVal As Integer = 0
        Dim Con As OleDbConnection = Nothing
        Dim NoClose As Boolean = False

        Try
            ' NoClose is True when the connection was opened here, and only then is it closed; a
            ' connection from conObj is left open for its owner.
            If conObj Is Nothing Then
                Con = Connection
                NoClose = True
            Else
                Con = conObj.Con
            End If

            If Con IsNot Nothing Then
                ' id is a string, so it is converted with CLongS before the lookup.
                RtrnVal = NumberOfSubmittedRecords(Con, CLongS(id), TYSD)
                If NoClose Then
                    If Con IsNot Nothing Then
                        Con.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            If NoClose Then
                If Con IsNot Nothing Then
                    Con.Close()
                End If
            End If
            MsgBox(ex.Message)
        End Try

        Return RtrnVal
    End Function
    ''' <summary>
    ''' Returns the count from EmpNumberOfSubmittedRecords for one employee in the tax year given by
    ''' TYSD; any error is shown in a message box and gives 0.
    ''' </summary>
    Public Function GetEmpNoSubmitted(prID As Long, empId As Long, TYSD As DateTime) As Integer
        Dim RtrnVal As Integer = 0
        Dim Con As OleDbConnection = Nothing

        Try
            Con = Connection
            If Con IsNot Nothing Then
                RtrnVal = EmpNumberOfSubmittedRecords(Con, empId, TYSD)

                If Con IsNot Nothing Then
                    Con.Close()
                End If
            End If
        Catch ex As Exception
            If Con IsNot Nothing Then
                Con.Close()
            End If
            MsgBox(ex.Message)
        End Try

        Return RtrnVal
    End Function

    ''' <summary>
    ''' Fills the ByRef outputs with week and month numbers and the employee and combined pay and
    ''' tax totals for the tax year containing LD. The E totals add up the employee's payments in
    ''' this year; the C totals start from them and may add figures that GetEmpDates returns.
    ''' </summary>
    Public Sub GetWeekMonthNo(prID As Long, eID As Long, LD As DateTime, ByRef WN As String, ByRef MN As String, ByRef CPTD As Decimal, ByRef CTTD As Decimal, ByRef EPTD As Decimal, ByRef ETTD As Decimal)
        Dim SoTY As DateTime
        Dim StartDate As DateTime
        Dim EndDate As DateTime

        ' All outputs are reset first, so a missing connection or an error leaves empty strings
        ' and zeros instead of values from the caller.
        WN = ""
        MN = ""
        CPTD = 0
        CTTD = 0
        EPTD = 0
        ETTD = 0

        SoTY = GetTaxYrStartDate(LD)
        StartDate = SoTY
        ' EndDate is the day before the same day one year after the tax year start, so the year
        ' covers both ends inclusively.
        EndDate = SoTY.AddYears(1).AddDays(-1)

        Dim actv As Boolean = False
        Dim sDte As String = ""
        Dim CTE As Decimal = 0
        Dim CPE As Decimal = 0
        Dim PayID As String = ""
        Dim EPE As Decimal = 0
        Dim ETE As Decimal = 0

        Dim Con As OleDbConnection = Nothing
        Dim rs As OleDbDataReader = Nothing
        Try
            Con = Connection
            If Con IsNot Nothing Then
                ' GetEmpDates fills actv, sDte, CTE, CPE, PayID, ETE and EPE through ByRef
                ' arguments, and these decide the adjustments made after the payment loop.
                GetEmpDates(Con, eID, actv, sDte, CTE, CPE, PayID, ETE, EPE)
                rs = PaymentSummary(Con, eID, SoTY)
                Do While rs.Read
                    ' When actv is False the week and month numbers are overwritten on every row,
                    ' so the last row read is the one kept.
                    If actv = False Then
                        WN = GetText(rs, "WeekNo")
                        MN = GetText(rs, "MonthNo")
                    End If
                    ' Only payments dated on or after the tax year start add to the employee
                    ' totals; e.g. payments of 1000 and 1200 taxable pay in the year give EPTD =
                    ' 2200.
                    If StartDate <= CDate(GetText(rs, "PmtDate")) Then
                        EPTD += CDecS(GetText(rs, "TaxablePay"))
                        ETTD += CDecS(GetText(rs, "TaxDeductedOrRefunded"))
                    End If
                Loop
                If rs IsNot Nothing Then
                    rs.Close()
                End If
                If Con IsNot Nothing Then
                    Con.Close()
                End If

                ' The combined totals begin from the employee totals; the connection is already
                ' closed, since the rest uses only local values.
                CPTD = EPTD
                CTTD = ETTD

                ' An empty sDte adds nothing; otherwise CPE and CTE are added when sDte falls on
                ' or after the year start, e.g. EPTD 2200 plus CPE 500 gives CPTD 2700. A
                ' non-empty sDte that is not a date makes CDate throw, which ends in the message
                ' box.
                Select Case sDte
                    Case ""
                    Case Else
                        If StartDate <= CDate(sDte) Then
                            CPTD += CPE
                            CTTD += CTE
                        End If
                End Select
                ' PayID is used as a date here: if it parses and falls inside the tax year, EPE
                ' and ETE are added to both the employee and the combined totals.
                If IsDate(PayID) Then
                    If StartDate <= CDate(PayID) AndAlso EndDate >= CDate(PayID) Then
                        CPTD += EPE
                        CTTD += ETE
                        EPTD += EPE
                        ETTD += ETE
                    End If
                End If
            End If
        Catch ex As Exception
            If rs IsNot Nothing Then
                rs.Close()
            End If
            If Con IsNot Nothing Then
                Con.Close()
            End If
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the list view and adds nothing to it.
    ''' </summary>
    Public Sub PeriodOfInActivityReport(lv As ListView, StartDate As System.DateTime, EndDate As System.DateTime)
        lv.Items.Clear()
    End Sub
    ''' <summary>
    ''' Fills lv with payrolls matched by PayrollsList using the name, reference and ceased filters:
    ''' the name as text, the HMRC office reference as a subitem, and the payroll ID as both Tag and
    ''' Name.
    ''' </summary>
    Public Sub PopulatePRLv(ByRef lv As ListView, Optional Pname As String = "", Optional PRef As String = "", Optional ExcCeased As Boolean = False, Optional ConObj As ConnectionObj = Nothing)
        Dim rs As OleDbDataReader = Nothing
        Dim Con As OleDbConnection = Nothing
        Dim NoClose As Boolean = False
        Try
            If ConObj Is Nothing Then
                Con = Connection
                NoClose = True
            Else
                Con = ConObj.Con
            End If
            lv.Items.Clear()
            If Con IsNot Nothing Then
                rs = PayrollsList(Con, Pname, PRef, ExcCeased)
                ' Items are built into a list and added in one AddRange call after the reader
                ' closes.
                If rs.IsClosed = False Then

                    Dim lvil As List(Of ListViewItem) = New List(Of ListViewItem)
                    Do While rs.Read
                        Dim lvi As ListViewItem = New ListViewItem

                        lvi.Tag = GetTextTest(rs, "payrollID")
                        lvi.Text = GetTextTest(rs, "payrollName")
                        lvi.SubItems.Add(GetTextTest(rs, "HMRCOfficeRef"))
                        lvi.Name = lvi.Tag
                        lvil.Add(lvi)
                    Loop

                    rs.Close()

                    lv.Items.AddRange(lvil.ToArray())
                End If
                If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                    rs.Close()
                End If
                ' Only a connection opened here is closed; one passed in through ConObj stays
                ' open.
                If NoClose Then
                    If Con IsNot Nothing Then
                        Con.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                rs.Close()
            End If
            If NoClose Then
                If Con IsNot Nothing Then
                    Con.Close()
                End If
            End If
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns a map from "OfficeNo/OfficeRef" to payroll ID for every payroll from PayrollsList,
    ''' using the caller's connection when conObj is given and closing only a connection it opened
    ''' itself.
    ''' </summary>
    Public Function PopulatePRList(Optional ByVal conObj As ConnectionObj = Nothing) As Dictionary(Of String, String)
        Dim Lst As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim Con As OleDbConnection = Nothing
        Dim rs As OleDbDataReader = Nothing
        Dim NoClose As Boolean = False

        Try
            If conObj Is Nothing Then
                Con = Connection
                NoClose = True
            Else
                Con = conObj.Con
            End If

            If Con IsNot Nothing Then
                rs = PayrollsList(Con)
                If rs.IsClosed = False Then
                    Do While rs.Read
                        Dim lvi As ListViewItem = New ListViewItem
                        Dim OfR As String = GetTextTest(rs, "HMRCOfficeRef")
                        Dim OfN As String = GetTextTest(rs, "HMRCOfficeNo")
                        Dim pr As String = GetTextTest(rs, "payrollID")
                        Dim key As String = OfN & "/" & OfR
                        ' Keys must be unique, so when two payrolls share an office number and
                        ' reference, e.g. both "123/AB", only the first one read is kept and later
                        ' ones are skipped instead of making Add throw.
                        If Not Lst.ContainsKey(key) Then
                            Lst.Add(key, pr)
                        End If

                        lvi.Name = lvi.Tag
                    Loop

                    rs.Close()
                End If
                If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                    rs.Close()
                End If
                If NoClose Then
                    If Con IsNot Nothing Then
                        Con.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            If rs Is Nothing = False AndAlso rs.IsClosed = False Then
                rs.Close()
            End If
            If NoClose Then
                If Con IsNot Nothing Then
                    Con.Close()
                End If
            End If
            MsgBox(ex.Message)
        End Try

        Return Lst
    End Function

#End Region
End Class
