' Reads payroll payment history through an OLE DB connection as part of the DataConnection class.
' GetAutoEnrolementPayments chooses the current or the archive record source from the payroll's
' tax-year end date. It then folds the qualifying rows into one AutoEnrolementPayment per run of
' an employee's rows, adding up the pension amounts and coding the non-payment reason.
' NoNILettersInPeriod counts the distinct NI letters an employee was paid under in one period, and
' can leave out the letter now on the employee record, which it gets from GetCurrentNI.
' ListPayHistory fills a ListView with one row per payment. Errors are shown in a message box, and
' the method then returns what it has built so far.
Imports System.Data.OleDb
Imports SolveTo
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class DataConnection

#Region "Pay Histories"

    ''' <summary>
    ''' Returns an empty list when there is no connection or pID is not positive. A new record
    ''' starts each time a qualifying row's employeeID differs from the previous qualifying row's
    ''' ID. So an employee's rows must arrive together, or that employee yields more than one
    ''' record.
    ''' </summary>
    Public Function GetAutoEnrolementPayments(ByVal pID As Long, ByVal SD As Date, ByVal ED As Date) As List(Of AutoEnrolementPayment)
        Dim aeps As New List(Of AutoEnrolementPayment)
        ' Starting at -1 makes the first qualifying row open a record, unless that row's employee
        ' ID is itself -1.
        Dim LastID As Long = -1
        Dim EmpID As Long

        Dim NewEmployee As Boolean = False

        Dim db As OleDbConnection = Nothing
        Dim Result As OleDbDataReader = Nothing

        Try
            db = Connection

            If db IsNot Nothing AndAlso pID > 0 Then
                Dim cO As New ConnectionObj
                cO.Con = db

                Dim D As Date
                Dim pr As Payroll = GetPayroll(pID, cO)
                ' With tax-year end D, a start date on or before D minus one year reads the
                ' archive records. Any later start reads the current records. If the end date does
                ' not parse, the current records are read.
                If Date.TryParse(pr.CurrTaxYrEndDate, D) Then
                    If SD <= D.AddYears(-1) Then
                        ' last years data
                        Result = AutoEnrolementPaymentRecs_Arc(db, pID, SD, ED)
                    Else
                        ' current years data
                        Result = AutoEnrolementPaymentRecs(db, pID, SD, ED)
                    End If
                Else
                    ' Current Yr
                    Result = AutoEnrolementPaymentRecs(db, pID, SD, ED)
                End If

                Dim aep As AutoEnrolementPayment = Nothing
                While Result.Read
                    Dim pd As Date = GetText(Result, "PmtDate")
                    Dim Reas As String = UCase(GetText(Result, "AENonPaytReason"))
                    Dim Sta As String = UCase(GetText(Result, "AEStat"))
                    ' A row counts only if its status is neither blank nor NA, and it is either IN
                    ' or carries a reason other than blank or NA. For example, status OUT with
                    ' reason OPTOUT is kept, while status OUT with a blank reason is skipped.
                    If Sta <> "" And Sta <> "NA" Then
                        If (Sta = "IN") Or (Reas <> "" And Reas <> "NA") Then
                            EmpID = CDecL(GetText(Result, "employeeID"))
                            If EmpID <> LastID Then
                                If aep IsNot Nothing Then
                                    aeps.Add(aep)
                                End If
                                NewEmployee = True

                                aep = New AutoEnrolementPayment
                            End If

                            Dim R As String = ""
                            ' Any reason not listed here, including the blank reason of an IN row,
                            ' leaves the code empty.
                            Select Case Reas
                                Case "LEFT"
                                    R = "1"
                                Case "FLEAVE"
                                    R = "3"
                                Case "STOPPED"
                                    R = "4"
                                Case "INSEARN"
                                    R = "5"
                                Case "OPTOUT"
                                    R = "9"
                                Case "ELSEWHERE"
                                    R = "11"
                            End Select

                            If NewEmployee Then
                                aep.Surname = GetText(Result, "Sur")
                                aep.NINO = GetText(Result, "NINO")

                                ' A blank NINO is replaced by the first 30 characters of PayId as
                                ' AltID. A present one is trimmed and then padded or cut to
                                ' exactly 9 characters, so "AB123" becomes "AB123" followed by
                                ' four spaces.
                                If Trim(aep.NINO) = "" Then
                                    aep.NINO = ""
                                    aep.AltID = Left(GetText(Result, "PayId"), 30)
                                Else
                                    aep.NINO = Left(Trim(aep.NINO) & New String(" "c, 9), 9)
                                    aep.AltID = ""
                                End If
                            End If

                            ' Each running total is parsed back from its formatted string,
                            ' increased by this row's value and formatted again. Rows of 100 and
                            ' 50.5 therefore accumulate to 150.5.
                            aep.PenEarn = FormatC2(CDecS(aep.PenEarn) + GetDec(Result, "AEPensionable"))
                            aep.EmpCont = FormatC2(CDecS(aep.EmpCont) + GetDec(Result, "AEEmployerContDed"))
                            aep.MbrCont = FormatC2(CDecS(aep.MbrCont) + GetDec(Result, "AEEmployeeContDed"))
                            ' Only family-leave rows add to the part-earnings total for employer
                            ' contributions.
                            If Reas = "FLEAVE" Then
                                aep.PartEarnForEmpCont = FormatC2(CDecS(aep.PartEarnForEmpCont) + GetDec(Result, "AEFLPenEarnEmpeeCont"))
                            End If

                            ' This is overwritten on every row, so the record keeps the reason
                            ' code of its last qualifying row.
                            aep.PartOrNoPaytReason = R
                            ' The effective date is set only from LEFT rows, so rows without that
                            ' reason leave any earlier value in place.
                            If Reas = "LEFT" Then
                                aep.EffDateOfPpartOrNonPayt = FormatXD(GetText(Result, "leaveDate"))
                            End If

                            aep.SecondGrpName = ""

                            aep.EffDateOfGrpChange = ""

                            aep.NewPaytSrc = ""

                            aep.PenEarnForSecondGrp = ""
                            aep.EmpContForSecondGrp = ""
                            aep.MbrContForSecondGrp = ""

                            If Reas = "OPTOUT" Then
                                aep.OptOutRefNo = GetText(Result, "AEOptOutRef")
                                ' The form flag becomes Y only when the stored value reads as
                                ' true; it is never cleared here.
                                If SToB(GetText(Result, "AEOptOutFormSub")) Then aep.OptOutFormSubmitted = "Y"
                            End If

                            aep.PenEarnforSecondEmp = ""

                            aep.EmpContForSecondEmp = ""
                            aep.MbrContForSecondEmp = ""

                            ' Only qualifying rows update LastID, so skipped rows between two rows
                            ' of one employee do not split that employee's record.
                            LastID = EmpID
                        End If
                    End If
                End While


                ' The record still being built when the reader ends is added here, because no
                ' later ID change will add it.
                If aep IsNot Nothing Then
                    aeps.Add(aep)
                End If

                Result.Close()
                db.Close()
            End If

        Catch ex As Exception
            If Not Result Is Nothing Then
                If Not Result.IsClosed Then Result.Close()
            End If

            If Not db Is Nothing Then db.Close()

            ' The list returned after an error holds only the records added so far; the record in
            ' progress is dropped.
            MsgBox(ex.Message)
        End Try

        Return aeps
    End Function

    ''' <summary>
    ''' Gives the employee's NILetter, or an empty string when there is no matching row or the query
    ''' fails. Errors are swallowed without a message. The connection belongs to the caller and is
    ''' left open.
    ''' </summary>
    Protected Function GetCurrentNI(ByVal DB As OleDbConnection, ByVal eID As Long) As String
        Dim res As String = ""
        Dim Result As OleDbDataReader = Nothing

        Try
            Dim Cmd As New OleDbCommand("SELECT NILetter FROM employees WHERE employeeID=" & eID, DB)
            Result = Cmd.ExecuteReader

            If Result.Read Then
                res = GetText(Result, "NILetter")
            End If
            Result.Close()

        Catch ex As Exception
            If Not Result Is Nothing Then Result.Close()
        End Try

        Return res
    End Function

    ' Get number of ni letters in period
    ' supplying employeeID, cobj, payfreq (M,W,4), PeriodType (TaxMonth,TaxWeek,LPPeriod), Period number
    Public Function NoNILettersInPeriod(ByVal prID As Long, ByVal empId As Long, ByVal ExcCurrentNIL As Boolean, ByVal PerTyp As String, ByVal PerNo As Long, ByVal Freq As String, Optional ByVal conObj As ConnectionObj = Nothing) As Long
        Dim ChNo As Long = 0
        Dim db As OleDbConnection = Nothing
        Dim Result As OleDbDataReader = Nothing
        ' Set only when this method took the shared Connection itself, so a connection passed in
        ' through conObj is never closed here.
        Dim Clse As Boolean = False

        Try
            If conObj Is Nothing Then
                db = Connection
                Clse = True
            Else
                db = conObj.Con
            End If

            Dim CnNIL As String = ""
            If ExcCurrentNIL Then CnNIL = GetCurrentNI(db, empId)

            ' PerTyp goes straight into the SQL as a column name, while the frequency and the
            ' letter are bound as positional ? parameters.
            Dim ComTxt As String = "SELECT DISTINCT NILettersV.Letter" &
                " FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE" &
                " payments.employeeID=" & empId & " AND payments." & PerTyp & "=" & PerNo & " AND payments.payFreq=?"

            If CnNIL <> "" Then
                ComTxt &= " AND NILettersV.Letter <> ?"
            End If

            Dim cmd As New OleDbCommand(ComTxt, db)
            ' OLE DB binds ? parameters by position, so the frequency must be added before the
            ' letter. A Nothing frequency is sent as an empty string.
            cmd.Parameters.AddWithValue("@Freq", If(Freq, ""))
            If CnNIL <> "" Then cmd.Parameters.AddWithValue("@Letter", CnNIL)
            Result = cmd.ExecuteReader
            ' Each distinct letter is one row. For example, letters A, A and C with current letter
            ' C excluded give a count of 1.
            While Result.Read
                ChNo += 1
            End While

            Result.Close()
            If Clse Then db.Close()

        Catch ex As Exception
            If Clse AndAlso Not db Is Nothing Then db.Close()

            If Not Result Is Nothing Then
                If Not Result.IsClosed Then Result.Close()
            End If

            MsgBox(ex.Message)
        End Try

        Return ChNo
    End Function

    ''' <summary>
    ''' The ListView is cleared first, and the rows are added in a single AddRange only after the
    ''' reader is exhausted. So a failure while reading leaves the list empty.
    ''' </summary>
    Public Sub ListPayHistory(ByVal lv As ListView, ByVal empID As Long)
        Dim db As OleDbConnection = Nothing
        Dim Result As OleDbDataReader = Nothing

        Try
            db = Connection
            lv.Items.Clear()

            If Not db Is Nothing Then
                Result = PaymentHistory(db, empID)
                If Not Result.IsClosed Then
                    Dim src As New List(Of ListViewItem)
                    Dim newI As ListViewItem
                    While Result.Read
                        newI = New ListViewItem
                        ' Tag and Name both hold the paymentID as text. Concatenating with ""
                        ' turns a database null into an empty string rather than raising an error.
                        newI.Tag = "" & Result("paymentID")
                        newI.Name = "" & Result("paymentID")
                        newI.Text = GetDateString(Result, "PmtDate", "dd/MM/yyyy")
                        newI.SubItems.Add("" & Result("PayFreq"))
                        newI.SubItems.Add(FormatC("" & Result("TaxablePay")))
                        newI.SubItems.Add(FormatC("" & Result("TaxDeductedOrRefunded")))
                        newI.SubItems.Add(FormatC("" & Result("SumOfEmeConts")))
                        newI.SubItems.Add(FormatC("" & Result("PayAfterStatDedns")))

                        src.Add(newI)
                    End While
                    lv.Items.AddRange(src.ToArray)

                    Result.Close()
                End If

                If Not Result Is Nothing Then
                    If Not Result.IsClosed Then Result.Close()
                End If

                db.Close()
            End If

        Catch ex As Exception
            If Not Result Is Nothing Then
                If Not Result.IsClosed Then Result.Close()
            End If

            If Not db Is Nothing Then db.Close()

            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

End Class
