' Wraps an Access database opened through the Jet OLE DB provider and supplies payroll queries and
' text helpers to the rest of the partial class. Each read of Connection builds a connection
' string from the path and password fields and opens a new connection, which Opencon hands out
' inside a ConnectionObj. The query members take that open connection as their DB argument rather
' than opening their own. Count queries catch errors and return zero, and the list queries return
' an open data reader that the caller must read and close. The AddToNI helpers grow arrays passed
' ByRef, merging entries that share a letter.
Imports SolveTo
Imports System.Data
Imports System.Data.OleDb
Partial Public Class DataConnection

    Protected m_Path As String
    Protected m_TestMode As Boolean = False
    Protected m_Password As String
    Public Property Password() As String
        Get
            Return Me.m_Password
        End Get
        Set(ByVal Value As String)
            Me.m_Password = Value
        End Set
    End Property
    Public Property TestMode() As Boolean
        Get
            Return Me.m_TestMode
        End Get
        Set(ByVal Value As Boolean)
            Me.m_TestMode = Value
        End Set
    End Property
    Public Property Path() As String
        Get
            Return Me.m_Path
        End Get
        Set(ByVal Value As String)
            Me.m_Path = Value
        End Set

    End Property
    ''' <summary>
    ''' Rebuilt on every read, so changes to Path or Password after construction apply to the next
    ''' connection opened. The password key is added only when the password is non-empty, so an
    ''' empty password gives a string with just Provider and Data Source.
    ''' </summary>
    Private ReadOnly Property ConStr() As String
        Get
            Dim CSB As New OleDb.OleDbConnectionStringBuilder

            CSB.DataSource = Path
            CSB.Provider = "Microsoft.Jet.Oledb.4.0"
            If Me.m_Password <> "" Then
                CSB.Item("Jet OLEDB:Database Password") = m_Password
            End If
            Return CSB.ConnectionString
        End Get
    End Property

    Private NESTCon As OleDb.OleDbConnection
    ''' <summary>
    ''' Each read opens a new connection that the caller owns and must close. If opening fails, the
    ''' error text is shown in a message box and Nothing is returned.
    ''' </summary>
    Private ReadOnly Property Connection() As OleDb.OleDbConnection
        Get
            Try
                Dim t As New OleDb.OleDbConnection(Me.ConStr)
                t.Open()
                Return t
            Catch ex As Exception
                MsgBox(ex.Message)
                Return Nothing
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Only stores the path and password; no connection is opened until Connection or Opencon is
    ''' used.
    ''' </summary>
    Public Sub New(ByVal Pth As String, ByVal Pwd As String)
        Me.m_Password = Pwd
        Me.m_Path = Pth
    End Sub

    Public Sub Open()


    End Sub

    Public Sub Close()


    End Sub

    ''' <summary>
    ''' Con ends up holding either an open connection or Nothing when opening failed, so callers
    ''' must check it before use.
    ''' </summary>
    Public Function Opencon() As ConnectionObj
        Dim tc As New ConnectionObj

        tc.Con = Me.Connection
        Return tc
    End Function
    Default Friend ReadOnly Property IDENTITY(ByVal DB As OleDb.OleDbConnection) As String
        Get
            Dim ID As String = ""



            Try
                Dim Cmd As New OleDbCommand("SELECT @@IDENTITY AS ID", DB)
                Dim DTR As OleDbDataReader
                DTR = Cmd.ExecuteReader
                If Not DTR.IsClosed Then
                    If DTR.Read Then
                        ID = Me.GetData(DTR, "ID")
                    End If
                    DTR.Close()
                End If
            Catch ex As Exception

            End Try
            Return ID
        End Get
    End Property

    ''' <summary>
    ''' The GROUP BY on payroll and submitted flag, with HAVING on both, leaves at most one row: the
    ''' count of unsubmitted payments for prID. When the payroll has none, no row comes back and the
    ''' result stays 0; errors also give 0.
    ''' </summary>
    Private ReadOnly Property NumberOfRecordsToSubnmit(ByVal DB As OleDb.OleDbConnection, ByVal prID As Long) As Long
        Get
            Dim NoR As Long = 0L
            Dim Cmd As OleDbCommand = New OleDb.OleDbCommand("SELECT Count(payments.paymentID) AS NoRec FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID GROUP BY employees.payrollID, payments.FPSSubmitted HAVING (((employees.payrollID)=?) AND ((payments.FPSSubmitted)=False));", DB)
            ' OleDb binds parameters by position, not by name, so the order of AddWithValue calls
            ' must match the order of the ? placeholders.
            Cmd.Parameters.AddWithValue("[prID]", prID)
            Try
                Dim DR As OleDb.OleDbDataReader = Cmd.ExecuteReader
                If DR.Read Then
                    NoR = CLongS(Me.GetData(DR, "NoRec"))
                End If
                DR.Close()
            Catch ex As Exception
                NoR = 0
            End Try
            Return NoR
        End Get
    End Property

    ''' <summary>
    ''' Same grouping as NumberOfRecordsToSubnmit without the submitted flag, so it counts every
    ''' payment of employees in the payroll; no rows or an error give 0.
    ''' </summary>
    Private ReadOnly Property NumberOfPayments(ByVal DB As OleDb.OleDbConnection, ByVal prID As Long) As Long
        Get
            Dim NoR As Long = 0L

            Dim Cmd As OleDbCommand = New OleDb.OleDbCommand("SELECT Count(payments.paymentID) AS NoRec FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID GROUP BY employees.payrollID HAVING ((employees.payrollID)=?);", DB)
            Cmd.Parameters.AddWithValue("[prID]", prID)
            Try
                Dim DR As OleDb.OleDbDataReader = Cmd.ExecuteReader
                If DR.Read Then
                    NoR = CLongS(Me.GetData(DR, "NoRec"))
                End If
                DR.Close()
            Catch ex As Exception
                NoR = 0
            End Try
            Return NoR
        End Get
    End Property
    ''' <summary>
    ''' App and Clm each act as three-way filters: an empty string matches a null or empty column,
    ''' otherwise the result of SToB picks 'Y' or 'N'. For example App "" and a true Clm give WHERE
    ''' (ISNULL(EAApplicable) OR EAApplicable='') AND EAClaimed='Y'. Only fixed text is joined into
    ''' the SQL, never the arguments themselves. The open reader is returned for the caller to
    ''' close.
    ''' </summary>
    Private ReadOnly Property AnnNicEAPR(ByVal DB As OleDb.OleDbConnection, ByVal App As String, ByVal Clm As String) As OleDbDataReader
        Get
            Dim ApQ As String = ""
            Dim ClQ As String = ""
            If App = "" Then
                ApQ = "(ISNULL(EAApplicable) OR EAApplicable='')"
            ElseIf SToB(App) Then
                ApQ = "EAApplicable = 'Y'"
            Else
                ApQ = "EAApplicable = 'N'"
            End If
            If Clm = "" Then
                ClQ = "(ISNULL(EAClaimed) OR EAClaimed='')"
            ElseIf SToB(Clm) Then
                ClQ = "EAClaimed = 'Y'"
            Else
                ClQ = "EAClaimed = 'N'"
            End If
            Dim Cmd As OleDbCommand = New OleDb.OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE " & ApQ & " AND " & ClQ & " ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef;", DB)
            AnnNicEAPR = Cmd.ExecuteReader
        End Get
    End Property

    ''' <summary>
    ''' Looks up employee IDs in one payroll in stages: by PayID first; when more than one employee
    ''' matches and a NINO is given, by PayID and NINO together; and when the count is still zero,
    ''' by NINO alone. For example, a PayID shared by three employees plus a NINO matching one of
    ''' them returns a one-element array. A PayID matching two employees with a blank NINO returns
    ''' both. Nothing is returned when nothing matches or both keys are blank.
    ''' </summary>
    Private Function TaxcodeMatchs(ByVal Con As OleDbConnection, ByVal prID As Long, ByVal NINO As String, ByVal PAyID As String) As Long()

        Dim RText As Long()
        Dim DR As OleDbDataReader = Nothing
        Try
            Dim Q As String
            Dim Cnt As Integer = 0
            If Trim(PAyID) <> "" Or Trim(NINO) <> "" Then
                If Trim(PAyID) <> "" Then
                    Q = "SELECT EmployeeID FROM Employees WHERE PayrollID=? AND PayID=?"
                    Dim Cmd As New OleDbCommand(Q, Con)
                    Cmd.Parameters.AddWithValue("prID", prID)
                    Cmd.Parameters.AddWithValue("PAyID", Trim(PAyID))

                    DR = Cmd.ExecuteReader
                    While DR.Read
                        ' Grows the array by one element per row, so its length always equals Cnt.
                        ReDim Preserve RText(Cnt)
                        RText(Cnt) = CDecL(Me.GetData(DR, "EmployeeID"))
                        Cnt += 1

                    End While
                    DR.Close()
                    If Cnt > 1 And Trim(NINO) <> "" Then
                        Cnt = 0
                        ' Clears the PayID-only matches so the narrower search replaces them
                        ' instead of appending to them.
                        RText = Nothing
                        Q = "SELECT EmployeeID FROM Employees WHERE PayrollID=? AND PayID=? AND NINO=?"
                        Cmd = New OleDbCommand(Q, Con)
                        Cmd.Parameters.AddWithValue("prID", prID)
                        Cmd.Parameters.AddWithValue("PAyID", Trim(PAyID))
                        Cmd.Parameters.AddWithValue("NINO", Trim(NINO))

                        DR = Cmd.ExecuteReader
                        While DR.Read
                            ReDim Preserve RText(Cnt)
                            RText(Cnt) = CDecL(Me.GetData(DR, "EmployeeID"))
                            Cnt += 1

                        End While
                        DR.Close()


                    End If
                End If
                ' Cnt is zero here when PayID was blank, matched nobody, or the PayID plus NINO
                ' search found nobody, so NINO alone is the last resort.
                If Trim(NINO) <> "" And Cnt = 0 Then
                    Q = "SELECT EmployeeID FROM Employees WHERE PayrollID=? AND NINO=?"
                    Dim Cmd As New OleDbCommand(Q, Con)
                    Cmd.Parameters.AddWithValue("prID", prID)
                    Cmd.Parameters.AddWithValue("NINO", Trim(NINO))

                    DR = Cmd.ExecuteReader
                    While DR.Read
                        ReDim Preserve RText(Cnt)
                        RText(Cnt) = CDecL(Me.GetData(DR, "EmployeeID"))
                        Cnt += 1

                    End While
                    DR.Close()
                End If

            End If


        Catch ex As Exception
            ' On error the open reader is closed and the message shown; whatever IDs were gathered
            ' before the failure are still returned.
            If Not DR Is Nothing Then
                DR.Close()
            End If
            MsgBox(ex.Message)
        End Try
        Return RText
    End Function
    ''' <summary>
    ''' Counts payments in the payroll dated on or after TYSD. The date is passed as yyyy-MM-dd text
    ''' rather than as a DateTime value. Errors give 0.
    ''' </summary>
    Private ReadOnly Property NumberOfSubmittedRecords(ByVal DB As OleDb.OleDbConnection, ByVal prID As Long, ByVal TYSD As DateTime) As Long
        Get
            Dim NoR As Long = 0L

            Dim Cmd As OleDbCommand = New OleDb.OleDbCommand("SELECT Count(payments.paymentID) AS NoOfSub FROM payments INNER JOIN employees ON payments.employeeID = employees.employeeID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=?));", DB)
            Cmd.Parameters.AddWithValue("[prID]", prID)
            Cmd.Parameters.AddWithValue("[TYSD]", Format(TYSD, "yyyy-MM-dd"))
            Try
                Dim DR As OleDb.OleDbDataReader = Cmd.ExecuteReader
                If DR.Read Then
                    NoR = CLongS(Me.GetData(DR, "NoOfSub"))
                End If
                DR.Close()
            Catch ex As Exception
                NoR = 0
            End Try

            Return NoR
        End Get
    End Property
    ''' <summary>
    ''' Same count as NumberOfSubmittedRecords but for a single employee, so no join to employees is
    ''' needed.
    ''' </summary>
    Private ReadOnly Property EmpNumberOfSubmittedRecords(ByVal DB As OleDb.OleDbConnection, ByVal empID As Long, ByVal TYSD As DateTime) As Long
        Get
            Dim NoR As Long = 0L

            Dim Cmd As OleDbCommand = New OleDb.OleDbCommand("SELECT Count(payments.paymentID) AS NoOfSub FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?));", DB)
            Cmd.Parameters.AddWithValue("[empID]", empID)
            Cmd.Parameters.AddWithValue("[TYSD]", Format(TYSD, "yyyy-MM-dd"))
            Try
                Dim DR As OleDb.OleDbDataReader = Cmd.ExecuteReader
                If DR.Read Then
                    NoR = CLongS(Me.GetData(DR, "NoOfSub"))
                End If
                DR.Close()
            Catch ex As Exception
                NoR = 0
            End Try

            Return NoR
        End Get
    End Property
    ''' <summary>
    ''' Adds Ltr to R only when no entry already has that letter. C counts each new distinct letter
    ''' and CE counts only new letters other than J and L; duplicates leave both untouched. For
    ''' example, R holding A and calls with A, J and B leave R as A, J, B with C up by 2 and CE up
    ''' by 1. A Nothing array becomes a one-element array.
    ''' </summary>
    Private Sub AddToNIs(ByRef R() As NILettersV, ByVal Ltr As String, ByRef C As Integer, ByRef CE As Integer)
        Dim Indx As Integer = 0
        Dim I As Integer = 0
        Dim Add As Boolean = True

        If Not R Is Nothing Then
            Indx = UBound(R) + 1
            For I = 0 To UBound(R)
                If R(I).Letter = Ltr Then
                    Add = False
                    Indx = I
                    Exit For
                End If
            Next
        End If
        If Add Then
            ReDim Preserve R(Indx)
            R(Indx) = New NILettersV(Ltr)
            C += 1
            If Ltr <> "J" And Ltr <> "L" Then CE += 1
        End If
    End Sub
    ''' <summary>
    ''' Same de-duplicating append as AddToNIs but with no counters, and letters J and L are never
    ''' added.
    ''' </summary>
    Private Sub AddToNIExc(ByRef R() As NILettersV, ByVal Ltr As String)
        Dim Indx As Integer = 0
        Dim I As Integer = 0
        Dim Add As Boolean = True
        If Ltr <> "J" And Ltr <> "L" Then
            If Not R Is Nothing Then
                Indx = UBound(R) + 1
                For I = 0 To UBound(R)
                    If R(I).Letter = Ltr Then
                        Add = False
                        Indx = I
                        Exit For
                    End If
                Next
            End If
            If Add Then
                ReDim Preserve R(Indx)
                R(Indx) = New NILettersV(Ltr)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Keeps one running total per letter, skipping J and L. The first call for a letter creates
    ''' the entry from the given values, and later calls add each value to the matching field. SCON
    ''' is set only when the entry is created, so a different SCON on later calls is ignored.
    ''' </summary>
    Private Sub AddToNITs(ByRef RV() As NITotal, ByVal SCON As String, ByVal Ltr As String, ByVal GP As Decimal, ByVal TE As Decimal, ByVal EC As Decimal, ByVal Def As Boolean, ByVal LEL As Decimal, ByVal LELtoST As Decimal, ByVal LELtoPT As Decimal, ByVal STtoPT As Decimal, ByVal UAP As Decimal, ByVal UEL As Decimal, ByVal OverUEL As Decimal, ByVal PTtoFUST As Decimal, ByVal FUSTtoUEL As Decimal, ByVal ST As Decimal, ByVal STtoLEL As Decimal)
        Dim Indx As Integer = 0
        Dim I As Integer = 0
        Dim Add As Boolean = True
        ' When Def is true, the gross pay counts towards GrossPayForNI but not
        ' GrossPayForNIExcDef; for example GP 500 with Def true adds 500 to the first and 0 to the
        ' second.
        Dim GPE As Decimal = IIf(Def, 0D, GP)
        If Ltr <> "J" And Ltr <> "L" Then
            If Not RV Is Nothing Then
                Indx = UBound(RV) + 1
                For I = 0 To UBound(RV)
                    If RV(I).NILetter = Ltr Then
                        Add = False
                        Indx = I
                        Exit For
                    End If
                Next
            End If
            If Add Then
                ReDim Preserve RV(Indx)
                RV(Indx) = New NITotal
                RV(Indx).SCON = SCON
                RV(Indx).NILetter = Ltr
                RV(Indx).GrossPayForNI = GP
                RV(Indx).TotalEmpNICInPd = TE
                RV(Indx).EmpeeContribnsInPd = EC
                RV(Indx).GrossPayForNIExcDef = GPE
                RV(Indx).LEL = LEL
                RV(Indx).LELtoST = LELtoST
                RV(Indx).LELtoPT = LELtoPT
                RV(Indx).STtoPT = STtoPT
                RV(Indx).UAP = UAP
                RV(Indx).UEL = UEL
                RV(Indx).OverUEL = OverUEL
                RV(Indx).PTtoFUST = PTtoFUST
                RV(Indx).FUSTtoUEL = FUSTtoUEL
                RV(Indx).ST = ST
                RV(Indx).STtoLEL = STtoLEL
            Else
                RV(Indx).GrossPayForNI += GP
                RV(Indx).TotalEmpNICInPd += TE
                RV(Indx).EmpeeContribnsInPd += EC
                RV(Indx).GrossPayForNIExcDef += GPE
                RV(Indx).LEL += LEL
                RV(Indx).LELtoST += LELtoST
                RV(Indx).LELtoPT += LELtoPT
                RV(Indx).STtoPT += STtoPT
                RV(Indx).UAP += UAP
                RV(Indx).UEL += UEL
                RV(Indx).OverUEL += OverUEL
                RV(Indx).PTtoFUST += PTtoFUST
                RV(Indx).FUSTtoUEL += FUSTtoUEL
                RV(Indx).ST += ST
                RV(Indx).STtoLEL += STtoLEL
            End If
        End If
    End Sub
    ''' <summary>
    ''' Puts the name first, then each non-empty address line on its own line, with no blank lines
    ''' for empty parts. The postcode is added when present; C is used only when the postcode is
    ''' empty, never both.
    ''' </summary>
    Private Function BuildAddress(ByVal PTNI As String, ByVal T As String, ByVal F1 As String, ByVal F2 As String, ByVal I As String, ByVal S As String, ByVal A1 As String, ByVal A2 As String, ByVal A3 As String, ByVal A4 As String, ByVal pc As String, ByVal C As String) As String
        Dim R As String = Me.BuildName(PTNI, T, F1, F2, I, S)
        R &= IIf(R <> "" And A1 <> "", vbCrLf, "") & A1
        R &= IIf(R <> "" And A2 <> "", vbCrLf, "") & A2
        R &= IIf(R <> "" And A3 <> "", vbCrLf, "") & A3
        R &= IIf(R <> "" And A4 <> "", vbCrLf, "") & A4
        If pc <> "" Then
            R &= IIf(R <> "", vbCrLf, "") & pc
        ElseIf C <> "" Then
            R &= IIf(R <> "", vbCrLf, "") & C
        End If
        Return R
    End Function
    Private Function BuildName(ByVal PTNI As String, ByVal T As String, ByVal F1 As String, ByVal F2 As String, ByVal I As String, ByVal S As String) As String
        Dim R As String
        If Not SToB(PTNI) Then
            Dim FN As String = F1 & IIf(F1 <> "" And F2 <> "", " ", "") & F2
            If FN = "" Then FN = I
            Dim SN As String = S
            Dim Full As String = T & IIf(T <> "" And FN <> "", " ", "") & FN
            Full &= IIf(Full <> "" And SN <> "", " ", "") & SN
            R = Full
        Else
            R = S
        End If
        Return R
    End Function
    ''' <summary>
    ''' Like BuildName but without the title. FS true gives "forenames surname", and false gives
    ''' "surname, forenames", with the comma only when both parts exist.
    ''' </summary>
    Private Function BuildFullName(ByVal PTNI As String, ByVal T As String, ByVal F1 As String, ByVal F2 As String, ByVal I As String, ByVal S As String, ByVal FS As Boolean) As String
        Dim R As String
        If Not SToB(PTNI) Then
            Dim FN As String = F1 & IIf(F1 <> "" And F2 <> "", " ", "") & F2
            If FN = "" Then FN = I
            Dim SN As String = S
            If FS Then
                R = FN & IIf(FN <> "" And SN <> "", " ", "") & SN
            Else
                R = SN & IIf(FN <> "" And SN <> "", ", ", "") & FN
            End If
        Else
            R = S
        End If
        Return R
    End Function
    ''' <summary>
    ''' Appends one condition with a ? placeholder: the first starts the clause with WHERE, later
    ''' ones are joined with AND, and an empty N leaves the clause unchanged. For example,
    ''' AddQry("", "Name", "LIKE") gives " WHERE Name LIKE ?", and passing that with "Ref" and "="
    ''' gives " WHERE Name LIKE ? AND Ref = ?". Parameters must then be added in the same order.
    ''' </summary>
    Private Function AddQry(ByVal QryCls As String, ByVal N As String, ByVal Comp As String) As String
        Dim RQr As String = QryCls
        If N <> "" Then
            If RQr <> "" Then
                RQr &= " AND "
            Else
                RQr = " WHERE "
            End If
            RQr &= N & " " & Comp & " ?"
        End If
        Return RQr
    End Function
    ''' <summary>
    ''' Returns the ParamArray as an ordinary string array, so callers can build a list inline.
    ''' </summary>
    Private Function StrArr(ByVal ParamArray Arr() As String) As String()
        Dim RArr() As String = Arr
        Return RArr
    End Function
    ''' <summary>
    ''' Joins the entries that IsDate accepts as dd/MM/yyyy text separated by " - ", skipping the
    ''' others. For example, two valid dates and a blank give "first - second". No return type is
    ''' declared, so the result is typed Object.
    ''' </summary>
    Private Function FormatDates(ByVal ParamArray Dts() As String)
        Dim R As String = ""
        If Not Dts Is Nothing Then
            For I As Integer = 0 To UBound(Dts)
                If IsDate(Dts(I)) Then
                    If R <> "" Then R &= " - "
                    R &= Format(CDate(Dts(I)), "dd/MM/yyyy")
                End If

            Next

        End If
        Return R
    End Function
    ''' <summary>
    ''' Counts every payroll row; an error closes the reader and leaves the count at 0.
    ''' </summary>
    Private ReadOnly Property NoPayrolls(ByVal DB As OleDb.OleDbConnection) As Long
        Get
            Dim DR As OleDb.OleDbDataReader = Nothing

            Dim NP As Long = 0
            Try
                Dim Cmd As New OleDbCommand("SELECT COUNT(payRollID) AS NoPayrolls FROM payrolls ", DB)

                DR = Cmd.ExecuteReader
                If DR.Read Then
                    NP = Me.GetInt(DR, "NoPayrolls")
                End If

                DR.Close()
            Catch ex As Exception
                If Not DR Is Nothing Then DR.Close()
            End Try
            Return NP
        End Get
    End Property
    ''' <summary>
    ''' Returns an open reader over every payroll, sorted by name then office reference; the caller
    ''' must close it.
    ''' </summary>
    Private ReadOnly Property PayrollsList(ByVal DB As OleDb.OleDbConnection) As OleDb.OleDbDataReader
        Get
            Dim Cmd As OleDbCommand = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)

            Return Cmd.ExecuteReader
        End Get
    End Property
    ''' <summary>
    ''' ExcCeased keeps only payrolls whose Ceased is null or 0. The name is matched anywhere in the
    ''' text by wrapping it in %, while PRef is passed as given, so any wildcards in it come from
    ''' the caller. The four branches depend on which of Pname and PRef are blank, and where both
    ''' are used, the name parameter is added before the reference to follow the placeholder order.
    ''' </summary>
    Private ReadOnly Property PayrollsList(ByVal DB As OleDb.OleDbConnection, ByVal Pname As String, ByVal PRef As String, ByVal ExcCeased As Boolean) As OleDb.OleDbDataReader
        Get
            Dim Cmd As OleDbCommand
            If ExcCeased Then
                If Pname = "" And PRef = "" Then
                    Cmd = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE (payrolls.Ceased Is Null OR payrolls.Ceased=0) ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)
                ElseIf Pname = "" Then
                    Cmd = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE (payrolls.Ceased Is Null OR payrolls.Ceased=0) AND payrolls.HMRCOfficeRef LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)
                    Cmd.Parameters.AddWithValue("[Ref]", PRef)
                ElseIf PRef = "" Then
                    Cmd = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE (payrolls.Ceased Is Null OR payrolls.Ceased=0) AND payrolls.payrollName LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)
                    Cmd.Parameters.AddWithValue("[Nm]", "%" & Pname & "%")
                Else
                    Cmd = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE (payrolls.Ceased Is Null OR payrolls.Ceased=0) AND payrolls.payrollName LIKE ? AND payrolls.HMRCOfficeRef LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)
                    Cmd.Parameters.AddWithValue("[Nm]", "%" & Pname & "%")
                    Cmd.Parameters.AddWithValue("[Ref]", PRef)
                End If
            Else
                If Pname = "" And PRef = "" Then
                    Cmd = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)
                ElseIf Pname = "" Then
                    Cmd = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE payrolls.HMRCOfficeRef LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)
                    Cmd.Parameters.AddWithValue("[Ref]", PRef)
                ElseIf PRef = "" Then
                    Cmd = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE payrolls.payrollName LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)
                    Cmd.Parameters.AddWithValue("[Nm]", "%" & Pname & "%")
                Else
                    Cmd = New OleDbCommand("SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE payrolls.payrollName LIKE ? AND payrolls.HMRCOfficeRef LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef", DB)
                    Cmd.Parameters.AddWithValue("[Nm]", "%" & Pname & "%")
                    Cmd.Parameters.AddWithValue("[Ref]", PRef)
                End If
            End If

            Return Cmd.ExecuteReader
        End Get
    End Property

End Class
