' Reads and maintains statutory pay records and prior payment figures for one employee through
' OleDb. Each public method opens its own connection with Connection, runs positional-parameter
' queries, and closes its readers and the connection on both the normal and the error path. The
' display and delete methods report errors in a message box. The link checks and the maximum-date
' lookup close the connection and then rethrow. The link checks run before any delete, and the
' delete methods refuse to remove a record that is already tied to a payment. The listing methods
' fill a ListView with one row per StatID, using the columns that suit each kind of record.
Imports System.Data.OleDb
Imports SolveTo.EDIData
Imports SolveTo.EDIData.IRmarkValidationStatus
Imports SolveTo.EDIData.StatusCodeList
Imports SolveTo.EDIData.UserInputsRequired
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms
Imports SolveTo
Imports System.Security.Cryptography

Partial Public Class DataConnection

#Region "Pay run by pupil"
    ''' <summary>
    ''' Adds up, across this employee's payments from SDt onward, the NILettersV band and
    ''' contribution values of rows whose Letter equals NIL. The totals go back through the ByRef
    ''' parameters. Payment pp is always left out of the totals.
    ''' </summary>
    Public Sub GrossPreValsForLtr(pr As Integer, pe As Integer, pp As Integer, SDt As Date, NIL As String, _
                                  ByRef p_LEL As Decimal, ByRef p_LELtoST As Decimal, ByRef p_STtoPT As Decimal, _
                                    ByRef p_LELtoPT As Decimal, ByRef p_UAP As Decimal, ByRef p_UEL As Decimal, _
                                    ByRef p_OverUEL As Decimal, ByRef p_EmrConts As Decimal, ByRef p_EmeConts As Decimal,
                                    ByRef p_PTtoFUST As Decimal, ByRef p_FUSTtoUEL As Decimal, ByRef p_ST As Decimal, ByRef p_STtoLEL As Decimal)
        ' Zeroing happens before the Try, so the caller gets zeros when Connection returns
        ' Nothing, when no rows match, or when the failure comes before the first row.
        p_LEL = 0 : p_LELtoST = 0 : p_LELtoPT = 0 : p_STtoPT = 0
        p_UAP = 0 : p_UEL = 0 : p_OverUEL = 0
        p_EmrConts = 0 : p_EmeConts = 0
        p_PTtoFUST = 0 : p_FUSTtoUEL = 0
        p_ST = 0 : p_STtoLEL = 0

        Dim reader As OleDbDataReader = Nothing
        Dim cnn As OleDbConnection = Nothing

        Try
            cnn = Connection()
            If cnn IsNot Nothing Then

                Dim pPmtDate As String = ""
                Dim Cmd As OleDbCommand = Nothing
                ' With pp > 0, the range is capped at pp's own payment date and the bound is
                ' inclusive. Other payments on that same date still count, while pp itself is
                ' removed by PaymentID<>?. With pp <= 0, there is no upper date bound.
                If pp > 0 Then
                    pPmtDate = PaymentDate(cnn, pp)
                    Cmd = New OleDbCommand("SELECT NILettersV.* " & _
                                            "FROM payments INNER JOIN NILettersV " & _
                                            "ON payments.paymentID = NILettersV.paymentID " & _
                                            "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;", cnn)
                    ' OleDb binds ? markers by position, not by name. The order of the
                    ' AddWithValue calls must match the order of the ? markers in the SQL, and the
                    ' bracketed names are only labels.
                    Cmd.Parameters.AddWithValue("[employeeID]", pe)
                    ' The start date is sent as the text FormatXD produces, and the upper bound is
                    ' the text PaymentDate returns. So the date comparison works on the values in
                    ' those forms.
                    Cmd.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    Cmd.Parameters.AddWithValue("[PaymentDate]", pPmtDate)
                    Cmd.Parameters.AddWithValue("[PaymentID]", pp)
                Else
                    Cmd = New OleDbCommand("SELECT NILettersV.* " & _
                                            "FROM payments INNER JOIN NILettersV " & _
                                            "ON payments.paymentID = NILettersV.paymentID " & _
                                            "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;", cnn)
                    Cmd.Parameters.AddWithValue("[employeeID]", pe)
                    Cmd.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    Cmd.Parameters.AddWithValue("[PaymentID]", pp)
                End If
                reader = Cmd.ExecuteReader()

                'run through letters
                Do While reader.Read()
                    ' Rows with any other letter are read and skipped. For example, two matching
                    ' rows with LEL 100 and 150 give p_LEL = 250, and a third row with a different
                    ' letter adds nothing.
                    If GetText(reader, "Letter") = NIL Then

                        p_LEL = p_LEL + CDecS(GetText(reader, "LEL"))
                        p_LELtoST = p_LELtoST + CDecS(GetText(reader, "LELtoST"))
                        p_STtoPT = p_STtoPT + CDecS(GetText(reader, "STtoPT"))
                        p_LELtoPT = p_LELtoPT + CDecS(GetText(reader, "LELtoPT"))
                        ' The outputs named after thresholds take band columns: p_UAP sums PTtoUAP
                        ' and p_UEL sums UAPtoUEL. Changing either mapping changes what callers
                        ' receive for those bands.
                        p_UAP = p_UAP + CDecS(GetText(reader, "PTtoUAP"))
                        p_UEL = p_UEL + CDecS(GetText(reader, "UAPtoUEL"))
                        p_OverUEL = p_OverUEL + CDecS(GetText(reader, "OverUEL"))
                        p_PTtoFUST = p_PTtoFUST + CDecS(GetText(reader, "PTtoFUST"))
                        p_FUSTtoUEL = p_FUSTtoUEL + CDecS(GetText(reader, "FUSTtoUEL"))

                        ' Employer and employee contributions are summed row by row in the same
                        ' way as the earnings bands. CDecS turns each text value into a Decimal
                        ' first.
                        p_EmrConts = p_EmrConts + CDecS(GetText(reader, "EmrConts"))
                        p_EmeConts = p_EmeConts + CDecS(GetText(reader, "EmeConts"))

                        p_ST = p_ST + CDecS(GetText(reader, "ST"))
                        p_STtoLEL = p_STtoLEL + CDecS(GetText(reader, "STtoLEL"))

                    End If
                Loop

                ' On an exception the Catch block closes both objects and shows the message.
                ' Because the outputs are ByRef, the caller keeps whatever partial sums were built
                ' before the failure.
                reader.Close()
                If cnn IsNot Nothing Then _
                    cnn.Close()

            End If

        Catch ex As Exception
            If reader IsNot Nothing Then _
                reader.Close()
            If cnn IsNot Nothing Then _
                cnn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the PaymentID of the employee's most recent qualifying payment. Rows are ordered by
    ''' PmtDate and then PaymentID, both descending, so the higher ID wins on a shared date. The
    ''' result is -1 when prID &lt;= 0, when nothing matches, or when an error occurs before a row
    ''' is read.
    ''' </summary>
    Public Function LastPPID(prID As Long, eID As Long) As Long
        Dim ppid As Long = -1
        Dim cnn As OleDbConnection = Nothing
        Dim reader As OleDbDataReader = Nothing
        Dim reader2 As OleDbDataReader = Nothing
        Try
            cnn = Connection()
            If cnn IsNot Nothing Then

                If prID > 0 Then
                    ' Skips payments that are refunded and have SubID > 0, and keeps only those
                    ' not yet FPS submitted, treating Null as not submitted. Each flag is tested
                    ' as both 1 and YES to match either way the value may be stored.
                    Dim cmd As OleDbCommand = New OleDbCommand("SELECT TOP 1 PaymentID FROM payments  " & _
                                                                "WHERE employeeID=? AND NOT ((Refunded = 1 OR Refunded=YES) AND (SubID>0)) " & _
                                                                    "AND (FPSSubmitted Is Null OR NOT (FPSSubmitted = 1 OR FPSSubmitted=YES)) " & _
                                                                "ORDER BY PmtDate DESC, paymentID DESC;", cnn)
                    cmd.Parameters.AddWithValue("[ID]", eID)
                    reader = cmd.ExecuteReader()
                    If reader.Read Then
                        ' A converted ID of 0 or less also falls through to the second query,
                        ' because the test below is ppid <= 0 rather than a check that a row was
                        ' found.
                        ppid = CLongS(GetData(reader, "paymentID"))
                    End If
                    If reader IsNot Nothing AndAlso Not reader.IsClosed Then _
                        reader.Close()

                    'near identical repeated payments
                    If ppid <= 0 Then
                        cmd = New OleDbCommand("SELECT TOP 1 PaymentID FROM payments  " & _
                                               "WHERE employeeID=? AND NOT ((Refunded = 1 OR Refunded=YES) AND (SubID>0)) " & _
                                                   "ORDER BY PmtDate DESC, paymentID DESC;", cnn)
                        cmd.Parameters.AddWithValue("[ID]", eID)
                        reader2 = cmd.ExecuteReader()

                        If reader2.Read Then
                            ppid = CLongS(GetData(reader2, "paymentID"))
                        End If
                        If reader2 IsNot Nothing AndAlso Not reader2.IsClosed Then _
                            reader2.Close()
                    End If
                End If

                ' This shared cleanup also covers the prID <= 0 path, where no reader was opened.
                ' The IsClosed checks stop a reader already closed inside the branch from being
                ' closed twice.
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then _
                    reader.Close()
                If reader2 IsNot Nothing AndAlso Not reader2.IsClosed Then _
                    reader2.Close()
                If cnn IsNot Nothing Then _
                    cnn.Close()

            End If

        Catch ex As Exception
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then _
                reader.Close()
            If reader2 IsNot Nothing AndAlso Not reader2.IsClosed Then _
                reader2.Close()
            If cnn IsNot Nothing Then _
                cnn.Close()
            ' After the message, ppid still holds whatever was set before the failure. A failure
            ' in the fallback query therefore still returns -1.
            MsgBox(ex.Message)
        End Try
        Return ppid
    End Function


    '***************** statutory pay  ************************
    'Max SSP pay end date
    Public Function SSPMaxPaymentDate(m_PayrollID As Long, m_employeeID As Long, Dt As DateTime) As String
        ' Looks up the maximum SSP payment date by employee and date only. The result is an empty
        ' string when there is no connection or neither lookup finds a date. Errors are rethrown
        ' after the connection is closed, so the caller must handle them.
        Dim cnn As OleDbConnection = Nothing
        Dim retVal As String = ""
        Try
            cnn = Connection()
            If cnn IsNot Nothing Then

                'eID should determine the relevant pay run in every case
                retVal = GetMaxPaymentDate(cnn, m_employeeID, Dt)
                ' An empty result from GetMaxPaymentDate sends the same arguments to
                ' ArcGetMaxPaymentDate on the same open connection. The second lookup runs only
                ' when the first finds nothing.
                If retVal = "" Then
                    retVal = ArcGetMaxPaymentDate(cnn, m_employeeID, Dt)
                End If
                cnn.Close()

            End If


        Catch ex As Exception
            If cnn IsNot Nothing Then _
                cnn.Close()
            Throw ex
        End Try
        Return retVal
    End Function

    'simple version (to match existing code) for higher references
    Public Function MaxPaymentDate(prID As Integer, empID As Integer, Dt As DateTime, PayRollEndDate As DateTime) As String
        ' PayRollEndDate has no effect here; the result is exactly what SSPMaxPaymentDate returns
        ' for the same payroll, employee and date.
        Return SSPMaxPaymentDate(prID, empID, Dt)
    End Function


    ''' <summary>
    ''' Opens a connection only to ask IsStatPaytLinked whether the statutory record ID of type Typ
    ''' is tied to a payment. It returns False when Connection gives Nothing and rethrows any error
    ''' after closing.
    ''' </summary>
    Public Function IsLinkedToPayment(Typ As String, pr As Integer, emp As Integer, ID As Integer) As Boolean
        Dim retVal As Boolean = False
        Dim cnn As OleDbConnection = Nothing
        Try
            cnn = Connection()
            If cnn IsNot Nothing Then
                If IsStatPaytLinked(cnn, Typ, pr, emp, ID) = True Then
                    retVal = True
                End If

                If cnn IsNot Nothing Then _
                    cnn.Close()
            End If

            If cnn IsNot Nothing Then _
                cnn.Close()

        Catch ex As Exception
            If cnn IsNot Nothing Then _
                cnn.Close()
            Throw ex
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Same pattern as IsLinkedToPayment, but the check is delegated to IsStatPaytSRLinked.
    ''' </summary>
    Public Function IsLinkedToSRPayment(Typ As String, pr As Integer, emp As Integer, ID As Integer) As Boolean
        Dim retVal As Boolean = False
        Dim cnn As OleDbConnection = Nothing
        Try
            cnn = Connection()
            If cnn IsNot Nothing Then

                If IsStatPaytSRLinked(cnn, Typ, pr, emp, ID) = True Then
                    retVal = True
                End If
                If cnn IsNot Nothing Then _
                    cnn.Close()
            End If

        Catch ex As Exception
            If cnn IsNot Nothing Then cnn.Close()
            Throw ex
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' SSP counterpart of the link checks: it takes no Typ and asks IsSSPPaytLinked instead.
    ''' </summary>
    Public Function IsLinkedToSSPayment(pr As Integer, emp As Integer, ID As Integer) As Boolean
        Dim retVal As Boolean = False
        Dim cnn As OleDbConnection = Nothing
        Try
            cnn = Connection()
            If cnn IsNot Nothing Then

                If IsSSPPaytLinked(cnn, pr, emp, ID) = True Then
                    retVal = True
                End If
                If cnn IsNot Nothing Then _
                    cnn.Close()
            End If

        Catch ex As Exception
            If cnn IsNot Nothing Then cnn.Close()
            Throw ex
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Deletes one statutory record of type Typ by StatID, but only when IsStatPaytLinked reports
    ''' it is not tied to a payment. The check and the deletes share one connection.
    ''' </summary>
    Public Function DeleteStatRec(Typ As String, pr As Integer, emp As Integer, ID As Integer) As Boolean
        Dim retVal As Boolean = False
        Dim cnn As OleDbConnection = Nothing
        Dim Cmd As OleDbCommand = Nothing
        Try
            cnn = Connection()
            If cnn IsNot Nothing Then

                'check whether SRec has been linked to a payment
                If IsStatPaytLinked(cnn, Typ, pr, emp, ID) = True Then
                    ' A linked record is never deleted. The user is told why, and False is
                    ' returned.
                    MsgBox("The selected " & Typ & " record has been linked to a payment", MsgBoxStyle.Exclamation, "   Delete " & Typ & " Record")
                Else
                    ' The WorkingDays and SchedRec rows keyed by StatID are removed before the
                    ' Statutory row itself. Each delete runs on its own, so if a later one throws,
                    ' the earlier ones stay done and False is returned.
                    Dim sSQL = "DELETE * FROM WorkingDays WHERE StatID=?;"
                    Cmd = New OleDbCommand(sSQL, cnn)
                    Cmd.Parameters.AddWithValue("StatID", ID)
                    Cmd.ExecuteNonQuery()

                    sSQL = "DELETE * FROM SchedRec WHERE StatID=?;"
                    Cmd = New OleDbCommand(sSQL, cnn)
                    Cmd.Parameters.AddWithValue("StatID", ID)
                    Cmd.ExecuteNonQuery()

                    sSQL = "DELETE * FROM Statutory WHERE StatID=?;"
                    Cmd = New OleDbCommand(sSQL, cnn)
                    Cmd.Parameters.AddWithValue("StatID", ID)
                    Cmd.ExecuteNonQuery()

                    ' True means all three deletes ran without error. A StatID with no rows in any
                    ' table still returns True, because deleting zero rows is not an error.
                    retVal = True
                End If
            End If

            If cnn IsNot Nothing Then cnn.Close()

        Catch ex As Exception
            If cnn IsNot Nothing Then cnn.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Deleting " & Typ & " Record")
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Same three-table delete as DeleteStatRec, in the same order. Here the guard is
    ''' IsSSPPaytLinked and the messages name SSP directly.
    ''' </summary>
    Public Function DeleteSSPRec(pr As Integer, emp As Integer, ID As Integer) As Boolean
        Dim retVal As Boolean = False
        Dim cnn As OleDbConnection = Nothing
        Dim sSQL As String = ""
        Dim Cmd As OleDbCommand = Nothing
        Try
            cnn = Connection()
            If cnn IsNot Nothing Then

                'check whether SRec has been linked to a payment
                If IsSSPPaytLinked(cnn, pr, emp, ID) = True Then
                    MsgBox("This SSP record has been linked to a payment", MsgBoxStyle.Exclamation, "   Delete SSP Record")
                Else
                    sSQL = "DELETE * FROM WorkingDays WHERE StatID=?;"
                    Cmd = New OleDbCommand(sSQL, cnn)
                    Cmd.Parameters.AddWithValue("StatID", ID)
                    Cmd.ExecuteNonQuery()

                    sSQL = "DELETE * FROM SchedRec WHERE StatID=?;"
                    Cmd = New OleDbCommand(sSQL, cnn)
                    Cmd.Parameters.AddWithValue("StatID", ID)
                    Cmd.ExecuteNonQuery()

                    sSQL = "DELETE * FROM Statutory WHERE StatID=?;"
                    Cmd = New OleDbCommand(sSQL, cnn)
                    Cmd.Parameters.AddWithValue("StatID", ID)
                    Cmd.ExecuteNonQuery()

                    retVal = True
                End If
            End If

            If cnn IsNot Nothing Then cnn.Close()

        Catch ex As Exception
            If cnn IsNot Nothing Then cnn.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Deleting SSP Details")
        End Try
        Return retVal
    End Function

    '***************** statutory pay  ************************
    Public Sub ListSMPRecForEmployee(lv As ListView, prID As Integer, empID As Integer)
        ' Clearing first leaves the list empty when empID <= 0, when there is no connection, or
        ' when reading fails. Rows are gathered in lvItems and added in one AddRange at the end,
        ' so a failure part-way shows no partial list.
        lv.Items.Clear()
        If empID > 0 Then
            Dim cnn As OleDbConnection = Nothing
            Dim reader As OleDbDataReader = Nothing
            Try
                cnn = Connection()
                If cnn IsNot Nothing Then
                    Dim lvItems As New List(Of ListViewItem)

                    ''NB returns all rec for current employee
                    reader = StatRecsForEmpl(cnn, empID, "SMP")


                    Do While reader.Read()
                        Dim lvItem As New ListViewItem
                        ' StatID goes into both Tag and Name. Name is the ListView key, so callers
                        ' can find an item by StatID.
                        lvItem.Tag = GetText(reader, "StatID")
                        lvItem.Name = lvItem.Tag
                        ' The first column is the SMP start date and the sub-item is the expected
                        ' date of birth, both passed through FormatD.
                        lvItem.Text = FormatD(GetDateString(reader, "IntSMPStartDate"))
                        lvItem.SubItems.Add(FormatD(GetDateString(reader, "ExpectedDOB")))
                        lvItems.Add(lvItem)
                    Loop
                    reader.Close()
                    cnn.Close()
                    lv.Items.AddRange(lvItems.ToArray)
                End If
            Catch ex As Exception
                If reader IsNot Nothing Then _
                    reader.Close()
                If cnn IsNot Nothing Then _
                    cnn.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same listing pattern as the SMP list, for "SAP" records. The columns are the selected period
    ''' start date and the date the match was notified.
    ''' </summary>
    Public Sub ListSAPRecForEmployee(lv As ListView, prID As Integer, empID As Integer)
        lv.Items.Clear()
        If empID > 0 Then
            Dim cnn As OleDbConnection = Nothing
            Dim reader As OleDbDataReader = Nothing
            Try
                cnn = Connection()
                If cnn IsNot Nothing Then
                    Dim lvItems As New List(Of ListViewItem)

                    ''NB returns all rec for current employee
                    reader = StatRecsForEmpl(cnn, empID, "SAP")

                    Do While reader.Read()
                        Dim lvItem As New ListViewItem
                        lvItem.Tag = GetText(reader, "StatID")
                        lvItem.Name = lvItem.Tag
                        lvItem.Text = FormatD(GetDateString(reader, "SelectedPeriodStartDate"))
                        lvItem.SubItems.Add(FormatD(GetDateString(reader, "DateMatchNotified")))
                        lvItems.Add(lvItem)
                    Loop
                    reader.Close()
                    cnn.Close()
                    lv.Items.AddRange(lvItems.ToArray)
                End If
            Catch ex As Exception
                If reader IsNot Nothing Then _
                    reader.Close()
                If cnn IsNot Nothing Then _
                    cnn.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lists "OSPP" records, with the first column saying whether each one was calculated for birth
    ''' or for adoption.
    ''' </summary>
    Public Sub ListOSPPRecForEmployee(lv As ListView, prID As Integer, empID As Integer)
        lv.Items.Clear()
        If empID > 0 Then
            Dim cnn As OleDbConnection = Nothing
            Dim reader As OleDbDataReader = Nothing
            Try
                cnn = Connection()
                If cnn IsNot Nothing Then
                    Dim lvItems As New List(Of ListViewItem)

                    ''NB returns all rec for current employee
                    reader = StatRecsForEmpl(cnn, empID, "OSPP")

                    Do While reader.Read()
                        Dim lvItem As New ListViewItem
                        lvItem.Tag = GetText(reader, "StatID")
                        lvItem.Name = lvItem.Tag

                        'Need to know whether for birth or adoption
                        If SToB(GetText(reader, "CalcForBirth")) = True Then
                            lvItem.Text = "For Birth"
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "StartDate")))
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "ExpectedDOB")))

                        ElseIf SToB(GetText(reader, "CalcForAdpoption")) = True Then
                            lvItem.Text = "For Adoption"
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "StartDate")))
                            ' Adoption rows show the date the match was notified where birth rows
                            ' show the expected date of birth. The second column always holds
                            ' StartDate.
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "DateMatchNotified")))
                        End If

                        lvItems.Add(lvItem)
                    Loop
                    reader.Close()
                    cnn.Close()
                    lv.Items.AddRange(lvItems.ToArray)
                End If
            Catch ex As Exception
                If reader IsNot Nothing Then _
                    reader.Close()
                If cnn IsNot Nothing Then _
                    cnn.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lists "ASPP" records by birth or adoption, like OSPP. Both kinds use SelectedPeriodStartDate
    ''' as the start column. Birth rows use BabyDueDate and adoption rows use DateMatchNotified.
    ''' </summary>
    Public Sub ListASPPRecForEmployee(lv As ListView, prID As Integer, empID As Integer)
        lv.Items.Clear()
        If empID > 0 Then
            Dim cnn As OleDbConnection = Nothing
            Dim reader As OleDbDataReader = Nothing
            Try
                cnn = Connection()
                If cnn IsNot Nothing Then
                    Dim lvItems As New List(Of ListViewItem)

                    ''NB returns all rec for current employee
                    reader = StatRecsForEmpl(cnn, empID, "ASPP")

                    Do While reader.Read()
                        Dim lvItem As New ListViewItem
                        lvItem.Tag = GetText(reader, "StatID")
                        lvItem.Name = lvItem.Tag

                        'Need to know whether for birth or adoption
                        If SToB(GetText(reader, "CalcForBirth")) = True Then
                            lvItem.Text = "For Birth"
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "SelectedPeriodStartDate")))
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "BabyDueDate")))

                        ElseIf SToB(GetText(reader, "CalcForAdpoption")) = True Then
                            lvItem.Text = "For Adoption"
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "SelectedPeriodStartDate")))
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "DateMatchNotified")))
                        End If

                        lvItems.Add(lvItem)
                    Loop
                    reader.Close()
                    cnn.Close()
                    lv.Items.AddRange(lvItems.ToArray)
                End If
            Catch ex As Exception
                If reader IsNot Nothing Then _
                    reader.Close()
                If cnn IsNot Nothing Then _
                    cnn.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lists "ShPP" records with the same column choices as ASPP: SelectedPeriodStartDate, then
    ''' BabyDueDate for birth or DateMatchNotified for adoption.
    ''' </summary>
    Public Sub ListShPPRecForEmployee(lv As ListView, prID As Integer, empID As Integer)
        lv.Items.Clear()
        If empID > 0 Then
            Dim cnn As OleDbConnection = Nothing
            Dim reader As OleDbDataReader = Nothing
            Try
                cnn = Connection()
                If cnn IsNot Nothing Then
                    Dim lvItems As New List(Of ListViewItem)

                    ''NB returns all rec for current employee
                    reader = StatRecsForEmpl(cnn, empID, "ShPP")

                    Do While reader.Read()
                        Dim lvItem As New ListViewItem
                        lvItem.Tag = GetText(reader, "StatID")
                        lvItem.Name = lvItem.Tag

                        'Need to know whether for birth or adoption
                        If SToB(GetText(reader, "CalcForBirth")) = True Then
                            lvItem.Text = "For Birth"
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "SelectedPeriodStartDate")))
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "BabyDueDate")))

                        ElseIf SToB(GetText(reader, "CalcForAdpoption")) = True Then
                            lvItem.Text = "For Adoption"
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "SelectedPeriodStartDate")))
                            lvItem.SubItems.Add(FormatD(GetDateString(reader, "DateMatchNotified")))
                        End If

                        lvItems.Add(lvItem)
                    Loop
                    reader.Close()
                    cnn.Close()
                    lv.Items.AddRange(lvItems.ToArray)
                End If
            Catch ex As Exception
                If reader IsNot Nothing Then _
                    reader.Close()
                If cnn IsNot Nothing Then _
                    cnn.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lists "SSP" records with no birth or adoption split. Each row shows the PIWFrom date and
    ''' then the PIWTo date.
    ''' </summary>
    Public Sub ListSSPRecForEmployee(lv As ListView, prID As Integer, empID As Integer)
        lv.Items.Clear()
        If empID > 0 Then
            Dim cnn As OleDbConnection = Nothing
            Dim reader As OleDbDataReader = Nothing
            Try
                cnn = Connection()
                If cnn IsNot Nothing Then
                    Dim lvItems As New List(Of ListViewItem)

                    ''NB returns all rec for current employee
                    reader = StatRecsForEmpl(cnn, empID, "SSP")

                    Do While reader.Read()
                        Dim lvItem As New ListViewItem
                        lvItem.Tag = GetText(reader, "StatID")
                        lvItem.Name = lvItem.Tag

                        ' Both dates go through GetDateString and then FormatD, the same path the
                        ' other lists use for their date columns.
                        lvItem.Text = FormatD(GetDateString(reader, "PIWFrom"))
                        lvItem.SubItems.Add(FormatD(GetDateString(reader, "PIWTo")))

                        lvItems.Add(lvItem)
                    Loop
                    reader.Close()
                    cnn.Close()
                    lv.Items.AddRange(lvItems.ToArray)
                End If
            Catch ex As Exception
                If reader IsNot Nothing Then _
                    reader.Close()
                If cnn IsNot Nothing Then _
                    cnn.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
#End Region

End Class
