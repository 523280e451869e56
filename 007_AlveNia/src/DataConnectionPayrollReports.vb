' Reads and writes payroll data through OleDb for the DataConnection class: it saves, deletes and
' lists PayrolledCar rows, and builds three payroll reports from grouped SQL queries. Every public
' method opens its own connection from Me.Connection, runs one or more commands, closes any reader
' and then the connection, and on any exception closes them, shows the message in a MsgBox and
' returns a failure value. Car saves send only changed columns, using the object's Touched flags,
' and then call SetOrigs. Each report method creates its report object up front, fills it row by
' row from a data reader, and returns it.
Imports System.Data
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection
#Region "PayrolledCars"

    ''' <summary>
    ''' Returns True only when a connection was obtained and the statement ran, or was skipped,
    ''' without an exception. PR is ByRef so a new row's key can be written back into the caller's
    ''' object.
    ''' </summary>
    Public Function SavePayrolledCar(ByRef PR As PayrolledCar) As Boolean
        Dim DidW As Boolean = False

        Dim Connection As OleDbConnection = Nothing

        Try
            Connection = Me.Connection
            If Not Connection Is Nothing Then
                Dim SB As New SQLBuilder
                SB.TableName = "PayrolledCars"
                SB.IDName = "prcID"
                SB.IDValue = PR.prcID

                ' A prcID of zero or below means the car has never been stored, so it is inserted.
                ' Any positive value updates the row whose prcID matches SB.IDValue.
                SB.IsInsert = (PR.prcID <= 0)
                ' empID is sent on insert only, so an update never moves an existing car to
                ' another employee.
                If SB.IsInsert Then SB.Add("empID", PR.empID, True)
                ' The third argument decides whether a column goes into the statement: on update
                ' only columns whose Touched flag is set; on insert every column. The suffixed Add
                ' variants (B, N, D) are used for the Boolean, numeric and date fields.
                SB.Add("Make", PR.Make, PR.Touched_Make Or SB.IsInsert)
                SB.Add("CO2", PR.CO2, PR.Touched_CO2 Or SB.IsInsert)
                SB.Add("Fuel", PR.Fuel, PR.Touched_Fuel Or SB.IsInsert)
                SB.Add("ID", PR.ID, PR.Touched_ID Or SB.IsInsert)
                SB.AddB("Amendment", PR.Amendment, PR.Touched_Amendment Or SB.IsInsert)
                SB.AddN("Price", PR.Price, PR.Touched_Price Or SB.IsInsert)
                SB.AddD("AvailFrom", PR.AvailFrom, PR.Touched_AvailFrom Or SB.IsInsert)
                SB.AddN("CashEquiv", PR.CashEquiv, PR.Touched_CashEquiv Or SB.IsInsert)
                SB.AddD("AvailTo", PR.AvailTo, PR.Touched_AvailTo Or SB.IsInsert)
                SB.AddD("FreeFuelProvided", PR.FreeFuelProvided, PR.Touched_FreeFuelProvided Or SB.IsInsert)
                SB.AddN("FreeFuelCashEquiv", PR.FreeFuelCashEquiv, PR.Touched_FreeFuelCashEquiv Or SB.IsInsert)
                SB.AddD("FreeFuelWithdrawn", PR.FreeFuelWithdrawn, PR.Touched_FreeFuelWithdrawn Or SB.IsInsert)
                SB.AddB("FPSComplete", PR.FPSComplete, PR.Touched_FPSComplete Or SB.IsInsert)
                SB.AddD("Date1stReg", PR.Date1stReg, PR.Touched_Date1stReg Or SB.IsInsert)
                SB.Add("ZeroEmissionsMiles", PR.ZeroEmissionsMiles, PR.Touched_ZeroEmissionsMiles Or SB.IsInsert)

                ' When CanExecute is False no command is sent, but SetOrigs still runs and the
                ' method still returns True.
                If SB.CanExecute Then
                    ' SetParameters must follow the command's creation so its parameters match the
                    ' placeholders produced by BuildStatements.
                    Dim mycommand As New OleDbCommand(SB.BuildStatements, Connection)
                    SB.SetParameters(mycommand)
                    mycommand.ExecuteNonQuery()
                    ' After an insert, the value returned by this class's default member for the
                    ' same open connection is converted with CLongS and becomes PR.prcID. This
                    ' must happen before the connection is closed.
                    If SB.IsInsert Then PR.prcID = CLongS(Me(Connection))
                End If
                ' Called after the write, whether or not anything was executed, so PR's current
                ' values become its new baseline.
                PR.SetOrigs()
                If Not Connection Is Nothing Then Connection.Close()
                DidW = True
            End If
        Catch ex As Exception
            ' On failure the connection is closed, the error is shown, and DidW stays False.
            ' PR.prcID and PR's baseline are left as they were before the call.
            If Not Connection Is Nothing Then Connection.Close()
            MsgBox(ex.Message)
        End Try
        Return DidW

    End Function

    ''' <summary>
    ''' Deletes by prcID alone. A car whose prcID is zero or negative matches no stored row but
    ''' still returns True.
    ''' </summary>
    Public Function DeletePayrolledCar(ByRef PR As PayrolledCar) As Boolean
        Dim DidW As Boolean = False

        Dim Connection As OleDbConnection = Nothing

        Try
            Connection = Me.Connection
            If Not Connection Is Nothing Then
                ' The Access form "DELETE * FROM" is used. The single ? placeholder is bound by
                ' position, so the parameter name added below has no effect on matching.
                Dim mycommand As New OleDbCommand("DELETE * FROM PayrolledCars WHERE prcID=?;", Connection)
                mycommand.Parameters.AddWithValue("[prcID]", PR.prcID)
                mycommand.ExecuteNonQuery()
                If Not Connection Is Nothing Then Connection.Close()
                DidW = True
            End If
        Catch ex As Exception
            If Not Connection Is Nothing Then Connection.Close()
            MsgBox(ex.Message)
        End Try
        Return DidW

    End Function

    ''' <summary>
    ''' Returns a list that is never Nothing. It is empty for an empID of zero or less, when no
    ''' connection is obtained, or when the reader yields no rows.
    ''' </summary>
    Public Function GetPayrollCarsThatRequireSubmission(ByVal empID As Long) As List(Of PayrolledCar)
        Dim mypayrolledcars As New List(Of PayrolledCar)

        Dim Connection As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing

        Try
            Connection = Me.Connection()
            If Not Connection Is Nothing Then
                If empID > 0 Then
                    ' PayrolledCarsToSub chooses which rows come back. This method only maps each
                    ' returned row onto a new PayrolledCar.
                    DR = Me.PayrolledCarsToSub(Connection, empID)
                    Dim myparam As PayrolledCar
                    While DR.Read
                        myparam = New PayrolledCar
                        With myparam
                            ' Each column is read with GetTextTest. Currency fields go through
                            ' FormatC and date fields through FormatXD before they are assigned.
                            .prcID = GetTextTest(DR, "prcID")
                            .empID = GetTextTest(DR, "empID")
                            .Make = GetTextTest(DR, "Make")
                            .CO2 = GetTextTest(DR, "CO2")
                            .Fuel = GetTextTest(DR, "Fuel")
                            .ID = GetTextTest(DR, "ID")
                            .Amendment = GetTextTest(DR, "Amendment")
                            .Price = FormatC(GetTextTest(DR, "Price"))
                            .AvailFrom = FormatXD(GetTextTest(DR, "AvailFrom"))
                            .CashEquiv = FormatC(GetTextTest(DR, "CashEquiv"))
                            .AvailTo = FormatXD(GetTextTest(DR, "AvailTo"))
                            .FreeFuelProvided = FormatXD(GetTextTest(DR, "FreeFuelProvided"))
                            .FreeFuelCashEquiv = FormatC(GetTextTest(DR, "FreeFuelCashEquiv"))
                            .FreeFuelWithdrawn = FormatXD(GetTextTest(DR, "FreeFuelWithdrawn"))
                            .FPSComplete = GetTextTest(DR, "FPSComplete")
                            .Date1stReg = FormatXD(GetTextTest(DR, "Date1stReg"))
                            .ZeroEmissionsMiles = GetTextTest(DR, "ZeroEmissionsMiles")
                            ' SetOrigs runs after every property is assigned, the same call
                            ' SavePayrolledCar makes after a write, so a freshly loaded car starts
                            ' from its loaded values.
                            .SetOrigs()
                        End With
                        mypayrolledcars.Add(myparam)

                    End While
                End If
            End If
            ' The reader is closed before the connection, and only when one was opened and is
            ' still open.
            If Not DR Is Nothing Then
                If Not DR.IsClosed Then DR.Close()
            End If
            If Not Connection Is Nothing Then Connection.Close()
        Catch ex As Exception
            If Not DR Is Nothing Then
                If Not DR.IsClosed Then DR.Close()
            End If
            If Not Connection Is Nothing Then Connection.Close()
            MsgBox(ex.Message)
        End Try
        ' After an exception the cars read before the failure are still returned, so a partial
        ' list is possible.
        Return mypayrolledcars

    End Function


#End Region

#Region "Payroll Reports"

    ''' <summary>
    '''  Function for obtaining a dataset containing the details required for the payment sumary report.
    ''' </summary>
    Public Function PaymentSummaryReport(pID As Long, StartDate As String, EndDate As String) As PaytSumRpt
        ' The report object is built from the date strings before any query runs. A pID of zero or
        ' less, or no connection, therefore returns an empty report rather than Nothing.
        Dim RD As New PaytSumRpt(StartDate, EndDate)
        Dim Connection As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            Connection = Me.Connection()
            If Not Connection Is Nothing Then
                If pID > 0 Then
                    ' Current payments are grouped into one row per employee per payment date.
                    ' Name joins Sur, Fore1 and Fore2, with each null replaced by '', so Sur "A",
                    ' Fore1 "B" and a null Fore2 give "A,  B ". GrossPay adds each statutory
                    ' payment column with nulls as 0: GrossPay 1000, SSPYTD null and SMPYTD 200
                    ' give 1200. The LEFT JOIN keeps payments that have no NI contribution row.
                    ' HAVING filters after grouping on date range and payroll.
                    Dim mycommand As New OleDbCommand("PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, payments.PmtDate, Sum(payments.GrossPay + IiF(ISNULL(payments.SSPYTD), 0, payments.SSPYTD) + IiF(ISNULL(payments.SMPYTD), 0, payments.SMPYTD) + IiF(ISNULL(payments.OSPPYTD), 0, payments.OSPPYTD) + IiF(ISNULL(payments.SAPYTD), 0, payments.SAPYTD) + IiF(ISNULL(payments.ASPPYTD), 0, payments.ASPPYTD) + IiF(ISNULL(payments.ShPPYTD), 0, payments.ShPPYTD)) AS GrossPay, Sum(payments.TaxDeductedOrRefunded) AS PAYETax, Sum(q_SumNIContsForPayment.SumOfEmeConts) AS EMENIC, Sum(q_SumNIContsForPayment.SumOfEmrConts+IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS EMRNIC, Sum([SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS TotalNIC, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]) AS EMEPension, Sum(payments.AEEmployerContDed) AS EMRPensions, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]+[AEEmployerContDed]) AS TotalPension, IIF(ISNULL(Sum(payments.StudentLoanRecovered)),0,Sum(payments.StudentLoanRecovered)) + IIF(ISNULL(Sum(payments.PostGradLoan)),0,Sum(payments.PostGradLoan))  AS StudentLoan, Sum([TaxDeductedOrRefunded]+[SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(payments.StudentLoanRecovered), 0, payments.StudentLoanRecovered) + IiF(ISNULL(payments.PostGradLoan), 0, payments.PostGradLoan)+IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS TotalTaxAndNI FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) LEFT JOIN q_SumNIContsForPayment ON payments.paymentID = q_SumNIContsForPayment.paymentID GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, payments.PmtDate, employees.payrollID HAVING (((payments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), payments.PmtDate;", Connection)

                    ' The PARAMETERS clause declares startDate, endDate and payrollID in that
                    ' order, and OleDb binds by position. These three additions must keep that
                    ' order. The date strings are bound as text and rely on the declared DateTime
                    ' type for conversion.
                    mycommand.Parameters.AddWithValue("StartDate", StartDate)
                    mycommand.Parameters.AddWithValue("EndDate", EndDate)
                    mycommand.Parameters.AddWithValue("payrollID", pID)
                    DR = mycommand.ExecuteReader
                    While DR.Read
                        ' RD.Add receives the reader positioned on the current row and takes its
                        ' columns from there.
                        RD.Add(DR)
                    End While
                    DR.Close()
                    ' Archived payments are queried with the same column layout. The NI join
                    ' matches on both paymentID and arcID, because paymentID alone is not used to
                    ' identify an archived payment's contributions.
                    Dim mycommand1 As New OleDbCommand("PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, Arcpayments.PmtDate, Sum(Arcpayments.GrossPay + IiF(ISNULL(ArcPayments.SSPYTD), 0, ArcPayments.SSPYTD) + IiF(ISNULL(ArcPayments.SMPYTD), 0, ArcPayments.SMPYTD) + IiF(ISNULL(ArcPayments.OSPPYTD), 0, ArcPayments.OSPPYTD) + IiF(ISNULL(ArcPayments.SAPYTD), 0, ArcPayments.SAPYTD) + IiF(ISNULL(ArcPayments.ASPPYTD), 0, ArcPayments.ASPPYTD) + IiF(ISNULL(ArcPayments.ShPPYTD), 0, ArcPayments.ShPPYTD)) AS GrossPay, Sum(Arcpayments.TaxDeductedOrRefunded) AS PAYETax, Sum(q_SumNIContsForPaymentArchiveNew.SumOfEmeConts) AS EMENIC, Sum(q_SumNIContsForPaymentArchiveNew.SumOfEmrConts+IiF(ISNULL(Arcpayments.NonNICTermPayt), 0, Arcpayments.NonNICTermPayt)) AS EMRNIC, Sum([SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(Arcpayments.NonNICTermPayt), 0, Arcpayments.NonNICTermPayt)) AS TotalNIC, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]) AS EMEPension, Sum(Arcpayments.AEEmployerContDed) AS EMRPensions, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]+[AEEmployerContDed]) AS TotalPension, IIF(ISNULL(Sum(Arcpayments.StudentLoanRecovered)),0,Sum(Arcpayments.StudentLoanRecovered))+IIF(ISNULL(SUM(Arcpayments.PostGradLoan)),0,SUM(Arcpayments.PostGradLoan)) AS StudentLoan, Sum([TaxDeductedOrRefunded]+[SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(Arcpayments.StudentLoanRecovered), 0, Arcpayments.StudentLoanRecovered)+IiF(ISNULL(Arcpayments.PostGradLoan), 0, Arcpayments.PostGradLoan)+IiF(ISNULL(Arcpayments.NonNICTermPayt), 0, Arcpayments.NonNICTermPayt)) AS TotalTaxAndNI FROM (employees INNER JOIN Arcpayments ON employees.employeeID = Arcpayments.employeeID) LEFT JOIN q_SumNIContsForPaymentArchiveNew ON Arcpayments.paymentID = q_SumNIContsForPaymentArchiveNew.paymentID AND Arcpayments.arcID =  q_SumNIContsForPaymentArchiveNew.arcID GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, Arcpayments.PmtDate, employees.payrollID HAVING (((Arcpayments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), Arcpayments.PmtDate;", Connection)
                    mycommand1.Parameters.AddWithValue("StartDate", StartDate)
                    mycommand1.Parameters.AddWithValue("EndDate", EndDate)
                    mycommand1.Parameters.AddWithValue("payrollID", pID)
                    DR = mycommand1.ExecuteReader
                    While DR.Read
                        ' Archived rows are appended after the current rows. Each query is sorted
                        ' on its own, by name then date, so the combined report is not sorted as a
                        ' whole.
                        RD.Add(DR)
                    End While
                    DR.Close()
                End If
            End If
            ' Here DR is either Nothing or already closed by the loop above. The call covers the
            ' path where no query ran.
            If Not DR Is Nothing Then DR.Close()
            If Not Connection Is Nothing Then Connection.Close()

            Return RD
        Catch ex As Exception
            If Not DR Is Nothing Then DR.Close()
            If Not Connection Is Nothing Then Connection.Close()
            MsgBox(ex.Message)
            ' Any exception returns Nothing instead of a partly filled report, so callers must
            ' test for Nothing.
            Return Nothing
        End Try
        Return Nothing

    End Function

    ''' <summary>
    '''  Function for obtaining a dataset containing the details required for the NEST report.
    ''' </summary>
    Public Function NESTSummaryReport(pID As Long, StartDate As String, EndDate As String) As NestSumRpt
        ' The NEST report follows the same pattern as PaymentSummaryReport: a current query, then
        ' an archive query, appended into one report object.
        Dim RD As New NestSumRpt(StartDate, EndDate)
        Dim Connection As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            Connection = Me.Connection()
            If Not Connection Is Nothing Then
                If pID > 0 Then
                    ' The WHERE clause drops payments with no auto-enrolment deduction before
                    ' grouping: only rows where the employee or employer contribution is above 0
                    ' are kept. Sorting is by payment date first and then name, the reverse of the
                    ' payment summary. TotalContsNEST sums the employer and employee deductions.
                    Dim mycommand As New OleDbCommand("PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, payments.PmtDate, Sum(payments.AEPensionable) AS PensionableEarnings, Sum(payments.AEEmployeeContDed) AS EMEContNEST, Sum(payments.AEEmployerContDed) AS EMRcontNEST, Sum([AEEmployerContDed]+[AEEmployeeContded]) AS TotalContsNEST FROM payments INNER JOIN employees ON payments.employeeID = employees.employeeID WHERE (Payments.AEEmployeeContDed>0 OR Payments.AEEmployerContDed >0) GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, payments.PmtDate, employees.Sur, employees.payrollID HAVING (((payments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY payments.PmtDate, IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]);", Connection)
                    mycommand.Parameters.AddWithValue("StartDate", StartDate)
                    mycommand.Parameters.AddWithValue("EndDate", EndDate)
                    mycommand.Parameters.AddWithValue("payrollID", pID)
                    DR = mycommand.ExecuteReader
                    While DR.Read
                        RD.Add(DR)
                    End While
                    DR.Close()
                    ' The archive version reads Arcpayments with the same filter, grouping and
                    ' ordering, so its rows match the current query's layout.
                    Dim mycommand1 As New OleDbCommand("PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, Arcpayments.PmtDate, Sum(Arcpayments.AEPensionable) AS PensionableEarnings, Sum(Arcpayments.AEEmployeeContDed) AS EMEContNEST, Sum(Arcpayments.AEEmployerContDed) AS EMRcontNEST, Sum([AEEmployerContDed]+[AEEmployeeContded]) AS TotalContsNEST FROM Arcpayments INNER JOIN employees ON Arcpayments.employeeID = employees.employeeID WHERE (Arcpayments.AEEmployeeContDed>0 OR Arcpayments.AEEmployerContDed >0) GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, Arcpayments.PmtDate, employees.Sur, employees.payrollID HAVING (((Arcpayments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY Arcpayments.PmtDate, IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]);", Connection)
                    mycommand1.Parameters.AddWithValue("StartDate", StartDate)
                    mycommand1.Parameters.AddWithValue("EndDate", EndDate)
                    mycommand1.Parameters.AddWithValue("payrollID", pID)
                    DR = mycommand1.ExecuteReader
                    While DR.Read
                        RD.Add(DR)
                    End While
                    DR.Close()

                End If
            End If
            If Not DR Is Nothing Then DR.Close()
            If Not Connection Is Nothing Then Connection.Close()

            ' Returned whether or not any rows matched. An empty report means no qualifying
            ' payments in the range for that payroll.
            Return RD
        Catch ex As Exception
            If Not DR Is Nothing Then DR.Close()
            If Not Connection Is Nothing Then Connection.Close()
            MsgBox(ex.Message)
            Return Nothing
        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Only current payments are read here, with no archive query. TYSD and MN are passed through
    ''' unchanged to GetP32DC.
    ''' </summary>
    Public Function EmpPaymentSchedReport(pID As Long, StartDate As String, EndDate As String, TYSD As String, MN As Integer) As EmpPaytSchedRpt
        Dim RD As New EmpPaytSchedRpt(StartDate, EndDate)
        Dim Connection As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Try
            Connection = Me.Connection()
            If Not Connection Is Nothing Then
                If pID > 0 Then
                    ' Net adds NonTaxOrNICPmt to PayAfterStatDedns and subtracts DednsFromNetPay,
                    ' EmpeeContribnsNotPaid, DEA and ItemsSubjectToClass1NIC, with each null taken
                    ' as 0. For example, 2000 − 50 − 0 + 10 − 0 − 0 gives 1960. Unlike the payment
                    ' summary, EMRNIC leaves out NonNICTermPayt, which is totalled in its own
                    ' TotNonNICTermPayt column.
                    Dim mycommand As New OleDbCommand("PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, payments.PmtDate, SUM(IiF(ISNULL(payments.PayAfterStatDedns), 0, payments.PayAfterStatDedns) - IiF(ISNULL(payments.DednsFromNetPay), 0, payments.DednsFromNetPay) - IiF(ISNULL(payments.EmpeeContribnsNotPaid), 0, payments.EmpeeContribnsNotPaid) + IiF(ISNULL(payments.NonTaxOrNICPmt), 0, payments.NonTaxOrNICPmt) - IiF(ISNULL(payments.DEA), 0, payments.DEA) - IiF(ISNULL(payments.ItemsSubjectToClass1NIC), 0, payments.ItemsSubjectToClass1NIC)) AS Net, Sum(payments.TaxDeductedOrRefunded) AS PAYETax, Sum(q_SumNIContsForPayment.SumOfEmeConts) AS EMENIC, Sum(q_SumNIContsForPayment.SumOfEmrConts) AS EMRNIC, Sum([SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS TotalNIC, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]) AS EMEPension, Sum(payments.AEEmployerContDed) AS EMRPensions, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]+[AEEmployerContDed]) AS TotalPension, IIF(ISNULL(Sum(payments.StudentLoanRecovered)),0,Sum(payments.StudentLoanRecovered)) + IIF(ISNULL(Sum(payments.PostGradLoan)),0,Sum(payments.PostGradLoan)) AS StudentLoan, Sum([TaxDeductedOrRefunded]+[SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(payments.StudentLoanRecovered), 0, payments.StudentLoanRecovered) + IiF(ISNULL(payments.PostGradLoan), 0, payments.PostGradLoan)) AS TotalTaxAndNI, Sum(IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS TotNonNICTermPayt FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) LEFT JOIN q_SumNIContsForPayment ON payments.paymentID = q_SumNIContsForPayment.paymentID GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, payments.PmtDate, employees.payrollID HAVING (((payments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), payments.PmtDate;", Connection)
                    mycommand.Parameters.AddWithValue("StartDate", StartDate)
                    mycommand.Parameters.AddWithValue("EndDate", EndDate)
                    mycommand.Parameters.AddWithValue("payrollID", pID)
                    DR = mycommand.ExecuteReader
                    While DR.Read
                        RD.Add(DR)
                    End While
                    DR.Close()
                    ' GetP32DC runs on the same open connection, so this call must come after the
                    ' reader is closed and before the connection is closed below.
                    RD.SetOnP32(Me.GetP32DC(Connection, pID, TYSD, MN))
                End If
            End If
            If Not DR Is Nothing Then DR.Close()
            ' The connection is closed only after the P32 data has been attached to RD.
            If Not Connection Is Nothing Then Connection.Close()

            Return RD
        Catch ex As Exception
            If Not DR Is Nothing Then DR.Close()
            If Not Connection Is Nothing Then Connection.Close()
            MsgBox(ex.Message)
            ' An exception in either the payment query or GetP32DC discards the report and returns
            ' Nothing.
            Return Nothing
        End Try
        Return Nothing

    End Function

#End Region

End Class
