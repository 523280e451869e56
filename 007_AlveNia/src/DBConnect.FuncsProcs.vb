' Reads and updates payroll payment records in an OleDb database so payslips can be produced and
' marked as printed. The public GetPaySlips overloads read the Connection property into two
' variables. They fetch payment rows through PayslipRecs or PayslipRec on the first, and hand each
' row plus the second connection to the private GetPaySlips. That private method turns one reader
' row into a PayslipData, then adjusts its to-date totals by P45 amounts and previous-employment
' figures. SetPrinted and both SetPayslipPrinted overloads flag payments as printed with UPDATE
' statements. Every public routine closes what it took on both the success and error paths, and
' shows errors in a MsgBox instead of rethrowing.
Imports System.Data.OleDb
Imports SolveTo


Partial Public Class DataConnection

    ''' <summary>
    ''' Maps a gender text to a one-letter code. UCase makes the match case-insensitive, so "male",
    ''' "Male" and "m" all give "M". Any other value, including an empty string, gives "". S is
    ''' ByRef but is never changed here.
    ''' </summary>
    Private Function GetGender(ByRef S As String) As String

        Select Case UCase(S)
            Case "MALE", "M"
                GetGender = "M"
            Case "FEMALE", "F"
                GetGender = "F"
            Case Else
                GetGender = ""
        End Select

    End Function

    ''' <summary>
    ''' Returns True when Array.Exists finds an element of Inc for which the Finder built from ID
    ''' reports a match. A Nothing array returns False before the search.
    ''' </summary>
    Private Function IDInArrays(ByVal ID As Integer, ByVal Inc() As Integer) As Boolean
        Dim Fndr As New Finder(ID)
        If Inc Is Nothing Then Return False
        Return Array.Exists(Inc, AddressOf Fndr.Find)
    End Function

    ''' <summary>
    ''' Reuses one Finder, setting its ID to each value of A1 in turn and searching A2 with it. It
    ''' stops with True at the first value found in A2. The result is False when either array is
    ''' Nothing, or when A1 is empty, since UBound of an empty array is -1 and the loop never runs.
    ''' </summary>
    Private Function AreValuesInBothArrays(ByVal A1() As Integer, ByVal A2() As Integer) As Boolean
        Dim Fnd As New Finder
        AreValuesInBothArrays = False
        If IsNothing(A1) OrElse IsNothing(A2) Then Exit Function
        For n = 0 To UBound(A1)
            Fnd.ID = A1(n)
            If Array.Exists(A2, AddressOf Fnd.Find) Then
                AreValuesInBothArrays = True
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Builds the archive file name in the same folder as m_Path. For example, with m_Path
    ''' "C:\Data\pay.mdb" and Ref "R1", it returns "C:\Data\PayrollArchive R1 " plus EndDate as
    ''' eight yyyyMMdd digits plus ".xml". If m_Path has no backslash, InStrRev gives 0 and Mid
    ''' gives "". The check below then makes the folder just "\".
    ''' </summary>
    Private Function GetNewPath(ByVal Ref As String, ByVal EndDate As Date) As String
        Dim S1 As String = m_Path
        Dim I As Integer = InStrRev(S1, "\")
        Dim Path As String = Mid(S1, 1, I)
        If Right(Path, 1) <> "\" Then
            Path = Path & "\"
        End If
        S1 = "PayrollArchive " & Ref & " " & Format(EndDate, "yyyyMMdd")
        GetNewPath = Path & S1 & ".xml"
    End Function

    ''' <summary>
    ''' Tests whether D falls within the optional bounds, inclusive at both ends. Time of day is
    ''' ignored because each side is compared by .Date. When neither bound is a valid date, the
    ''' result is True even if D is not a date. When at least one bound is valid, a non-date D gives
    ''' False. A bound that is not a date is simply not applied.
    ''' </summary>
    Private Function Between2Dates(ByVal D As String, ByVal StartDt As String, ByVal EndDt As String) As Boolean

        Between2Dates = True
        If (IsDate(StartDt) = True) Or (IsDate(EndDt) = True) Then
            If IsDate(D) = False Then
                Between2Dates = False
            Else
                If IsDate(StartDt) = True Then
                    If CDate(StartDt).Date > CDate(D).Date Then
                        Between2Dates = False
                        Exit Function
                    End If
                End If
                If IsDate(EndDt) = True Then
                    If CDate(EndDt).Date < CDate(D).Date Then
                        Between2Dates = False
                        Exit Function
                    End If
                End If
                Between2Dates = True
            End If
        End If
    End Function


    ''' <summary>
    ''' Binds EmptID as the only parameter value of the update. OleDb binds parameters by position,
    ''' so the name given to AddWithValue is not matched against the [prID] placeholder in the SQL.
    ''' The connection is closed after the update, and also in the Catch block when the update
    ''' fails.
    ''' </summary>
    Public Sub SetPayslipPrinted(ByVal payrollID As Long, ByVal employeeID As Long, ByVal EmptID As Long)

        ' This procedure sets the Printed flag of the payment record with the given ID

        Dim Connect As OleDbConnection = Nothing

        Try
            Connect = Connection
            If Not Connect Is Nothing Then
                Dim Command As New OleDbCommand("UPDATE payments SET payments.Printed = 1 WHERE (((payments.paymentID)=[prID]));", Connect)
                Command.Parameters.AddWithValue("[emptID]", EmptID)

                Command.ExecuteNonQuery()
                If Not Connect Is Nothing Then
                    Connect.Close()
                End If
            End If
            Exit Sub
        Catch ex As Exception
            If Not Connect Is Nothing Then Connect.Close()
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same update as the three-argument overload, run with only the payment ID. EmptID is the
    ''' single positional parameter value.
    ''' </summary>
    Public Sub SetPayslipPrinted(ByVal EmptID As Long)

        ' This procedure sets the Printed flag of the payment record with the given ID

        Dim Connect As OleDbConnection = Nothing

        Try
            Connect = Connection
            If Not Connect Is Nothing Then
                Dim Command As New OleDbCommand("UPDATE payments SET payments.Printed = 1 WHERE (((payments.paymentID)=[prID]));", Connect)
                Command.Parameters.AddWithValue("[emptID]", EmptID)

                Command.ExecuteNonQuery()
                If Not Connect Is Nothing Then
                    Connect.Close()
                End If
            End If
            Exit Sub
        Catch ex As Exception
            If Not Connect Is Nothing Then Connect.Close()
            MsgBox(ex.Message)
        End Try

    End Sub

    Public Sub SetPrinted(ByVal pr As Long)

        ' This procedure sets the Printed flag of all unprinted payments of the given payroll

        Dim Connect As OleDbConnection = Nothing

        Try
            Connect = Connection
            If Not Connect Is Nothing Then
                ' Joins Payments to employees to Payrolls so that one payroll ID selects all its
                ' employees' payments. Only rows whose Printed is Null or 0 are updated, so
                ' running this again leaves earlier rows untouched. The ? placeholder receives pr
                ' by position.
                Dim Command As New OleDbCommand("UPDATE (Payments INNER JOIN employees ON Payments.employeeID = employees.employeeID) " &
                                          "INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID " &
                                          "SET Payments.Printed = 1 " &
                                          "WHERE ((([Payrolls].[payrollID])=?) AND (((Payments.Printed) Is Null OR (Payments.Printed)=0)));", Connect)
                Command.Parameters.AddWithValue("[prID]", pr)

                Command.ExecuteNonQuery()
                If Not Connect Is Nothing Then
                    Connect.Close()
                End If
            End If
            Exit Sub
        Catch ex As Exception
            If Not Connect Is Nothing Then Connect.Close()
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Builds one payslip per row returned by PayslipRecs for the payroll. NoE counts payslips
    ''' flagged for email and NoP counts the rest. Both are reset to 0 first, so a caller always
    ''' sees counts for this call only, covering the rows processed before any failure. The result
    ''' stays Nothing when prID is not positive or no rows come back. It is also Nothing on error,
    ''' after the message box.
    ''' </summary>
    Public Function GetPaySlips(ByVal prID As Long, Optional ByRef NoE As Integer = 0, Optional ByRef NoP As Integer = 0) As PayslipData()

        ' This function extracts the payslip data of the employees of the given payroll

        Dim Pslips() As PayslipData = Nothing ' This variable is to hold an array of pay slips

        Dim Connect As OleDbConnection = Nothing ' The connection to the payroll database
        Dim ConX As OleDbConnection = Nothing

        Dim DR As OleDbDataReader = Nothing ' The variable for holding a selection of data

        Try
            NoE = 0
            NoP = 0
            Connect = Me.Connection
            ConX = Me.Connection
            If Not Connect Is Nothing Then

                If prID > 0 Then
                    ' Get records from the employee table for the given company and payroll
                    DR = PayslipRecs(Connect, prID)
                    Dim ix As Integer = -1 ' This variable is to hold the index value of the pay slip array
                    ' The array grows by one slot per row read, so its length always equals the
                    ' number of rows. The second connection, ConX, is given to the row builder for
                    ' its P45 lookup while DR is still reading on Connect.
                    Do While DR.Read()
                        ix += 1 ' Increment the pay slip array index variable  
                        ReDim Preserve Pslips(ix)
                        Pslips(ix) = GetPaySlips(ConX, DR, CDecL(GetText(DR, "employeeID")))
                        If Pslips(ix).EmailPayslip = True Then
                            NoE += 1
                        Else
                            NoP += 1
                        End If
                    Loop
                End If

                If (Not DR Is Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
                If Not Connect Is Nothing Then Connect.Close()
                If Not ConX Is Nothing Then ConX.Close()

                Return Pslips

            Else
                Return Nothing

            End If

        Catch ex As Exception
            If (Not DR Is Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
            If Not Connect Is Nothing Then Connect.Close()
            If Not ConX Is Nothing Then ConX.Close()
            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Builds a single payslip from the payment row with ID ppID. The empID passed in is used for
    ''' the P45 lookup instead of the row's own employeeID. The result is Nothing when ppID is not
    ''' positive, when no row is found, or on error.
    ''' </summary>
    Public Function GetPaySlips(ByVal prID As Long, ByVal empID As Long, ByVal ppID As Long) As PayslipData

        ' This function extracts the payslip data of the payment to a selected employee of the given payroll

        Dim Pslip As PayslipData = Nothing ' This variable is to hold the pay slip

        Dim Connect As OleDbConnection = Nothing ' The connection to the payroll database
        Dim ConX As OleDbConnection = Nothing

        Dim DR As OleDbDataReader = Nothing

        Try
            Connect = Me.Connection
            ConX = Me.Connection
            If Not Connect Is Nothing Then

                If ppID > 0 Then
                    ' Get the payment record
                    DR = PayslipRec(Connect, ppID)
                    If DR.Read Then
                        Pslip = GetPaySlips(ConX, DR, empID)
                    End If
                End If

                If (Not DR Is Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
                If Not Connect Is Nothing Then Connect.Close()
                If Not ConX Is Nothing Then ConX.Close()

                Return Pslip

            Else
                Return Nothing

            End If

        Catch ex As Exception
            If (Not DR Is Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
            If Not Connect Is Nothing Then Connect.Close()
            If Not ConX Is Nothing Then ConX.Close()
            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function        

    ''' <summary>
    ''' Fetches each payment ID in turn with its own PayslipRec reader, closing that reader before
    ''' the next query. IDs with no matching row are skipped, so the result can be shorter than
    ''' etID. A Nothing array returns Nothing before any connection is touched, and an empty array
    ''' also ends with Nothing.
    ''' </summary>
    Public Function GetPaySlips(ByVal etID() As Long) As PayslipData()

        ' This function extracts the payslip data of the given payments

        Dim Pslips() As PayslipData = Nothing ' This variable is to hold an array of pay slips

        Dim Connect As OleDbConnection = Nothing ' The connection to the payroll database
        Dim ConX As OleDbConnection = Nothing

        Dim DR As OleDbDataReader = Nothing

        If IsNothing(etID) Then Return Nothing

        Try
            Connect = Me.Connection
            ConX = Me.Connection
            If Not Connect Is Nothing Then

                ' Get the payment record of each given ID
                Dim ix As Integer = -1 ' This variable is to hold the index value of the pay slip array
                For n = 0 To UBound(etID)
                    DR = PayslipRec(Connect, etID(n))
                    If DR.Read Then
                        ix += 1 ' Increment the pay slip array index variable  
                        ReDim Preserve Pslips(ix)
                        Pslips(ix) = GetPaySlips(ConX, DR, CDecL(GetText(DR, "employeeID")))
                    End If
                    If (Not DR Is Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
                Next

                If Not Connect Is Nothing Then Connect.Close()
                If Not ConX Is Nothing Then ConX.Close()

                Return Pslips

            Else
                Return Nothing

            End If

        Catch ex As Exception
            If (Not DR Is Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
            If Not Connect Is Nothing Then Connect.Close()
            If Not ConX Is Nothing Then ConX.Close()
            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Converts the current reader row into a PayslipData; the caller must already have positioned
    ''' DR on a row with Read. An empty PmtDate makes the CDate calls fail. That exception reaches
    ''' the public caller's Catch, which shows it and returns Nothing.
    ''' </summary>
    Private Function GetPaySlips(ByVal con2 As OleDbConnection, ByVal DR As OleDbDataReader, ByVal peID As Long) As PayslipData

        If IsNothing(DR) Then HandleErr("Invalid pointer to pay-slip data log")

        Dim PSI As New PayslipData

        Dim p As Decimal
        Dim s As String

        ' Set employee data
        PSI.paymentID = CDecL(GetText(DR, "PaymentID"))
        PSI.employeeID = CDecL(GetText(DR, "employeeID"))

        PSI.TermPayt = GetDec(DR, "TermPayt")

        ' p is TermPayt limited to the range -30000 to 30000, and it is later subtracted from
        ' NonTaxOrNICPmt. For example, a TermPayt of 45000 gives p = 30000, -500 gives p = -500,
        ' and 0 gives p = 0.
        p = 30000
        If PSI.TermPayt < 0 Then
            p = -30000
            ' This is a refund; only allow the -£30,000
            If PSI.TermPayt > -30000 Then p = PSI.TermPayt
        Else
            ' This is a payment; only allow the £30,000
            If PSI.TermPayt < 30000 Then p = PSI.TermPayt
        End If

        PSI.Email = GetText(DR, "Email")
        PSI.EmailPassword = GetText(DR, "EmailPassword")

        PSI.EmailPayslip = SToB(GetText(DR, "EmailPayslip"))

        PSI.Add = BuildAddress(GetText(DR, "PaymentToNonInd"),
                               GetText(DR, "Ttl"),
                               GetText(DR, "Fore1"),
                               GetText(DR, "Fore2"),
                               GetText(DR, "Initials"),
                               GetText(DR, "Sur"),
                               GetText(DR, "Address1"),
                               GetText(DR, "Address2"),
                               GetText(DR, "Address3"),
                               GetText(DR, "Address4"),
                               GetText(DR, "UKPostcode"),
                               GetText(DR, "ForeignCountry"))

        PSI.PRName = GetText(DR, "PayrollName")
        PSI.GPDesc = GetText(DR, "PayFreq")
        PSI.GPAmt = GetDec(DR, "GrossPay")

        PSI.Stat = GetDec(DR, StrArr({
                                     "SSPYTD", "SAPYTD", "SMPYTD", "OSPPYTD", "ASPPYTD", "ShPPYTD", "SPBPYTD", "SNCPYTD"}))

        PSI.BenefitsTaxedViaPayroll = GetDec(DR, "BenefitsTaxedViaPayroll")

        PSI.NonTaxOrNICPmt = GetDec(DR, "NonTaxOrNICPmt") - p

        PSI.TaxDeductedOrRefunded = GetDec(DR, "TaxDeductedOrRefunded")

        PSI.EmpeeContribnsInPd = GetDec(DR, "SumOfEmeConts")
        PSI.StudentLoanRecovered = GetDec(DR, "StudentLoanRecovered")
        PSI.EmpeeContribnsPaid = GetDec(DR, "EmpeeContribnsPaid")
        PSI.EmpeeContribnsNotPaid = GetDec(DR, "EmpeeContribnsNotPaid")
        PSI.DednsFromNetPay = GetDec(DR, "DednsFromNetPay")
        PSI.ItemsSubjectToClass1NIC = GetDec(DR, "ItemsSubjectToClass1NIC")

        ' Each to-date figure is read through the column-list form of GetDec. The list pairs this
        ' period's columns with their FTD or YTD counterparts, and the P45 and PFTD adjustments
        ' further down change these totals.
        PSI.GrossPayTDForPS = GetDec(DR, StrArr({"GrossPay",
                                                 "SSPYTD", "SAPYTD", "SMPYTD", "OSPPYTD", "ASPPYTD", "ShPPYTD", "SPBPYTD",
                                                 "DRIncome",
                                                 "FTDGrossPay",
                                                 "FTD_SSPYTD", "FTD_SAPYTD", "FTD_SMPYTD", "FTD_OSPPYTD", "FTD_ASPPYTD", "FTD_ShPPYTD", "FTD_SPBPYTD",
                                                 "DRIncomeYTD", "SNCPYTD", "FTD_SNCPYTD"}))

        PSI.TaxablePayTD = GetDec(DR, StrArr({"TaxablePay", "FTDTaxablePay"}))

        PSI.TotalTaxTD = GetDec(DR, StrArr({"TaxDeductedOrRefunded", "FTDTotalTax"}))

        PSI.EmpeeContribnsYTD = GetDec(DR, StrArr({"SumOfEmeConts", "FTD_EmpeeContribnsYTD"}))
        PSI.StudentLoansTD = GetDec(DR, StrArr({"StudentLoanRecovered", "FTD_StudentLoansTD"}))
        PSI.EmpeeContribnsPaidYTD = GetDec(DR, StrArr({"EmpeeContribnsPaid", "FTD_EmpeeContribnsPaidYTD"}))
        PSI.EmpeeContribnsNotPaidYTD = GetDec(DR, StrArr({"EmpeeContribnsNotPaid", "FTD_EmpeeContribnsNotPaidYTD"}))
        PSI.TaxablePay = GetDec(DR, "TaxablePay")

        PSI.GrossPayForPS = GetDec(DR, StrArr({"GrossPay",
                                              "SSPYTD", "SAPYTD", "SMPYTD", "OSPPYTD", "ASPPYTD", "ShPPYTD", "SPBPYTD",
                                              "DRIncome", "SNCPYTD"}))
        PSI.GrossEarningsForNICsInPd = GetDec(DR, "SumOfGrossForNI")

        PSI.NINO = UCase(GetText(DR, "NINO"))

        ' The period suffix follows the period type found. A row with a WeekNo keeps " W1"; a row
        ' with no WeekNo falls back to MonthNo and uses " M1". With a non-cumulative basis, a code
        ' "ABC" then becomes "ABC W1" or "ABC M1".
        Dim PerDesc As String = " W1"

        PSI.PerNo = GetText(DR, "WeekNo")
        If PSI.PerNo = "" Then
            PSI.PerNo = GetText(DR, "MonthNo")
            PerDesc = " M1"
        End If
        PSI.PmtDate = GetText(DR, "PmtDate")

        PSI.TaxCode = GetText(DR, "TaxCode")
        If SToB(GetText(DR, "BasisNonCumulative")) Then
            ' This was a non-cumulative payment; adjust the tax code accordinglly
            PSI.TaxCode = PSI.TaxCode & PerDesc
        End If

        PSI.PayId = GetText(DR, "PayId")

        PSI.Name = BuildFullName(GetText(DR, "PaymentToNonInd"),
                                 GetText(DR, "Ttl"),
                                 GetText(DR, "Fore1"),
                                 GetText(DR, "Fore2"),
                                 GetText(DR, "Initials"),
                                 GetText(DR, "Sur"), True)

        ' Find the employee's final net pay amount for the payroll and  pay frequency
        PSI.NetPay = CDecS(GetPay(DR))

        ' Adjust for any previous P45 for employees joining at this employment;
        Dim A As Decimal, B As Decimal
        ' GetP45AmountInfo fills A and B for this employee up to the payment date. A is removed
        ' from both the gross and taxable to-date figures, and B from the total tax to date.
        GetP45AmountInfo(con2, peID, CDate(PSI.PmtDate), A, B)
        PSI.GrossPayTDForPS -= A
        PSI.TaxablePayTD -= A
        PSI.TotalTaxTD -= B

        PSI.Basic = GetDec(DR, "BasicPay")
        PSI.Overtime = GetDec(DR, "Overtime")
        PSI.Bonus = GetDec(DR, "Bonus")

        ' Concatenating with "" turns a DBNull IsHours into an empty string before SToB. When the
        ' row is not marked as hourly, hours and rate are both set to 0.
        s = "" & DR("IsHours")
        If SToB(s) Then
            PSI.BPHours = GetDec(DR, "NoHours")
            PSI.BPRate = GetDec(DR, "HourRate")
        Else
            PSI.BPHours = 0
            PSI.BPRate = 0
        End If
        PSI.OTAHours = GetDec(DR, "OHoursAlt")
        PSI.OTHours = GetDec(DR, "OHours")
        PSI.OTRate = GetDec(DR, "OGrossPH")
        PSI.OTARate = GetDec(DR, "OGrossPHAlt")
        PSI.DRIncome = GetDec(DR, "DRIncome")

        ' Note: the following	are year-to-date items
        PSI.DEA = GetDec(DR, "DEA")
        PSI.PostGradLoan = GetDec(DR, "PostGradLoan")
        PSI.PostGradLoanTD = GetDec(DR, StrArr({"PostGradLoan", "PostGradLoanYTD"}))

        ' Previous to-date figures are added only when the payment date falls inclusively between
        ' the year bounds that GetTaxYrDate derives from PFTDTaxYearEndDate. Here fd is the start
        ' bound and td the end bound. An empty end date skips the whole adjustment.
        s = GetText(DR, "PFTDTaxYearEndDate")
        If s <> "" Then
            Dim td, fd As Date
            GetTaxYrDate(s, td, fd)
            If fd <= CDate(PSI.PmtDate) And td >= CDate(PSI.PmtDate) Then
                PSI.EmpeeContribnsYTD += GetDec(DR, "PFTDEmployeeNI")
                PSI.EmpeeContribnsPaidYTD += GetDec(DR, "PFTDEmpeePenContsUPNA")
                PSI.EmpeeContribnsNotPaidYTD += GetDec(DR, "PFTDEmpeePenContsNUPNA")
                PSI.StudentLoansTD += GetDec(DR, "PFTDSL")
                PSI.PostGradLoanTD += GetDec(DR, "PFTDPGLoan")
            End If
        End If

        Return PSI

    End Function

End Class
