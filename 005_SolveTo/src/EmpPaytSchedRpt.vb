''' <summary>
''' Builds a payment schedule report from payroll records read one at a time from an OleDb reader,
''' grouped into sections by payment date. Add files each record into the Sect whose key is its
''' payment date as yyyy-MM-dd text, creating that section the first time the date appears. The
''' section turns the record into a Row, adds it to its own subtotals and hands the Row back, so the
''' report can add the row's employee and employer NI and pension parts to its grand totals. Because
''' Sects is a SortedList keyed by that text, sections come out in date order. SetOnP32 separately
''' loads the period's payable figures from a P32Rec. The DataRow properties of the report, a
''' section and a row each give the same seven display columns.
''' </summary>
Public Class EmpPaytSchedRpt
    ''' <summary>
    ''' The report period exactly as passed to the constructor; the four date properties reformat it
    ''' through convertors on every read instead of keeping converted copies.
    ''' </summary>
    Protected m_FromDate As String
    Protected m_ToDate As String 
    ''' <summary>
    ''' Holds the sum of TotalPension over every added record, the same column f_GTPension sums; it
    ''' is exposed as PenProv.
    ''' </summary>
    Protected f_PenProv As Decimal
    Protected f_TotNonNICTermPayt As Decimal
    ''' <summary>
    ''' f_Tax through f_AmtDue are set only by SetOnP32 from the P32 record and never from added
    ''' rows, so they stay zero until SetOnP32 is called.
    ''' </summary>
    Protected f_Tax As Decimal
    Protected f_NI As Decimal
    Protected f_StudentLn As Decimal
    Protected f_AppLevy As Decimal
    Protected f_NetCIS As Decimal
    Protected f_StatPaytRec As Decimal
    Protected f_EmpAll As Decimal
    Protected f_AmtDue As Decimal
    ''' <summary>
    ''' These grand totals are summed in Add directly from the reader's columns, independently of
    ''' the section subtotals.
    ''' </summary>
    Protected f_GTNet As Decimal
    Protected f_GTTax As Decimal
    Protected f_GTNI As Decimal
    Protected f_GTPension As Decimal
    Protected f_GTStudentLn As Decimal
    Public ReadOnly Property GTNet() As Decimal
        Get
            Return f_GTNet
        End Get
    End Property
    Public ReadOnly Property GTTax() As Decimal
        Get
            Return f_GTTax
        End Get
    End Property
    Public ReadOnly Property GTNI() As Decimal
        Get
            Return f_GTNI
        End Get
    End Property
    Public ReadOnly Property GTPension() As Decimal
        Get
            Return f_GTPension
        End Get
    End Property
    Public ReadOnly Property GTStudentLn() As Decimal
        Get
            Return f_GTStudentLn
        End Get
    End Property
    ' The NI and pension totals split into the employee's and the employer's part.
    Protected f_GTNIEme, f_GTNIEmr, f_GTPensionEme, f_GTPensionEmr As Decimal
    Public ReadOnly Property GTNIEme() As Decimal
        Get
            Return f_GTNIEme
        End Get
    End Property
    Public ReadOnly Property GTNIEmr() As Decimal
        Get
            Return f_GTNIEmr
        End Get
    End Property
    Public ReadOnly Property GTPensionEme() As Decimal
        Get
            Return f_GTPensionEme
        End Get
    End Property
    Public ReadOnly Property GTPensionEmr() As Decimal
        Get
            Return f_GTPensionEmr
        End Get
    End Property
    ''' <summary>
    ''' Gives the period start in the same yyyy-MM-dd form used for section keys; the ddMMyyyy
    ''' versions below are for display.
    ''' </summary>
    Public ReadOnly Property FromDate_yyyyMMdd() As String
        Get
            Return SolveTo.convertors.FormatXD(m_FromDate)
        End Get
    End Property
    Public ReadOnly Property ToDate_yyyyMMdd() As String
        Get
            Return SolveTo.convertors.FormatXD(m_ToDate)
        End Get
    End Property
    Public ReadOnly Property FromDate_ddMMyyyy() As String
        Get
            Return SolveTo.convertors.FormatD(m_FromDate)
        End Get
    End Property
    Public ReadOnly Property ToDate_ddMMyyyy() As String
        Get
            Return SolveTo.convertors.FormatD(m_ToDate)
        End Get
    End Property
    Public ReadOnly Property PenProv() As Decimal
        Get
            Return f_PenProv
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
    Public ReadOnly Property StudentLn() As Decimal
        Get
            Return f_StudentLn
        End Get
    End Property
    Public ReadOnly Property AppLevy() As Decimal
        Get
            Return f_AppLevy
        End Get
    End Property
    Public ReadOnly Property NetCIS() As Decimal
        Get
            Return f_NetCIS
        End Get
    End Property
    Public ReadOnly Property StatPaytRec() As Decimal
        Get
            Return f_StatPaytRec
        End Get
    End Property
    Public ReadOnly Property EmpAll() As Decimal
        Get
            Return f_EmpAll
        End Get
    End Property
    ''' <summary>
    ''' Already net of the employment allowance; see SetOnP32.
    ''' </summary>
    Public ReadOnly Property AmtDue() As Decimal
        Get
            Return f_AmtDue
        End Get
    End Property

    ''' <summary>
    ''' Keyed by payment date as yyyy-MM-dd text. In that form, text order matches date order, so
    ''' walking the list yields sections oldest first.
    ''' </summary>
    Public Sects As New SortedList(Of String, Sect)
    ''' <summary>
    ''' Stores only the period; all totals start at zero and there are no sections until Add is
    ''' called.
    ''' </summary>
    Public Sub New(f_FromDate As String, f_ToDate As String)
        m_FromDate = f_FromDate
        m_ToDate = f_ToDate
    End Sub
    ''' <summary>
    ''' The reader must be positioned on a record. Each column is prefixed with "" so that a DBNull
    ''' becomes empty text, and that parses to 0.
    ''' </summary>
    Public Sub Add(DR As System.Data.OleDb.OleDbDataReader)
        Dim PDat As String = convertors.FormatXD("" & DR.Item("PmtDate"))
        Dim Sect As Sect
        ' A date already seen reuses its section, so all records of one payment date share one
        ' Sect and one subtotal line.
        If Sects.ContainsKey(PDat) Then
            Sect = Sects.Item(PDat)
        Else
            Sect = New SolveTo.EmpPaytSchedRpt.Sect()
            Sect.PmtDate = PDat
            Sects.Add(PDat, Sect)
        End If
        ' The section stores the row and adds it to its subtotals. The employee and employer
        ' splits are read only through the returned Row.
        Dim Row As Row = Sect.Add(DR)
        ' PenProv and the grand pension total both take TotalPension, so they always hold the same
        ' value.
        f_PenProv += CDecS("" & DR.Item("TotalPension"))
        f_GTNet += CDecS("" & DR.Item("Net"))
        f_GTTax += CDecS("" & DR.Item("PAYETax"))
        f_GTNI += CDecS("" & DR.Item("TotalNIC"))
        f_GTPension += CDecS("" & DR.Item("TotalPension"))
        f_GTStudentLn += CDecS("" & DR.Item("StudentLoan"))
        ' The splits come from the Row rather than the reader, so they use the Row's own
        ' comma-stripping parse.
        f_GTNIEme += Row.NIEme
        f_GTNIEmr += Row.NIEmr
        f_GTPensionEme += Row.PensionEme
        f_GTPensionEmr += Row.PensionEmr
        f_TotNonNICTermPayt += CDecS("" & DR.Item("TotNonNICTermPayt"))
    End Sub
    ''' <summary>
    ''' Assigns rather than accumulates, so a second call replaces the first record's figures.
    ''' StatPaytRec sums ten fields: five statutory payment recoveries plus their five NI
    ''' compensation amounts.
    ''' </summary>
    Public Sub SetOnP32(R As P32Rec)
        f_Tax = CDecS(R.PAYEIncTax)
        f_NI = CDecS(R.GrossNICs)
        f_StudentLn = CDecS(R.StudLoanDeds)
        f_AppLevy = CDecS(R.ALDueThisMonth)
        f_NetCIS = CDecS(R.IncTaxSubCont)
        f_StatPaytRec = CDecS(R.SMPRec)
        f_StatPaytRec += CDecS(R.OSPPRec)
        f_StatPaytRec += CDecS(R.ASPPRec)
        f_StatPaytRec += CDecS(R.SAPRec)
        f_StatPaytRec += CDecS(R.SPBPRec)
        f_StatPaytRec += CDecS(R.SMPNIComp)
        f_StatPaytRec += CDecS(R.OSPPNIComp)
        f_StatPaytRec += CDecS(R.ASPPNIComp)
        f_StatPaytRec += CDecS(R.SAPNIComp)
        f_StatPaytRec += CDecS(R.SPBPNIComp)
        f_EmpAll = CDecS(R.EmpAllow)
        ' The amount due is stored net of the allowance. For example, AmountDue 1,500.00 with
        ' EmpAllow 400.00 gives 1,100.00.
        f_AmtDue = CDecS(R.AmountDue) - f_EmpAll
    End Sub
    ''' <summary>
    ''' The grand total line, labelled Total with an empty date column, then net, tax, NI, pension
    ''' and student loan formatted by FormatC.
    ''' </summary>
    Public ReadOnly Property DataRow As String()
        Get
            ' X(6) declares seven elements, indexes 0 to 6, matching the seven columns of the
            ' other DataRow properties.
            Dim X(6) As String
            X(0) = "Total"
            X(1) = ""
            X(2) = SolveTo.convertors.FormatC(f_GTNet)
            X(3) = SolveTo.convertors.FormatC(f_GTTax)
            X(4) = SolveTo.convertors.FormatC(f_GTNI)
            X(5) = SolveTo.convertors.FormatC(f_GTPension)
            X(6) = SolveTo.convertors.FormatC(f_GTStudentLn)
            Return X
        End Get
    End Property
    ''' <summary>
    ''' One payroll record, fixed when it is built from the reader's current record; nothing can
    ''' change its values afterwards.
    ''' </summary>
    Public Class Row
        Protected f_Employee As String
        Protected f_PmtDate As String
        Protected f_NetAmt, f_Tax, f_NI, f_Pension, f_StudentLn As Decimal
        ''' <summary>
        ''' Removes commas and then applies Val, so "1,234.50" gives 1234.5 and empty text gives 0.
        ''' Val stops at the first character it cannot read, so "12abc" gives 12.
        ''' </summary>
        Private Function CDecS(S As String) As Decimal
            Return CDec(Val(Replace(S, ",", "", , , vbBinaryCompare)))
        End Function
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
        Public ReadOnly Property NetAmt() As Decimal
            Get
                Return f_NetAmt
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
        Public ReadOnly Property Pension() As Decimal
            Get
                Return f_Pension
            End Get
        End Property
        Public ReadOnly Property StudentLn() As Decimal
            Get
                Return f_StudentLn
            End Get
        End Property

        ''' <summary>
        ''' Reads Name, PmtDate, Net, PAYETax, TotalNIC, TotalPension and StudentLoan, plus the four
        ''' split columns, from the record the reader is on.
        ''' </summary>
        Public Sub New(DR As System.Data.OleDb.OleDbDataReader)
            f_Employee = "" & DR.Item("Name")
            ' Kept as yyyy-MM-dd text, the same form as the section key; DataRow converts it to
            ' dd/MM/yyyy for display.
            f_PmtDate = SolveTo.convertors.FormatXD("" & DR.Item("PmtDate"))
            f_NetAmt = CDecS("" & DR.Item("Net"))
            f_Tax = CDecS("" & DR.Item("PAYETax"))
            f_NI = CDecS("" & DR.Item("TotalNIC"))
            f_Pension = CDecS("" & DR.Item("TotalPension"))
            f_StudentLn = CDecS("" & DR.Item("StudentLoan"))
            ' The employee and employer parts are parsed from their own columns; nothing here
            ' relates them to TotalNIC or TotalPension.
            NIEme = CDecS("" & DR.Item("EMENIC"))
            NIEmr = CDecS("" & DR.Item("EMRNIC"))
            PensionEme = CDecS("" & DR.Item("EMEPension"))
            PensionEmr = CDecS("" & DR.Item("EMRPensions"))
        End Sub
        ' The NI and pension of the row split into the employee's and the employer's part.
        Public ReadOnly Property NIEme As Decimal
        Public ReadOnly Property NIEmr As Decimal
        Public ReadOnly Property PensionEme As Decimal
        Public ReadOnly Property PensionEmr As Decimal

        ''' <summary>
        ''' Row layout: employee name, payment date as dd/MM/yyyy, then the five amounts formatted
        ''' by FormatC.
        ''' </summary>
        Public ReadOnly Property DataRow As String()
            Get
                Dim X(6) As String
                X(0) = f_Employee
                X(1) = SolveTo.convertors.FormatD(f_PmtDate)
                X(2) = SolveTo.convertors.FormatC(f_NetAmt)
                X(3) = SolveTo.convertors.FormatC(f_Tax)
                X(4) = SolveTo.convertors.FormatC(f_NI)
                X(5) = SolveTo.convertors.FormatC(f_Pension)
                X(6) = SolveTo.convertors.FormatC(f_StudentLn)
                Return X
            End Get
        End Property

    End Class

    ''' <summary>
    ''' All rows sharing one payment date, with running subtotals kept in step by Add.
    ''' </summary>
    Public Class Sect
        Public PmtDate As String
        Protected f_Net As Decimal
        Protected f_Tax As Decimal
        Protected f_NI As Decimal
        Protected f_Pension As Decimal
        Protected f_StudentLn As Decimal
        ''' <summary>
        ''' Holds rows in the order Add was called, which is the reader's order within that date.
        ''' </summary>
        Public Rows As New List(Of Row)
        Public ReadOnly Property Net() As Decimal
            Get
                Return f_Net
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
        Public ReadOnly Property Pension() As Decimal
            Get
                Return f_Pension
            End Get
        End Property
        Public ReadOnly Property StudentLn() As Decimal
            Get
                Return f_StudentLn
            End Get
        End Property
        ''' <summary>
        ''' Builds the Row from the reader, stores it, adds it to the subtotals and returns it, so
        ''' the report reuses the same parsed values.
        ''' </summary>
        Public Function Add(DR As System.Data.OleDb.OleDbDataReader)
            Dim Row As New Row(DR)
            Rows.Add(Row)
            f_Net += Row.NetAmt
            f_Tax += Row.Tax
            f_NI += Row.NI
            f_Pension += Row.Pension
            f_StudentLn += Row.StudentLn
            Return Row
        End Function
        ''' <summary>
        ''' The section subtotal line, labelled Totals to set it apart from the report's Total line.
        ''' </summary>
        Public ReadOnly Property DataRow As String()
            Get
                Dim X(6) As String
                X(0) = "Totals"
                X(1) = ""
                X(2) = SolveTo.convertors.FormatC(f_Net)
                X(3) = SolveTo.convertors.FormatC(f_Tax)
                X(4) = SolveTo.convertors.FormatC(f_NI)
                X(5) = SolveTo.convertors.FormatC(f_Pension)
                X(6) = SolveTo.convertors.FormatC(f_StudentLn)
                Return X
            End Get
        End Property

    End Class
End Class
