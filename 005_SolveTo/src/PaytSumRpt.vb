' Groups payroll payment rows read from the database by payment date, keeping per-date subtotals
' and a grand total for ten amounts. A caller constructs the report with the period dates, then
' calls Add once per reader row. Add places a Row in the Sect for that row's payment date,
' creating the section when the date first appears, and adds the row's amounts to both that
' section and the report. Every DataRow property returns a twelve-column string array in the same
' column order, so detail, subtotal and grand-total lines form one table.
Imports System.Data.OleDb

Public Class PaytSumRpt
    ''' <summary>
    ''' Stored only for the four date properties, which reformat them through FormatXD or FormatD on
    ''' every read; Add does not compare rows against this period.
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
    Protected f_Gross, f_Tax, f_NI, f_EmpNI, f_TotalNI, f_Pension, f_EmpPen, f_TotalPen, f_StudentLn, f_TaxAndNI As Decimal
    ''' <summary>
    ''' Grand totals, which only Add changes, and all zero for an empty report. Each equals the sum
    ''' of the matching total across all sections, since each row is added once to one section and
    ''' once to the report.
    ''' </summary>
    Public ReadOnly Property Gross() As Decimal
        Get
            Return f_Gross
        End Get
    End Property
    Public ReadOnly Property Tax() As Decimal
        Get
            Return f_Tax
        End Get
    End Property
    Public ReadOnly Property NI() As Decimal
        Get
            Return f_NI
        End Get
    End Property
    Public ReadOnly Property EmpNI() As Decimal
        Get
            Return f_EmpNI
        End Get
    End Property
    Public ReadOnly Property TotalNI() As Decimal
        Get
            Return f_TotalNI
        End Get
    End Property
    Public ReadOnly Property Pension() As Decimal
        Get
            Return f_Pension
        End Get
    End Property
    Public ReadOnly Property EmpPen() As Decimal
        Get
            Return f_EmpPen
        End Get
    End Property
    Public ReadOnly Property TotalPen() As Decimal
        Get
            Return f_TotalPen
        End Get
    End Property
    Public ReadOnly Property StudentLn() As Decimal
        Get
            Return f_StudentLn
        End Get
    End Property
    Public ReadOnly Property TaxAndNI() As Decimal
        Get
            Return f_TaxAndNI
        End Get
    End Property
    ''' <summary>
    ''' Holds one section per distinct FormatXD payment-date string; SortedList keeps them in key
    ''' order, not reader order. Adding to Sects or to a section's Rows directly would leave the
    ''' running totals out of step.
    ''' </summary>
    Public Sects As New SortedList(Of String, Sect)
    Public Sub New(ByVal f_FromDate As String, ByVal f_ToDate As String)
        m_FromDate = f_FromDate
        m_ToDate = f_ToDate
    End Sub
    ''' <summary>
    ''' DR must be positioned on a current row and supply the PmtDate, Name and amount columns that
    ''' Row reads. Example: rows A and B share a payment date with GrossPay "1,200.00" and "800.00",
    ''' and row C has another date with "500.00". Sects ends with two sections, one holding A and B
    ''' with Gross 2000 and one holding C with Gross 500, and the report's Gross is 2500.
    ''' </summary>
    Public Sub Add(ByVal DR As OleDbDataReader)
        ' Computed the same way as Row's PmtDate, so the section key matches the PmtDate of each
        ' row inside it.
        Dim f_PmtDate As String = convertors.FormatXD("" & DR("PmtDate"))
        Dim section As Sect
        If Sects.ContainsKey(f_PmtDate) Then
            section = Sects.Item(f_PmtDate)
        Else
            section = New Sect
            section.PmtDate = f_PmtDate
            Sects.Add(f_PmtDate, section)
        End If

        ' Sect.Add both stores the new Row and returns it, so the columns are parsed once and the
        ' same values feed the subtotal and the grand total.
        Dim newRow As Row = section.Add(DR)
        f_Gross += newRow.Gross
        f_Tax += newRow.Tax
        f_NI += newRow.NI
        f_EmpNI += newRow.EmpNI
        f_TotalNI += newRow.TotalNI
        f_Pension += newRow.Pension
        f_EmpPen += newRow.EmpPen
        f_TotalPen += newRow.TotalPen
        f_StudentLn += newRow.StudentLn
        f_TaxAndNI += newRow.TaxAndNI
    End Sub
    Public ReadOnly Property DataRow() As String()
        Get
            ' The literal "Total" and an empty date cell fill the first two columns, keeping the
            ' ten amounts in the same positions as in Row's DataRow.
            Return New String() {
            "Total",
            "",
            convertors.FormatC(f_Gross),
            convertors.FormatC(f_Tax),
            convertors.FormatC(f_NI),
            convertors.FormatC(f_EmpNI),
            convertors.FormatC(f_TotalNI),
            convertors.FormatC(f_Pension),
            convertors.FormatC(f_EmpPen),
            convertors.FormatC(f_TotalPen),
            convertors.FormatC(f_StudentLn),
            convertors.FormatC(f_TaxAndNI)}
        End Get
    End Property
    Public Class Row
        ''' <summary>
        ''' Removes commas before Val, which parses the leading number and returns 0 for empty or
        ''' non-numeric text. "2,345.67" becomes 2345.67 and "" becomes 0, so a missing amount adds
        ''' nothing to any total.
        ''' </summary>
        Private Function CDecS(ByVal S As String) As Decimal
            CDecS = Val(Replace(S, ",", ""))
        End Function
        Protected f_Employee, f_PmtDate As String
        Protected f_Gross, f_Tax, f_NI, f_EmpNI, f_TotalNI, f_Pension, f_EmpPen, f_TotalPen, f_StudentLn, f_TaxAndNI As Decimal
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
        Public ReadOnly Property Gross() As Decimal
            Get
                Return f_Gross
            End Get
        End Property
        Public ReadOnly Property Tax() As Decimal
            Get
                Return f_Tax
            End Get
        End Property
        Public ReadOnly Property NI() As Decimal
            Get
                Return f_NI
            End Get
        End Property
        Public ReadOnly Property EmpNI() As Decimal
            Get
                Return f_EmpNI
            End Get
        End Property
        Public ReadOnly Property TotalNI() As Decimal
            Get
                Return f_TotalNI
            End Get
        End Property
        Public ReadOnly Property Pension() As Decimal
            Get
                Return f_Pension
            End Get
        End Property
        Public ReadOnly Property EmpPen() As Decimal
            Get
                Return f_EmpPen
            End Get
        End Property
        Public ReadOnly Property TotalPen() As Decimal
            Get
                Return f_TotalPen
            End Get
        End Property
        Public ReadOnly Property StudentLn() As Decimal
            Get
                Return f_StudentLn
            End Get
        End Property
        Public ReadOnly Property TaxAndNI() As Decimal
            Get
                Return f_TaxAndNI
            End Get
        End Property
        Public Sub New(ByVal DR As OleDbDataReader)
            ' Concatenating with "" turns each column value into a string, so a DBNull name
            ' becomes empty text and a DBNull amount becomes 0 through CDecS.
            f_Employee = "" & DR("Name")
            f_PmtDate = convertors.FormatXD("" & DR("PmtDate"))
            f_Gross = CDecS("" & DR("GrossPay"))
            f_Tax = CDecS("" & DR("PAYETax"))
            f_NI = CDecS("" & DR("EMENIC"))
            f_EmpNI = CDecS("" & DR("EMRNIC"))
            ' TotalNI, TotalPen and TaxAndNI are read from their own columns rather than summed
            ' from the other amounts, so each holds whatever the source row stores.
            f_TotalNI = CDecS("" & DR("TotalNIC"))
            f_Pension = CDecS("" & DR("EMEPension"))
            f_EmpPen = CDecS("" & DR("EMRPensions"))
            f_TotalPen = CDecS("" & DR("TotalPension"))
            f_StudentLn = CDecS("" & DR("StudentLoan"))
            f_TaxAndNI = CDecS("" & DR("TotalTaxAndNI"))
        End Sub
        Public ReadOnly Property DataRow() As String()
            Get
                Return New String() {
                f_Employee,
                convertors.FormatD(f_PmtDate),
                convertors.FormatC(f_Gross),
                convertors.FormatC(f_Tax),
                convertors.FormatC(f_NI),
                convertors.FormatC(f_EmpNI),
                convertors.FormatC(f_TotalNI),
                convertors.FormatC(f_Pension),
                convertors.FormatC(f_EmpPen),
                convertors.FormatC(f_TotalPen),
                convertors.FormatC(f_StudentLn),
                convertors.FormatC(f_TaxAndNI)}
            End Get
        End Property
    End Class
    Public Class Sect
        Public PmtDate As String
        Protected f_Gross, f_Tax, f_NI, f_EmpNI, f_TotalNI, f_Pension, f_EmpPen, f_TotalPen, f_StudentLn, f_TaxAndNI As Decimal
        Public Rows As New List(Of Row)
        Public ReadOnly Property Gross() As Decimal
            Get
                Return f_Gross
            End Get
        End Property
        Public ReadOnly Property Tax() As Decimal
            Get
                Return f_Tax
            End Get
        End Property
        Public ReadOnly Property NI() As Decimal
            Get
                Return f_NI
            End Get
        End Property
        Public ReadOnly Property EmpNI() As Decimal
            Get
                Return f_EmpNI
            End Get
        End Property
        Public ReadOnly Property TotalNI() As Decimal
            Get
                Return f_TotalNI
            End Get
        End Property
        Public ReadOnly Property Pension() As Decimal
            Get
                Return f_Pension
            End Get
        End Property
        Public ReadOnly Property EmpPen() As Decimal
            Get
                Return f_EmpPen
            End Get
        End Property
        Public ReadOnly Property TotalPen() As Decimal
            Get
                Return f_TotalPen
            End Get
        End Property
        Public ReadOnly Property StudentLn() As Decimal
            Get
                Return f_StudentLn
            End Get
        End Property
        Public ReadOnly Property TaxAndNI() As Decimal
            Get
                Return f_TaxAndNI
            End Get
        End Property

        ''' <summary>
        ''' Builds the Row from DR and appends it to Rows, so rows keep their arrival order within
        ''' the section. It then adds the row's ten amounts to this section's subtotals before
        ''' returning it for the report totals.
        ''' </summary>
        Public Function Add(ByVal DR As OleDbDataReader)
            Dim newRow As New Row(DR)
            Rows.Add(newRow)
            f_Gross += newRow.Gross
            f_Tax += newRow.Tax
            f_NI += newRow.NI
            f_EmpNI += newRow.EmpNI
            f_TotalNI += newRow.TotalNI
            f_Pension += newRow.Pension
            f_EmpPen += newRow.EmpPen
            f_TotalPen += newRow.TotalPen
            f_StudentLn += newRow.StudentLn
            f_TaxAndNI += newRow.TaxAndNI
            Return newRow
        End Function
        Public ReadOnly Property DataRow() As String()
            Get
                ' Uses the same layout as the report's DataRow, so a subtotal line can follow its
                ' section's detail rows in one table.
                Return New String() {
                "Total",
                "",
                convertors.FormatC(f_Gross),
                convertors.FormatC(f_Tax),
                convertors.FormatC(f_NI),
                convertors.FormatC(f_EmpNI),
                convertors.FormatC(f_TotalNI),
                convertors.FormatC(f_Pension),
                convertors.FormatC(f_EmpPen),
                convertors.FormatC(f_TotalPen),
                convertors.FormatC(f_StudentLn),
                convertors.FormatC(f_TaxAndNI)}
            End Get
        End Property
    End Class
End Class
