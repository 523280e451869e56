' Fills export, pay-period and payslip lists from payroll data, and resolves an employee key from
' identifying values. Each Populate method clears its target control, reads rows from a query
' helper, turns each row into a list entry, closes the reader on both the normal and failure paths
' and reports failures in a message box. The two export methods take their connection from
' Connection and close it themselves, while the period and payslip methods use the caller's
' connection and leave it open. GetEmployeeID tries the three private lookup properties in a fixed
' order and stops once a lookup returns a key above 0.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports SolveTo

Partial Public Class DataConnection

    ''' <summary>
    ''' Shows each payment row from PaymentsToExport for payroll PRID whose PmtDate passes
    ''' IsInDateRange with AllDates, FromDate and ToDate, and skips rows outside the range. Items
    ''' are gathered in Itms and added with one AddRange after the loop, so a failure mid-read
    ''' leaves the list view empty rather than part-filled.
    ''' </summary>
    Public Sub PopulatePaymentToExpLv(ByRef lv As ListView, ByVal AllDates As Boolean, ByVal FromDate As String, ByVal ToDate As String, ByVal PRID As Integer)
        Dim DB As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Dim EmpeeName As String = ""

        Try
            DB = Me.Connection
            ' Clearing first means a missing connection or an already closed reader leaves an
            ' empty list instead of stale rows.
            lv.Items.Clear()

            If DB Is Nothing Then
            Else
                DR = PaymentsToExport(DB, PRID)

                If DR.IsClosed Then
                Else
                    Dim Itms As New List(Of ListViewItem)

                    While DR.Read = True
                        If IsInDateRange(GetTextTest(DR, "PmtDate"), AllDates, FromDate, ToDate) Then
                            Dim LstI As New ListViewItem
                            EmpeeName = BuildFullName(GetText(DR, "PaymentToNonInd"), GetText(DR, "Ttl"), GetText(DR, "Fore1"), GetText(DR, "Fore2"), GetText(DR, "Initials"), GetText(DR, "Sur"), False)
                            ' The first column joins the office number and office reference with
                            ' "/" through AddStrings. The sub-items below are added in a fixed
                            ' order that the list view's columns rely on, so inserting or removing
                            ' one shifts every later column.
                            LstI.Text = AddStrings(GetText(DR, "HMRCOfficeNo"), GetText(DR, "HMRCOfficeRef"), "/")

                            LstI.SubItems.Add(EmpeeName)
                            LstI.SubItems.Add(GetTextTest(DR, "PayId"))
                            LstI.SubItems.Add(FormatD(GetTextTest(DR, "PmtDate")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "TaxablePay")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "TaxDeductedOrRefunded")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "EmeConts")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "PayAfterStatDedns")))
                            LstI.SubItems.Add(GetTextTest(DR, "ExternalPaymentRef"))
                            LstI.SubItems.Add(GetTextTest(DR, "ExternalEmployeeRef"))
                            LstI.SubItems.Add(GetTextTest(DR, "NINO"))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "BasicPay")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "OverTime")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "Bonus")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "SSPYTD")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "SMPYTD")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "SAPYTD")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "OSPPYTD")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "ShPPYTD")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "BenefitsTaxedViaPayroll")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "NonTaxOrNICPmt")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "EmrConts")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "StudentLoanRecovered")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "AEEmployeeContDed")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "AEEmployerContDed")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "DEA")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "DednsFromNetPay")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "GrossPay")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "GrossForNI")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "FTDTaxablePay")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "FTDGrossPay")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "FTDTotalTax")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "FTD_EmpeeContribnsYTD")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "FTD_StudentLoansTD")))
                            LstI.SubItems.Add(FormatC2(GetTextTest(DR, "FTD_EmpeeContribnsPaidYTD")))

                            ' The three bank columns are always added so every row has the same
                            ' column count. They hold values only when IncBHC converts to True
                            ' through SToB, and otherwise stay blank.
                            Dim OSC As String = ""
                            Dim RSC As String = ""
                            Dim RSN As String = ""
                            If SToB(GetTextTest(DR, "IncBHC")) Then
                                OSC = GetTextTest(DR, "OrigSortCode")
                                RSC = GetTextTest(DR, "RecSortCode")
                                RSN = GetTextTest(DR, "BACSRndStr")
                            End If
                            ' The columns are added as BACSRndStr, OrigSortCode, then RecSortCode,
                            ' which is not the order in which they are read above.
                            LstI.SubItems.Add(RSN)
                            LstI.SubItems.Add(OSC)
                            LstI.SubItems.Add(RSC)

                            Itms.Add(LstI)
                        End If

                    End While

                    ' The reader is closed before the items are shown. The connection taken from
                    ' Connection is closed further down, because this method owns it.
                    DR.Close()
                    lv.Items.AddRange(Itms.ToArray)
                End If

                ' This guard leaves the reader closed on every path through this branch before the
                ' connection is closed.
                If DR IsNot Nothing Then
                    If DR.IsClosed = False Then
                        DR.Close()
                    End If
                End If

                DB.Close()
            End If
        Catch ex As Exception
            ' On any failure both the reader and the connection are closed before the message is
            ' shown, and the method returns normally, so callers never see the exception.
            If DR IsNot Nothing Then
                If DR.IsClosed = False Then
                    DR.Close()
                End If
            End If

            If DB IsNot Nothing Then
                DB.Close()
            End If

            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Lists every year-to-date row from YTDsToExport for payroll PRID with no date filter. It
    ''' follows the same load, AddRange and close pattern as the payment export, so it also owns and
    ''' closes its connection.
    ''' </summary>
    Public Sub PopulateYTDToExpLv(ByRef lv As ListView, ByVal PRID As Integer)
        Dim DB As OleDbConnection = Nothing
        Dim DR As OleDbDataReader = Nothing
        Dim EmpeeName As String = ""

        Try
            DB = Me.Connection
            lv.Items.Clear()

            If DB Is Nothing Then
            Else
                DR = YTDsToExport(DB, PRID)

                If DR.IsClosed Then
                Else
                    Dim Itms As New List(Of ListViewItem)

                    While DR.Read = True
                        Dim LstI As New ListViewItem
                        EmpeeName = BuildFullName(GetText(DR, "PaymentToNonInd"), GetText(DR, "Ttl"), GetText(DR, "Fore1"), GetText(DR, "Fore2"), GetText(DR, "Initials"), GetText(DR, "Sur"), False)
                        LstI.Text = AddStrings(GetText(DR, "HMRCOfficeNo"), GetText(DR, "HMRCOfficeRef"), "/")

                        LstI.SubItems.Add(EmpeeName)
                        LstI.SubItems.Add(GetTextTest(DR, "NINO"))
                        LstI.SubItems.Add(GetTextTest(DR, "PayId"))
                        ' This blank column keeps the row aligned with columns the year-to-date
                        ' data does not fill. The three bank columns and the final column below
                        ' are likewise always blank here.
                        LstI.SubItems.Add("")
                        LstI.SubItems.Add(FormatC2(GetTextTest(DR, "TaxablePay")))
                        LstI.SubItems.Add(FormatC2(GetTextTest(DR, "NonTaxOrNICPmt")))
                        LstI.SubItems.Add(FormatC2(GetTextTest(DR, "TaxDeductedOrRefunded")))
                        LstI.SubItems.Add(FormatC2(GetTextTest(DR, "NetPay")))

                        Dim OSC As String = ""
                        Dim RSC As String = ""
                        Dim RSN As String = ""
                        LstI.SubItems.Add(RSN)
                        LstI.SubItems.Add(OSC)
                        LstI.SubItems.Add(RSC)
                        LstI.SubItems.Add("")

                        Itms.Add(LstI)

                    End While

                    DR.Close()
                    lv.Items.AddRange(Itms.ToArray)
                End If

                If DR IsNot Nothing Then
                    If DR.IsClosed = False Then
                        DR.Close()
                    End If
                End If

                DB.Close()
            End If
        Catch ex As Exception
            If DR IsNot Nothing Then
                If DR.IsClosed = False Then
                    DR.Close()
                End If
            End If

            If DB IsNot Nothing Then
                DB.Close()
            End If

            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills lst with one entry per row of DistinctPeriods for PRID through the caller's
    ''' connection, which is left open, and closes only the reader. Entries are added to the ListBox
    ''' one at a time inside the loop, so a failure mid-read keeps the periods read so far.
    ''' </summary>
    Public Sub PopulatePayPeriods(ByVal con As ConnectionObj, ByRef lst As ListBox, ByVal PRID As Long)
        Dim DR As OleDbDataReader = Nothing

        Try
            Dim DPDY As String
            Dim PPDY As String

            lst.Items.Clear()

            If con Is Nothing Then
            Else
                Dim PPL As New SolveTo.PayPeriodList
                DR = DistinctPeriods(con.Con, PRID)

                If DR.IsClosed Then
                Else
                    Dim NItm As SolveTo.LstItem

                    While DR.Read
                        ' Each period date is read in two forms, "yyyy-MM-dd" and "dd/MM/yyyy",
                        ' and both go into the LstItem with the dd/MM/yyyy form passed first.
                        DPDY = GetDateString(DR, "PmtDate", "yyyy-MM-dd")
                        PPDY = GetDateString(DR, "PmtDate", "dd/MM/yyyy")
                        NItm = New SolveTo.LstItem(PPDY, DPDY)
                        lst.Items.Add(NItm)
                    End While
                    DR.Close()
                End If
                If DR IsNot Nothing Then
                    If DR.IsClosed = False Then
                        DR.Close()
                    End If
                End If
            End If

        Catch ex As Exception
            If DR IsNot Nothing Then
                If DR.IsClosed = False Then
                    DR.Close()
                End If
            End If

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists payslips from PayslipsToPrint for PRID, PF and NonIssued, one list item per reader
    ''' row, through the caller's connection, which stays open.
    ''' </summary>
    Public Sub PopulatePaySlips(ByVal con As ConnectionObj, ByRef lstV As ListView, ByVal PRID As Long, ByVal PF As String, ByVal NonIssued As Boolean)
        Dim DR As OleDbDataReader = Nothing

        Try
            Dim Cntr As Long = 0
            Dim PfT As String

            lstV.Items.Clear()

            If con Is Nothing Then
            Else
                Dim PPL As New SolveTo.PayPeriodList
                DR = PayslipsToPrint(con.Con, PRID, PF, NonIssued)

                Dim Itms As New List(Of ListViewItem)

                If DR.IsClosed Then
                Else
                    While DR.Read
                        ' The pay frequency field is turned into text by PayPeriodList.GetText.
                        ' The "" & prefix converts the raw field value to a string before the
                        ' call.
                        PfT = PPL.GetText("" & DR("PayFreq"))
                        Dim LstI As New ListViewItem
                        ' Cntr counts rows from 1, so item keys run K1, K2, K3 in read order and
                        ' are unique within one fill.
                        Cntr += 1
                        LstI.Name = "K" & CStr(Cntr)

                        Dim EmpeeName As String = BuildFullName(GetText(DR, "PaymentToNonInd"), GetText(DR, "Ttl"), GetText(DR, "Fore1"), GetText(DR, "Fore2"), GetText(DR, "Initials"), GetText(DR, "Sur"), False)

                        ' Tag keeps paymentID so a selected row can be tied back to its payment
                        ' record. The shown text is the payment date in dd/MM/yyyy form.
                        LstI.Tag = GetText(DR, "paymentID")
                        LstI.Text = GetDateString(DR, "PmtDate", "dd/MM/yyyy")
                        LstI.SubItems.Add(EmpeeName)
                        LstI.SubItems.Add(PfT)
                        ' Uses the "#,##0.00" format, so a taxable pay of 1234.5 appears as
                        ' "1,234.50".
                        LstI.SubItems.Add(GetDecString(DR, "TaxablePay", "#,##0.00"))
                        LstI.SubItems.Add(GetTextB(DR, "EmailPaySlip"))

                        Itms.Add(LstI)
                    End While

                    DR.Close()
                End If

                ' AddRange also runs when the reader came back closed. In that case Itms is empty
                ' and the list view stays cleared.
                lstV.Items.AddRange(Itms.ToArray)

                If DR IsNot Nothing Then
                    If DR.IsClosed = False Then
                        DR.Close()
                    End If
                End If
            End If

        Catch ex As Exception
            If DR IsNot Nothing Then
                If DR.IsClosed = False Then
                    DR.Close()
                End If
            End If

            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Resolves an employee key for payroll PRID by trying the external reference, then the works
    ''' number, then the NINO. Each lookup runs only when its value is not blank and every earlier
    ''' lookup returned 0 or less, so the result is 0 when nothing matches or every value is blank.
    ''' </summary>
    Public Function GetEmployeeID(ByVal PRID As Long, ByVal ExtEmpID As String, ByVal WkNo As String, ByVal NINO As String, ByVal fCon As ConnectionObj) As Long
        '-----------------------------------------------------------------------
        ' This function attempts to get a EmployeeID key that matches the 
        ' received identifying data from the apprpriate view
        '-----------------------------------------------------------------------
        GetEmployeeID = 0
        Dim DB As OleDbConnection = Nothing
        Dim fnd As Boolean = False

        Try
            ' fnd is set False and never changed, so the lookups run on fCon.Con and this function
            ' never closes that connection; the caller keeps ownership.
            fnd = False
            If fnd Then
                DB = Connection
            Else
                DB = fCon.Con
            End If

            If DB Is Nothing Then
            Else
                If ExtEmpID <> "" Then
                    GetEmployeeID = Me.GetEIDForExtRef(DB, PRID, ExtEmpID)
                End If

                If GetEmployeeID <= 0 Then
                    If WkNo <> "" Then
                        GetEmployeeID = Me.GetEIDForWkNo(DB, PRID, WkNo)
                    End If

                    If CDecI(GetEmployeeID) <= 0 Then
                        If NINO <> "" Then
                            GetEmployeeID = Me.GetEIDForNINO(DB, PRID, NINO)
                        End If
                    End If
                End If

                If fnd Then
                    DB.Close()
                End If
            End If
        Catch ex As Exception
            If (fnd And DB IsNot Nothing) Then
                DB.Close()
            End If

            ' A lookup failure is shown in a message box and the function still returns. Since
            ' each lookup runs only while the result is 0 or less, the value returned after a
            ' failure is 0 or less.
            MsgBox(ex.Message)
        End Try

        Return GetEmployeeID
    End Function

    ''' <summary>
    ''' Starts like the shorter overload, with the external reference and then the works number,
    ''' after which PTNI picks the fallback. When PTNI is True, only OldWkNo is tried, and only if
    ''' Changed is set; otherwise NINO is tried, then OldWkNo if Changed and NINO found nothing. For
    ''' example, with WkNo unmatched and PTNI False, a matching NINO returns its key and OldWkNo is
    ''' never queried.
    ''' </summary>
    Public Function GetEmployeeID(ByVal PRID As Long, ByVal ExtEmpID As String, ByVal WkNo As String, ByVal Changed As Boolean, ByVal OldWkNo As String, ByVal PTNI As Boolean, ByVal NINO As String, ByVal fCon As ConnectionObj) As Long
        '-----------------------------------------------------------------------
        ' This function attempts to get a EmployeeID key that matches the 
        ' received identifying data from the apprpriate view
        '-----------------------------------------------------------------------
        GetEmployeeID = 0
        Dim DB As OleDbConnection = Nothing
        Dim fnd As Boolean = False

        Try
            DB = Me.Connection
            ' When fCon is Nothing, the method uses Connection and closes it before returning,
            ' including on failure. A supplied connection is used as it is and left open.
            fnd = fCon Is Nothing
            If fnd Then
                DB = Me.Connection
            Else
                DB = fCon.Con
            End If

            If DB Is Nothing Then
            Else
                If ExtEmpID <> "" Then
                    GetEmployeeID = Me.GetEIDForExtRef(DB, PRID, ExtEmpID)
                End If

                'check this as sometimes ExtRef wasn't added to payslips
                If GetEmployeeID <= 0 Then
                    If WkNo <> "" Then
                        GetEmployeeID = Me.GetEIDForWkNo(DB, PRID, WkNo)
                    End If
                    'check this as sometimes WNo was not changed on db
                    If GetEmployeeID <= 0 Then

                        If PTNI Then
                            If Changed Then
                                If OldWkNo <> "" Then
                                    GetEmployeeID = Me.GetEIDForWkNo(DB, PRID, OldWkNo)
                                End If
                            End If
                        Else
                            If NINO <> "" Then
                                GetEmployeeID = Me.GetEIDForNINO(DB, PRID, NINO)
                            End If


                            If GetEmployeeID <= 0 Then
                                If Changed Then
                                    If OldWkNo <> "" Then
                                        GetEmployeeID = Me.GetEIDForWkNo(DB, PRID, OldWkNo)
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If

                If fnd Then
                    DB.Close()
                End If
            End If
        Catch ex As Exception
            If (fnd And DB IsNot Nothing) Then
                DB.Close()
            End If

            MsgBox(ex.Message)
        End Try

        Return GetEmployeeID
    End Function

    ''' <summary>
    ''' Returns the employeeID of the first employee row whose ExternalEmployeeRef equals PayID
    ''' within payroll prID, or 0 when no row matches.
    ''' </summary>
    Private ReadOnly Property GetEIDForExtRef(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal PayID As String) As Long
        '---------------------------------------------------------------------------------
        ' This function gets a single EmployeeID key for the suplied extrnal reference
        ' (db) to connect to the data on
        ' (prID) the supplied PayrollID
        ' (PayID) the External reference (PID) to find
        '---------------------------------------------------------------------------------
        Get
            GetEIDForExtRef = 0
            Dim SQLStr As String = "SELECT employees.employeeID FROM employees WHERE employees.ExternalEmployeeRef=? AND employees.payrollID=?;"
            Dim cmd As New OleDbCommand(SQLStr, DB)
            ' OleDb binds "?" placeholders by position, not by parameter name, so the parameters
            ' must be added in placeholder order: the reference first and the payroll second.
            cmd.Parameters.AddWithValue("[ExternalEmployeeRef]", PayID)
            cmd.Parameters.AddWithValue("[prID]", prID)

            Try
                Dim DR As OleDbDataReader = cmd.ExecuteReader

                ' Only the first row is read. If several employees share the value, the query has
                ' no ORDER BY, so which key comes back is not fixed.
                If DR.Read = True Then
                    GetEIDForExtRef = CDecL(GetData(DR, "employeeID"))
                End If

                DR.Close()
            Catch ex As Exception
                ' A query failure is passed on to the caller instead of being reported as no match.
                Throw
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Matches the PayId column within payroll prID and returns the first employeeID found, or 0
    ''' when there is none. GetEmployeeID uses it for both the current and the old works number.
    ''' </summary>
    Private ReadOnly Property GetEIDForWkNo(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal PayID As String) As Long
        '---------------------------------------------------------------------------------
        ' This function gets a single EmployeeID key for the suplied (Weks/Months) PAYID
        ' (db) to connect to the data on
        ' (prID) the supplied PayrollID
        ' (PayID) the PayId to find
        '---------------------------------------------------------------------------------
        Get
            GetEIDForWkNo = 0

            Dim SQLStr As String = "SELECT employees.employeeID FROM employees WHERE employees.PayId=? AND employees.payrollID=?;"
            Dim cmd As New OleDbCommand(SQLStr, DB)
            ' The parameter order must follow the placeholders, with PayId first and the payroll
            ' second, because OleDb ignores these names.
            cmd.Parameters.AddWithValue("[PayID]", PayID)
            cmd.Parameters.AddWithValue("[prID]", prID)

            Try
                Dim DR As OleDbDataReader = cmd.ExecuteReader

                If DR.Read = True Then
                    GetEIDForWkNo = CDecL(GetData(DR, "employeeID"))
                End If

                DR.Close()

            Catch ex As Exception
                ' Rethrown so the caller's handler reports the failure instead of treating it as
                ' no match.
                Throw
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Matches the NINO column within payroll prID and returns the first employeeID found, or 0
    ''' when there is none. The placeholder order is the NINO first and the payroll second.
    ''' </summary>
    Private ReadOnly Property GetEIDForNINO(ByVal DB As OleDbConnection, ByVal prID As Long, ByVal NINO As String) As Long
        '---------------------------------------------------------------------------------
        ' This function gets a single EmployeeID key for the suplied NINO
        ' (db) to connect to the data on
        ' (prID) the supplied PayrollID
        ' (NINO) the NINO to find
        '---------------------------------------------------------------------------------
        Get
            GetEIDForNINO = 0
            Dim SQLStr As String = "SELECT employees.employeeID FROM employees WHERE employees.NINO=? AND employees.payrollID=?;"
            Dim cmd As New OleDbCommand(SQLStr, DB)
            cmd.Parameters.AddWithValue("[NINO]", NINO)
            cmd.Parameters.AddWithValue("[prID]", prID)

            Try
                Dim DR As OleDbDataReader = cmd.ExecuteReader

                If DR.Read = True Then
                    GetEIDForNINO = CDecL(GetData(DR, "employeeID"))
                End If

                DR.Close()
            Catch ex As Exception
                ' Rethrown so GetEmployeeID reports the failure, and its result then stays at 0 or
                ' less.
                Throw
            End Try
        End Get
    End Property

End Class
