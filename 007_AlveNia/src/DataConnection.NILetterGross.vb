' Reads an employee's earlier payment rows from NILettersV, joined to payments, and turns them
' into letter lists, running totals or one record per row. Every method sends the same kind of
' query: employee pe, PmtDate on or after a start date, PmtDate on or before PaymentDate(Conn, pp)
' only when pp is above 0, and never the row whose PaymentID equals pp, so payment pp itself never
' adds to the figures. Each method takes its connection from Connection and reads the matching
' rows in one pass. It then closes the reader and after that the connection. On error it closes
' whichever of the two is set and rethrows. All methods but GetPrev also show the error text with
' MsgBox before rethrowing.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports SolveTo
Partial Public Class DataConnection
    ''' <summary>
    ''' Collects the letters for employee pe in the period, starting with NIL, by passing each one
    ''' to AddToNIs (the result plus the counters C and CE) and to AddToNIExc (RE). Unlike the other
    ''' methods here, it works out the period start from Dt instead of taking SDt from the caller.
    ''' </summary>
    Function GetNILetters(ByVal Dt As Date, ByVal NIL As String, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByRef C As Integer, ByRef CE As Integer, ByRef RE() As NILettersV) As NILettersV()
        ' The result starts as Nothing and is changed only by AddToNIs. When Connection gives
        ' Nothing, the method returns Nothing and leaves C, CE and RE as the caller passed them.
        GetNILetters = Nothing
        Dim myReader1 As OleDbDataReader = Nothing
        Dim Conn As OleDbConnection = Nothing
        Dim myCommand As OleDbCommand = Nothing
        Try
            Conn = Connection
            ' A Nothing connection skips the whole body without raising an error, so callers get
            ' the default result rather than an exception.
            If Not Conn Is Nothing Then
                ' C and CE are reset before anything is added, so after the call they reflect only
                ' this call's letters and not what the caller passed in.
                C = 0
                CE = 0
                ' NIL is handed to AddToNIs and AddToNIExc before any database row, so it is
                ' included even when the query returns no rows.
                AddToNIs(GetNILetters, NIL, C, CE)
                AddToNIExc(RE, NIL)
                Dim SDt As Date
                ' The other methods take SDt as given. Here it comes from Dt through
                ' GetTaxYrStartDate.
                SDt = GetTaxYrStartDate(Dt)
                Dim PmtDate As String = ""
                ' With pp above 0, the period runs from the start date to the date of payment pp.
                ' With pp at 0 or below, there is no upper date limit, so every payment from the
                ' start date onward is read.
                If pp > 0 Then
                    ' PaymentDate runs on the same connection before the main command is built.
                    ' Its String result is bound as the upper date limit.
                    PmtDate = PaymentDate(Conn, pp)
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;", Conn)
                    ' OleDb binds ? placeholders by position, not by name. The bracketed names are
                    ' only labels, so the AddWithValue calls must stay in the same order as the ?
                    ' marks in the SQL text.
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentDate]", PmtDate)
                    ' The PaymentID test leaves out payment pp itself. Another payment dated the
                    ' same day as pp still counts.
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                Else
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    ' This query has only three placeholders, so no date limit is bound and pp
                    ' fills the third ? for the PaymentID test.
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                End If
                ' No Open call appears in this file, so the connection from Connection must
                ' already be open for ExecuteReader to run.
                myReader1 = myCommand.ExecuteReader()
                Dim ST As String
                Do While myReader1.Read()
                    ' Each row's letter is passed on in turn. A letter used on several payments
                    ' therefore reaches AddToNIs and AddToNIExc once per row.
                    ST = GetText(myReader1, "Letter")
                    AddToNIs(GetNILetters, ST, C, CE)
                    AddToNIExc(RE, ST)
                Loop
                ' The reader is closed before the connection. On this success path the Catch block
                ' does not run, so these two lines are the only cleanup.
                myReader1.Close()
                If Not Conn Is Nothing Then Conn.Close()
            End If
        Catch Excep As Exception
            If Not myReader1 Is Nothing Then myReader1.Close()
            If Not Conn Is Nothing Then Conn.Close()
            ' The error is shown to the user and then passed on to the caller.
            MsgBox(Excep.Message)
            ' A bare Throw rethrows the same exception and keeps its original stack trace.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Adds the banded amounts and the contributions of every matching row into the ByRef totals.
    ''' The query has no letter condition, so rows of all letters are summed together.
    ''' </summary>
    Sub GrossPreValsNoLtr(ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal SDt As Date, ByRef p_LEL As Decimal, ByRef p_LELtoST As Decimal, ByRef p_STtoPT As Decimal, ByRef p_LELtoPT As Decimal, ByRef p_UAP As Decimal, ByRef p_UEL As Decimal, ByRef p_OverUEL As Decimal, ByRef p_EmrConts As Decimal, ByRef p_EmeConts As Decimal, ByRef p_PTtoFUST As Decimal, ByRef p_FUSTtoUEL As Decimal, ByRef p_ST As Decimal, ByRef p_STtoLEL As Decimal)
        ' Assigning Nothing to a Decimal sets it to 0. Every total therefore starts at zero,
        ' whatever the caller passed, and stays zero when Connection gives Nothing or no rows
        ' match.
        p_LEL = Nothing
        p_LELtoST = Nothing
        p_STtoPT = Nothing
        p_LELtoPT = Nothing
        p_UAP = Nothing
        p_UEL = Nothing
        p_OverUEL = Nothing
        p_EmrConts = Nothing
        p_EmeConts = Nothing
        p_PTtoFUST = Nothing
        p_FUSTtoUEL = Nothing
        p_ST = Nothing
        p_STtoLEL = Nothing
        Dim myReader1 As OleDbDataReader = Nothing
        Dim Conn As OleDbConnection = Nothing
        Dim myCommand As OleDbCommand = Nothing
        Try
            Conn = Connection
            If Not Conn Is Nothing Then
                Dim PmtDate As String = ""
                If pp > 0 Then
                    ' The date of pp sets the upper limit. The caller's SDt, not a date derived
                    ' here, sets the lower one.
                    PmtDate = PaymentDate(Conn, pp)
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentDate]", PmtDate)
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                Else
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                End If
                myReader1 = myCommand.ExecuteReader()
                ' Each row adds to all thirteen totals at once. For example, two rows with LEL
                ' 120.00 and 80.00 leave p_LEL at 200.00.
                Do While myReader1.Read()
                    p_LEL += CDecS(GetText(myReader1, "LEL"))
                    p_LELtoST += CDecS(GetText(myReader1, "LELtoST"))
                    p_STtoPT += CDecS(GetText(myReader1, "STtoPT"))
                    p_LELtoPT += CDecS(GetText(myReader1, "LELtoPT"))
                    ' p_UAP is fed from the PTtoUAP column, and on the next line p_UEL is fed from
                    ' UAPtoUEL. These outputs are named differently from their columns, so keep
                    ' this mapping when adding or renaming outputs.
                    p_UAP += CDecS(GetText(myReader1, "PTtoUAP"))
                    p_UEL += CDecS(GetText(myReader1, "UAPtoUEL"))
                    p_OverUEL += CDecS(GetText(myReader1, "OverUEL"))
                    p_EmrConts += CDecS(GetText(myReader1, "EmrConts"))
                    p_EmeConts += CDecS(GetText(myReader1, "EmeConts"))
                    p_PTtoFUST += CDecS(GetText(myReader1, "PTtoFUST"))
                    p_FUSTtoUEL += CDecS(GetText(myReader1, "FUSTtoUEL"))
                    p_ST += CDecS(GetText(myReader1, "ST"))
                    p_STtoLEL += CDecS(GetText(myReader1, "STtoLEL"))
                Loop
                myReader1.Close()
                If Not Conn Is Nothing Then Conn.Close()
            End If
        Catch Excep As Exception
            ' If the failure happens partway through the rows, the ByRef totals keep the partial
            ' sums reached so far when the exception leaves the method.
            If Not myReader1 Is Nothing Then myReader1.Close()
            If Not Conn Is Nothing Then Conn.Close()
            MsgBox(Excep.Message)
            Throw
        End Try
    End Sub
    Function GrossPlusCurrToDate(ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal SDt As Date, ByVal CurPay As Decimal, ByVal NIL As String) As Decimal
        ' Nothing sets the Decimal result to 0. With no rows, or when Connection gives Nothing,
        ' the method returns CurPay alone.
        GrossPlusCurrToDate = Nothing
        Dim myReader1 As OleDbDataReader = Nothing
        Dim Conn As OleDbConnection = Nothing
        Dim myCommand As OleDbCommand = Nothing
        Try
            Conn = Connection
            If Not Conn Is Nothing Then
                Dim PmtDate As String = ""
                If pp > 0 Then
                    PmtDate = PaymentDate(Conn, pp)
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentDate]", PmtDate)
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                Else
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                End If
                myReader1 = myCommand.ExecuteReader()
                Do While myReader1.Read()
                    ' The function's own name holds the running total inside the loop. The Return
                    ' below reads that total and adds CurPay once, after the reader and connection
                    ' are closed.
                    GrossPlusCurrToDate += CDecS(GetText(myReader1, "GrossForNI"))
                Loop
                myReader1.Close()
                If Not Conn Is Nothing Then Conn.Close()
            End If
        Catch Excep As Exception
            If Not myReader1 Is Nothing Then myReader1.Close()
            If Not Conn Is Nothing Then Conn.Close()
            MsgBox(Excep.Message)
            ' After Throw the Return below is never reached, so nothing is returned on failure.
            Throw
        End Try
        ' CurPay is added to the sum of earlier payments. For example, earlier payments of
        ' 1200.50 and 800.00 with CurPay 950.00 give 2950.50.
        Return GrossPlusCurrToDate + CurPay
    End Function
    ''' <summary>
    ''' Same total as GrossPlusCurrToDate but without the current pay. It is 0 when no rows match.
    ''' </summary>
    Function GrossToDate(ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal SDt As Date) As Decimal
        ' Because the total starts at 0, a missing connection and an empty row set both return 0
        ' and cannot be told apart from the result.
        GrossToDate = Nothing
        Dim myReader1 As OleDbDataReader = Nothing
        Dim Conn As OleDbConnection = Nothing
        Dim myCommand As OleDbCommand = Nothing
        Try
            Conn = Connection
            If Not Conn Is Nothing Then
                Dim PmtDate As String = ""
                If pp > 0 Then
                    PmtDate = PaymentDate(Conn, pp)
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentDate]", PmtDate)
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                Else
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                End If
                myReader1 = myCommand.ExecuteReader()
                Do While myReader1.Read()
                    ' Rows flagged with DefermentRefunds are included here. GrossToDateNoDed is
                    ' the variant that leaves them out.
                    GrossToDate += CDecS(GetText(myReader1, "GrossForNI"))
                Loop
                myReader1.Close()
                If Not Conn Is Nothing Then Conn.Close()
            End If
        Catch Excep As Exception
            If Not myReader1 Is Nothing Then myReader1.Close()
            If Not Conn Is Nothing Then Conn.Close()
            MsgBox(Excep.Message)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Works like GrossToDate, but the database matches the letter: NILetter is bound to an extra
    ''' placeholder, so only rows whose Letter equals it are summed. For example, rows of letter A
    ''' for 300.00 and letter B for 200.00 with NILetter A give 300.00.
    ''' </summary>
    Function GrossToDateForNILetter(ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal SDt As Date, ByVal NILetter As String) As Decimal
        GrossToDateForNILetter = Nothing
        Dim myReader1 As OleDbDataReader = Nothing
        Dim Conn As OleDbConnection = Nothing
        Dim myCommand As OleDbCommand = Nothing
        Try
            Conn = Connection
            If Not Conn Is Nothing Then
                Dim PmtDate As String = ""
                If pp > 0 Then
                    PmtDate = PaymentDate(Conn, pp)
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>? AND NILettersV.Letter=?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentDate]", PmtDate)
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                    ' NILetter is bound last because its ? is the last one in the SQL text. Moving
                    ' it before pp would compare the letter against PaymentID instead.
                    myCommand.Parameters.AddWithValue("[NILetter]", NILetter)
                Else
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>? AND NILettersV.Letter=?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                    ' Without a date limit there are four placeholders, so NILetter takes the
                    ' fourth place.
                    myCommand.Parameters.AddWithValue("[NILetter]", NILetter)
                End If
                myReader1 = myCommand.ExecuteReader()
                Do While myReader1.Read()
                    ' An empty NILetter still goes into the SQL condition. The Ltr argument of
                    ' GrossToDateNoDed differs: there an empty string turns the letter test off.
                    GrossToDateForNILetter += CDecS(GetText(myReader1, "GrossForNI"))
                Loop
                myReader1.Close()
                If Not Conn Is Nothing Then Conn.Close()
            End If
        Catch Excep As Exception
            If Not myReader1 Is Nothing Then myReader1.Close()
            If Not Conn Is Nothing Then Conn.Close()
            MsgBox(Excep.Message)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sums GrossForNI only over rows whose DefermentRefunds value SToB turns into False. For
    ''' example, a row of 500.00 with the flag false and one of 150.00 with the flag true give
    ''' 500.00.
    ''' </summary>
    Public Function GrossToDateNoDed(ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal SDt As Date) As Decimal
        GrossToDateNoDed = Nothing
        Dim myReader1 As OleDbDataReader = Nothing
        Dim Conn As OleDbConnection = Nothing
        Dim myCommand As OleDbCommand = Nothing
        Try
            Conn = Connection
            If Not Conn Is Nothing Then
                Dim PmtDate As String = ""
                If pp > 0 Then
                    PmtDate = PaymentDate(Conn, pp)
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentDate]", PmtDate)
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                Else
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                End If
                myReader1 = myCommand.ExecuteReader()
                Do While myReader1.Read()
                    ' The flag is tested in code, not in the SQL, so every matching row is still
                    ' read and each DefermentRefunds value goes through SToB.
                    If Not SToB(GetText(myReader1, "DefermentRefunds")) Then GrossToDateNoDed += CDecS(GetText(myReader1, "GrossForNI"))
                Loop
                myReader1.Close()
                If Not Conn Is Nothing Then Conn.Close()
            End If
        Catch Excep As Exception
            If Not myReader1 Is Nothing Then myReader1.Close()
            If Not Conn Is Nothing Then Conn.Close()
            MsgBox(Excep.Message)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same total as the four-argument overload, but it can also keep only the rows of one letter,
    ''' and it tests that letter only after the deferment check. An empty Ltr turns the letter test
    ''' off, giving the same result as the other overload.
    ''' </summary>
    Public Function GrossToDateNoDed(ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal SDt As Date, ByVal Ltr As String) As Decimal
        GrossToDateNoDed = Nothing
        Dim myReader1 As OleDbDataReader = Nothing
        Dim Conn As OleDbConnection = Nothing
        Dim myCommand As OleDbCommand = Nothing
        Try
            Conn = Connection
            If Not Conn Is Nothing Then
                Dim PmtDate As String = ""
                If pp > 0 Then
                    PmtDate = PaymentDate(Conn, pp)
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentDate]", PmtDate)
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                Else
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                End If
                myReader1 = myCommand.ExecuteReader()
                Do While myReader1.Read()
                    If Not SToB(GetText(myReader1, "DefermentRefunds")) Then
                        ' The letter is tested in code with VB string inequality rather than in
                        ' the SQL, so any difference in the stored text, such as trailing spaces,
                        ' makes the row skip.
                        If Ltr <> "" Then
                            ' Continue Do moves to the next row before the add, so a row of
                            ' another letter adds nothing. With Ltr A and unflagged rows A 400.00,
                            ' B 250.00 and A 100.00, the result is 500.00.
                            If Ltr <> GetText(myReader1, "Letter") Then Continue Do
                        End If
                        GrossToDateNoDed += CDecS(GetText(myReader1, "GrossForNI"))
                    End If
                Loop
                myReader1.Close()
                If Not Conn Is Nothing Then Conn.Close()
            End If
        Catch Excep As Exception
            If Not myReader1 Is Nothing Then myReader1.Close()
            If Not Conn Is Nothing Then Conn.Close()
            MsgBox(Excep.Message)
            Throw
        End Try
    End Function
    Function GetPrev(ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal SDt As Date) As NITotal()
        ' The result starts as Nothing and is changed only through AddToNITs, so it stays Nothing
        ' when no rows match or Connection gives Nothing.
        GetPrev = Nothing
        Dim myReader1 As OleDbDataReader = Nothing
        Dim Conn As OleDbConnection = Nothing
        Dim myCommand As OleDbCommand = Nothing
        Try
            Conn = Connection
            If Not Conn Is Nothing Then
                Dim PmtDate As String = ""
                If pp > 0 Then
                    PmtDate = PaymentDate(Conn, pp)
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentDate]", PmtDate)
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                Else
                    myCommand = New OleDbCommand("SELECT NILettersV.* " & _
                    "FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID " & _
                    "WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;", Conn)
                    myCommand.Parameters.AddWithValue("[employeeID]", pe)
                    myCommand.Parameters.AddWithValue("[StartDate]", FormatXD(SDt))
                    myCommand.Parameters.AddWithValue("[PaymentID]", pp)
                End If
                myReader1 = myCommand.ExecuteReader()
                Do While myReader1.Read()
                    ' Each matching row makes one AddToNITs call, in reader order. The argument
                    ' order must match AddToNITs' parameter list: SCON and Letter go as text, the
                    ' flag goes through SToB and every amount goes through CDecS.
                    AddToNITs(GetPrev, GetText(myReader1, "SCON") _
                    , GetText(myReader1, "Letter") _
                    , CDecS(GetText(myReader1, "GrossForNI")) _
                    , CDecS(GetText(myReader1, "EmrConts")) _
                    , CDecS(GetText(myReader1, "EmeConts")) _
                    , SToB(GetText(myReader1, "DefermentRefunds")) _
                    , CDecS(GetText(myReader1, "LEL")) _
                    , CDecS(GetText(myReader1, "LELtoST")) _
                    , CDecS(GetText(myReader1, "LELtoPT")) _
                    , CDecS(GetText(myReader1, "STtoPT")) _
                    , CDecS(GetText(myReader1, "PTtoUAP")) _
                    , CDecS(GetText(myReader1, "UAPtoUEL")) _
                    , CDecS(GetText(myReader1, "overUEL")) _
                    , CDecS(GetText(myReader1, "PTtoFUST")) _
                    , CDecS(GetText(myReader1, "FUSTtoUEL")) _
                    , CDecS(GetText(myReader1, "ST")) _
                    , CDecS(GetText(myReader1, "STtoLEL")))
                Loop
                myReader1.Close()
                If Not Conn Is Nothing Then Conn.Close()
            End If
        Catch Excep As Exception
            If Not myReader1 Is Nothing Then myReader1.Close()
            If Not Conn Is Nothing Then Conn.Close()
            ' Unlike the other methods here, this one passes the error on to the caller without a
            ' message, after the reader and the connection have been closed.
            Throw Excep
        End Try
    End Function
End Class
