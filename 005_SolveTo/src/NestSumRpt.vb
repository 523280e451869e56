' Groups pension contribution rows read from the database by payment date, keeping per-date
' subtotals and a grand total. The caller constructs the report with the period dates and calls
' Add once per reader row. Add files a Row into the Sect for that row's payment date, creating the
' section the first time the date appears, and adds the row's four amounts to both the section and
' the report. Each DataRow property returns a six-column string array, so detail, subtotal and
' total lines line up.
Imports System.Data.OleDb

Public Class NestSumRpt
    ''' <summary>
    ''' These are stored only for the date properties; Add does not check rows against them.
    ''' </summary>
    Protected m_FromDate, m_ToDate As String
    Public ReadOnly Property FromDate_yyyyMMdd() As String
        Get
            FromDate_yyyyMMdd = convertors.FormatXD(m_FromDate)
        End Get
    End Property
    Public ReadOnly Property ToDate_yyyyMMdd() As String
        Get
            ToDate_yyyyMMdd = convertors.FormatXD(m_ToDate)
        End Get
    End Property
    Public ReadOnly Property FromDate_ddMMyyyy() As String
        Get
            FromDate_ddMMyyyy = convertors.FormatD(m_FromDate)
        End Get
    End Property
    Public ReadOnly Property ToDate_ddMMyyyy() As String
        Get
            ToDate_ddMMyyyy = convertors.FormatD(m_ToDate)
        End Get
    End Property
    'Sum values
    Protected f_PenEarn, f_EmployeeCont, f_EmployerCont, f_TotalCont As Decimal
    ''' <summary>
    ''' Grand totals, which only Add changes. Each one equals the sum of that total over all
    ''' sections, because every row is added once to one section and once to the report.
    ''' </summary>
    Public ReadOnly Property PenEarn() As Decimal
        Get
            Return f_PenEarn
        End Get
    End Property
    Public ReadOnly Property EmployeeCont() As Decimal
        Get
            Return f_EmployeeCont
        End Get
    End Property
    Public ReadOnly Property EmployerCont() As Decimal
        Get
            Return f_EmployerCont
        End Get
    End Property
    Public ReadOnly Property TotalCont() As Decimal
        Get
            Return f_TotalCont
        End Get
    End Property
    ''' <summary>
    ''' Keyed by the FormatXD payment-date string, so sections are listed in the order of that key,
    ''' not in reader order.
    ''' </summary>
    Public Sects As New SortedList(Of String, Sect)
    Public Sub New(ByVal f_FromDate As String, ByVal f_ToDate As String)
        m_FromDate = f_FromDate
        m_ToDate = f_ToDate
    End Sub
    ''' <summary>
    ''' DR must be positioned on a current row. Example: two rows that share a payment date, with
    ''' earnings "1,000.00" and "500.50", give one section of two rows, and both its PenEarn and the
    ''' report's PenEarn become 1500.5.
    ''' </summary>
    Public Sub Add(ByVal DR As OleDbDataReader)
        ' This key is built exactly as Row builds its PmtDate, so each row lands in the section
        ' whose key equals its own PmtDate.
        Dim f_PmtDate As String = convertors.FormatXD("" & DR("PmtDate"))
        Dim section As Sect
        If Sects.ContainsKey(f_PmtDate) Then
            section = Sects.Item(f_PmtDate)
        Else
            section = New Sect
            section.PmtDate = f_PmtDate
            Sects.Add(f_PmtDate, section)
        End If

        Dim newRow As Row = section.Add(DR)
        f_PenEarn += newRow.PenEarn
        f_EmployeeCont += newRow.EmployeeCont
        f_EmployerCont += newRow.EmployerCont
        f_TotalCont += newRow.TotalCont
    End Sub
    Public ReadOnly Property DataRow() As String()
        Get
            ' "Total" and an empty date cell fill the name and date columns, so the amounts line
            ' up with the detail rows.
            Return New String() {
            "Total",
            "",
            convertors.FormatC(f_PenEarn),
            convertors.FormatC(f_EmployeeCont),
            convertors.FormatC(f_EmployerCont),
            convertors.FormatC(f_TotalCont)}
        End Get
    End Property
    Public Class Row
        ''' <summary>
        ''' After commas are removed, Val reads the leading number and gives 0 for empty or
        ''' non-numeric text: "1,234.50" becomes 1234.5.
        ''' </summary>
        Private Function CDecS(ByVal S As String) As Decimal
            CDecS = Val(Replace(S, ",", ""))
        End Function
        Protected f_Employee, f_PmtDate As String
        Protected f_PenEarn, f_EmployeeCont, f_EmployerCont, f_TotalCont As Decimal
        Public ReadOnly Property Employee() As String
            Get
                Return f_Employee
            End Get
        End Property
        Public ReadOnly Property PmtDate() As String
            Get
                Return f_PmtDate
            End Get
        End Property
        Public ReadOnly Property PenEarn() As Decimal
            Get
                Return f_PenEarn
            End Get
        End Property
        Public ReadOnly Property EmployeeCont() As Decimal
            Get
                Return f_EmployeeCont
            End Get
        End Property
        Public ReadOnly Property EmployerCont() As Decimal
            Get
                Return f_EmployerCont
            End Get
        End Property
        Public ReadOnly Property TotalCont() As Decimal
            Get
                Return f_TotalCont
            End Get
        End Property
        Public Sub New(ByVal DR As OleDbDataReader)
            ' Prefixing "" makes each column a string, so a DBNull column becomes empty text and,
            ' for amounts, 0.
            f_Employee = "" & DR("Name")
            f_PmtDate = convertors.FormatXD("" & DR("PmtDate"))
            f_PenEarn = CDecS("" & DR("PensionableEarnings"))
            f_EmployeeCont = CDecS("" & DR("EMEContNEST"))
            f_EmployerCont = CDecS("" & DR("EMRcontNEST"))
            f_TotalCont = CDecS("" & DR("TotalContsNEST"))
        End Sub
        Public ReadOnly Property DataRow() As String()
            Get
                Return New String() {
                f_Employee,
                convertors.FormatD(f_PmtDate),
                convertors.FormatC(f_PenEarn),
                convertors.FormatC(f_EmployeeCont),
                convertors.FormatC(f_EmployerCont),
                convertors.FormatC(f_TotalCont)}
            End Get
        End Property
    End Class
    Public Class Sect
        Public PmtDate As String
        Protected f_PenEarn, f_EmployeeCont, f_EmployerCont, f_TotalCont As Decimal
        Public Rows As New List(Of Row)
        Public ReadOnly Property PenEarn() As Decimal
            Get
                Return f_PenEarn
            End Get
        End Property
        Public ReadOnly Property EmployeeCont() As Decimal
            Get
                Return f_EmployeeCont
            End Get
        End Property
        Public ReadOnly Property EmployerCont() As Decimal
            Get
                Return f_EmployerCont
            End Get
        End Property
        Public ReadOnly Property TotalCont() As Decimal
            Get
                Return f_TotalCont
            End Get
        End Property

        ''' <summary>
        ''' Keeps rows in arrival order and adds the row's amounts to this section's subtotals
        ''' before returning it for the report totals.
        ''' </summary>
        Public Function Add(ByVal DR As OleDbDataReader)
            Dim newRow As New Row(DR)
            Rows.Add(newRow)
            f_PenEarn += newRow.PenEarn
            f_EmployeeCont += newRow.EmployeeCont
            f_EmployerCont += newRow.EmployerCont
            f_TotalCont += newRow.TotalCont
            Return newRow
        End Function
        Public ReadOnly Property DataRow() As String()
            Get
                Return New String() {
                "Total",
                "",
                convertors.FormatC(f_PenEarn),
                convertors.FormatC(f_EmployeeCont),
                convertors.FormatC(f_EmployerCont),
                convertors.FormatC(f_TotalCont)}
            End Get
        End Property
    End Class
End Class
