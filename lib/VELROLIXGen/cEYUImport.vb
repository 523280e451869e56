Imports VELROLIXBase

''' <summary>
''' Reads an Earlier Year Update spreadsheet (the EYU template: one row an employee) through Excel:
''' its headings are matched to the fields, each row checked, and the rows kept for the EYU screen.
''' </summary>
Public Class cEYUImport
    Inherits _IImport

    Public Sheet As Integer = 1
    Public UseTaxYearEnd As Integer
    Public CDGOpen As OpenFileDialog
    Public MoveEYU As MoveDelegate
    Public SubmitStatistics As SubmitStatisticsDelegate
    Public MoveReceipt As MoveReceiptDelegate
    Public NextFileName As NextFileNameDelegate
    Public LoadPRData As LoadPRDataDelegate
    Public AppDataPath, APP_REF, SubTyp, EYUFolder, PRODNM, PRODVER As String
    Public IsVista, SetYearFlag As Boolean
    Public CurrentTaxYearStartDate As Date
    Public Rows As New List(Of EYURow)
    Public Excs As New List(Of Exceptions)
    Private Keys As Collection
    Private SCols() As SpreadsheetCols

    ''' <summary>The template's headings, in its column order.</summary>
    Public Shared ReadOnly Captions() As String = {"PAYE Ref", "NINO", "Title", "Forename", "Surname", "Birthdate", "Gender", "PayID",
        "Taxable Pay", "Tax", "Student Loan", "NI Letter", "Gross for NIC", "Total NIC", "Employee NIC"}

    Private Sub LoadFormats()
        Dim DC As Integer = 0
        DCols = Nothing
        Keys = New Collection
        For Each C As String In Captions
            If C = "Birthdate" Then ColMatching.AddDFrmt(DCols, DC, Keys, C, {C}) Else ColMatching.AddFrmt(DCols, DC, Keys, C, {C})
        Next
    End Sub

    ''' <summary>Each heading's element in an EYU document as EYU.BuildEYU writes it, in the order of Captions.</summary>
    Private Shared ReadOnly Elements() As String = {"PayeRef", "NINO", "Ttl", "Fore", "Sur", "BirthDate", "Gender", "PayId",
        "TaxablePay", "TotalTax", "StudentLoanRecovered", "NIletter", "GrossEarningsForNICsYTD", "TotalEmpNICYTD", "EmpeeContribnsYTD"}

    ''' <summary>
    ''' Reads the EYU rows of File: sheet Sheet of a workbook or, with IsXML, an EYU document as the
    ''' program's EYU submission writes it (the third argument is not read). True when every row passed
    ''' its checks; the rows are then in Rows, else the messages in Excs, which ShowExcs shows.
    ''' </summary>
    Public Function ProcessSheet2013(ByVal File As String, ByVal IsXML As Boolean, ByVal Unused As Boolean) As Boolean
        Rows.Clear() : Excs.Clear()
        If PB IsNot Nothing Then InitPB(True)
        If IsXML Then ReadXML(File) Else ReadSheet(File)
        If Excs.Count > 0 Then ShowExcs()
        Return Excs.Count = 0 AndAlso Rows.Count > 0
    End Function

    ''' <summary>The rows that failed and why, in a message; the program's importer lists them in its exceptions form.</summary>
    Protected Overridable Sub ShowExcs()
        SubForm.Say(String.Join(vbCrLf, Excs.Select(Function(E) "Row " & E.R & ": " & E.Msg)), "Earlier Year Update")
    End Sub

    Private Sub ReadSheet(ByVal File As String)
        LoadFormats()
        Dim XA As New Microsoft.Office.Interop.Excel.Application
        Try
            Dim WB As Microsoft.Office.Interop.Excel.Workbook = XA.Workbooks.Open(File, [ReadOnly]:=True)
            Dim WS As Microsoft.Office.Interop.Excel.Worksheet = WB.Worksheets(Math.Max(1, Sheet))
            Dim NC As Integer = WS.UsedRange.Columns.Count, NR As Integer = WS.UsedRange.Rows.Count
            If PB IsNot Nothing Then IncPBMax(NR)
            ReDim SCols(NC - 1)
            For C As Integer = 1 To NC
                Dim H As String = WS.Cells(1, C).Text
                SCols(C - 1) = New SpreadsheetCols With {.Nm = H, .ColId = C, .FID = ColMatching.GetColID(DCols, H)}
                If SCols(C - 1).FID >= 0 Then DCols(SCols(C - 1).FID).SrcCol = C - 1 : DCols(SCols(C - 1).FID).SrcName = H
            Next
            ColMatching.FormatDateSSCol(WS, ColMatching.GetDateCols(DCols, SCols))
            For R As Integer = 2 To NR
                Dim RowNo As Integer = R
                ReadRow(Function(Name) Cell(WS, RowNo, Name), R)
            Next
            WB.Close(False)
        Finally
            XA.Quit()
        End Try
    End Sub

    ''' <summary>
    ''' One row an Employee of the EarlierYearUpdate, counted from 1; its PAYE Ref the document's
    ''' office number and reference.
    ''' </summary>
    Private Sub ReadXML(ByVal File As String)
        Dim Doc As XDocument = XDocument.Load(File)
        Dim Value = Function(X As XContainer, Name As String) If(X.Descendants.FirstOrDefault(Function(E) E.Name.LocalName = Name)?.Value, "")
        Dim Ref As String = Value(Doc, "OfficeNo") & "/" & Value(Doc, "PayeRef")
        Dim Emps As List(Of XElement) = Doc.Descendants.Where(Function(E) E.Name.LocalName = "Employee" AndAlso E.Parent.Name.LocalName = "EarlierYearUpdate").ToList
        If PB IsNot Nothing Then IncPBMax(Emps.Count)
        For R As Integer = 1 To Emps.Count
            Dim Emp As XElement = Emps(R - 1)
            ReadRow(Function(Name) If(Name = "PAYE Ref", Ref, Value(Emp, Elements(Array.IndexOf(Captions, Name)))), R)
        Next
    End Sub

    Private Function Cell(ByVal WS As Microsoft.Office.Interop.Excel.Worksheet, ByVal R As Integer, ByVal Name As String) As String
        Dim F As ColMatching.Frmts = DCols(Keys(UCase(Name)))
        If F.SrcCol < 0 Then Return ""
        Return Trim(WS.Cells(R, SCols(F.SrcCol).ColId).Text)
    End Function

    ''' <summary>
    ''' Row R, its value under each heading as Cell gives it: kept in Rows, its faults in Excs; an
    ''' empty row is passed over. A row without a NINO needs the name and birth date.
    ''' </summary>
    Private Sub ReadRow(ByVal Cell As Func(Of String, String), ByVal R As Integer)
        If PB IsNot Nothing Then IncPB()
        Dim Row As New EYURow With {.PAYERef = Cell("PAYE Ref"), .NINO = UCase(Cell("NINO")), .Ttl = Cell("Title"),
            .Fore = Cell("Forename"), .Sur = Cell("Surname"), .BirthDate = Cell("Birthdate"), .Gender = Cell("Gender"),
            .PayId = Cell("PayID"), .NILetter = UCase(Cell("NI Letter"))}
        If Row.NINO & Row.Sur & Row.Fore = "" Then Return
        For Each F In {("Taxable Pay", 0), ("Tax", 1), ("Student Loan", 2), ("Gross for NIC", 3), ("Total NIC", 4), ("Employee NIC", 5)}
            Dim V As String = Cell(F.Item1).Replace(",", "").Replace("£", "")
            If V <> "" AndAlso Not IsNumeric(V) Then Excs.Add(New Exceptions With {.R = CStr(R), .Msg = "Invalid [" & F.Item1 & "] value."}) : Continue For
            Dim D As Decimal = Val(V)
            Select Case F.Item2
                Case 0 : Row.TaxablePay = D
                Case 1 : Row.TotalTax = D
                Case 2 : Row.StudentLoan = D
                Case 3 : Row.GrossForNIC = D
                Case 4 : Row.TotalEmpNIC = D
                Case 5 : Row.EmpeeNIC = D
            End Select
        Next
        If Row.Sur = "" Then Excs.Add(New Exceptions With {.R = CStr(R), .Msg = "The [Surname] is required."})
        If Row.NINO = "" AndAlso Not IsDate(Row.BirthDate) Then Excs.Add(New Exceptions With {.R = CStr(R), .Msg = "Without a [NINO] the [Birthdate] is required."})
        Rows.Add(Row)
    End Sub

    ''' <summary>The pairings made in the heading dialog: each item's Tag is its field, its sub-item's Tag the heading.</summary>
    Public Overrides Sub GetResData(ByRef lv As ListView)
        For Each F As ColMatching.Frmts In DCols
            F.SrcCol = -1 : F.SrcName = ""
        Next
        For Each Li As ListViewItem In lv.Items
            If Li.SubItems.Count > 1 AndAlso Li.SubItems(1).Text <> "" Then
                DCols(CInt(Val(Li.Tag))).SrcCol = CInt(Val(Li.SubItems(1).Tag))
                DCols(CInt(Val(Li.Tag))).SrcName = Li.SubItems(1).Text
            End If
        Next
    End Sub
End Class
