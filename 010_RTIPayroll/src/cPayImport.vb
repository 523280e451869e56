' Imports payment detail records for RTI payroll from an Excel worksheet or a delimited text file
' into PayRows, checks them, and exposes them in Rows only when no exceptions were raised.
' ProcessSheet drives the run in this order: LoadFormats registers the target fields, then a
' header loader builds SCols and links each source column to its DCols entry. If any source column
' stays unmatched, a pairing dialog is shown. An Excel sheet is first saved as a temporary CSV so
' GetData can parse both input kinds with TextFieldParser. GetData records each kept row's file
' line in LNos, and Validation uses those numbers when reporting exceptions.
Imports SolveTo
Imports TalviVio
Imports System.Environment
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility

Public Class cPayImport
    Inherits VELROLIXBase._IImport

    ''' <summary>
    ''' Index of the worksheet LoadSSColsHdr opens in the workbook.
    ''' </summary>
    Public Sheet As Integer
    ''' <summary>
    ''' Zero-based field index of the include/skip column found in the heading row, or -1 when there
    ''' is none; ValidRow uses it to drop rows.
    ''' </summary>
    Public HSCol As Integer = -1
    ''' <summary>
    ''' Set by ProcessSheet only when loading and validation raised no exceptions.
    ''' </summary>
    Public Rows() As TalviVio.PayRows = Nothing
    ''' <summary>
    ''' Number of records loaded; GetData fills it through its ByRef parameter.
    ''' </summary>
    Public RC As Long

    ''' <summary>
    ''' Field delimiter used for CSV input; Excel input always uses a comma because Excel writes the
    ''' temporary file.
    ''' </summary>
    Public CSV_Delimeter As String
    ''' <summary>
    ''' When False, columns are assumed to follow the fixed order from CSVHeaders and no line is
    ''' skipped as a heading.
    ''' </summary>
    Public CSV_IncHdrs As Boolean
    ''' <summary>
    ''' Format passed to GenDateString for date fields read from CSV input.
    ''' </summary>
    Public CSV_DateForm As String

    ''' <summary>
    ''' Number of fields registered by LoadFormats, which resets it to 0 before passing it ByRef to
    ''' each AddFrmt call.
    ''' </summary>
    Private DC As Integer
    ''' <summary>
    ''' Source columns in heading order, with empty headings skipped, so an index here is not a
    ''' column number; ColId holds the 1-based column and FID the matched DCols index, or -1.
    ''' </summary>
    Private SCols() As VELROLIXBase.SpreadsheetCols
    Private SC As Integer
    ''' <summary>
    ''' Maps each field key registered in LoadFormats to its DCols index; GetCellData and
    ''' GetCellDataDt look keys up here.
    ''' </summary>
    Private Keys As Collection
    ''' <summary>
    ''' Snapshot of Properties.UsePAYERefFromSS taken in LoadFormats; it decides whether PAYE Ref is
    ''' read, looked up and validated.
    ''' </summary>
    Private UsePR As Boolean
    ' The file's line number of each record GetData keeps, which Validation reports.
    Private LNos() As Integer
    ''' <summary>
    ''' Maps a PAYE Ref to a payroll ID; GetPRID returns an empty string when this is Nothing or
    ''' lacks the key.
    ''' </summary>
    Public PayrollIDLookup As Dictionary(Of String, String)

    ''' <summary>
    ''' Must run before any header loader, because AddSSCol matches headings against DCols and
    ''' GetRow reads through Keys.
    ''' </summary>
    Private Sub LoadFormats()
        DC = 0
        Keys = New Collection
        UsePR = Properties.UsePAYERefFromSS

        ' Each key registered here must be spelled exactly as GetRow requests it, for example
        ' "Non-taxableAmount", or the Collection lookup in GetCellData raises an error.
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "PAYEREF", {"PAYE Ref"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "ExternalPaymentRef", {"External Payment Ref"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "ExternalEmployeeRef", {"External Employee Ref"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "NINO", {"NINO"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "Name", {"Name"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "WorksNo", {"Works No"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "TaxCode", {"Tax Code"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "Week1Month1", {"Week1/Month1"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "TaxRegime", {"Tax Regime"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "Frequency", {"Frequency"})
        ' Payment Date and Leaving Date are the two fields registered with AddDFrmt, and they are
        ' the only fields GetRow reads through GetCellDataDt.
        Call VELROLIXBase.ColMatching.AddDFrmt(DCols, DC, Keys, "PaymentDate", {"Payment Date"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "LateReportingReason", {"Late Reporting Reason"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "BasicPay", {"Basic Pay"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "OvertimePay", {"Overtime Pay"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "BonusPay", {"Bonus Pay"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "NumberofEarningsPeriods", {"Number of Earnings Periods"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "ValueofBenefitsTaxedviaPayroll", {"Value of Benefits Taxed via Payroll"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "Non-taxableAmount", {"Non-taxable Amount"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "SSP", {"SSP"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "SMP", {"SMP"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "SAP", {"SAP"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "SPP", {"SPP"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "ShPP", {"ShPP"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "EMEPensionCalcBasis", {"EME Pension Calc Basis"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "EMEPensionTaxReliefBasis", {"EME Pension Tax Relief Basis"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "EMEPensionAmount", {"EME Pension Amount"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "EMRPensionCalcBasis", {"EMR Pension Calc Basis"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "EMRPensionAmount", {"EMR Pension Amount"})
        Call VELROLIXBase.ColMatching.AddDFrmt(DCols, DC, Keys, "LeavingDate", {"Leaving Date"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "IncludeBACSHash", {"Include BACS Hash"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "BACSRandomString", {"BACS Random String"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "OriginatorSortCode", {"Originator Sort Code"})
        Call VELROLIXBase.ColMatching.AddFrmt(DCols, DC, Keys, "RecipientSortCode", {"Recipient Sort Code"})
    End Sub

    ''' <summary>
    ''' Reads the heading row of a CSV file to build SCols, then counts the remaining lines into NR;
    ''' the file is later parsed in place, so CF is simply F.
    ''' </summary>
    Private Sub LoadCSVColsHdr(ByRef F As String, ByRef CF As String,
                            ByRef NR As Long, Del As String)
        Dim sIDs() As String
        Dim I As Integer
        Dim O As String

        On Error GoTo L0

        Dim Obj As New Microsoft.VisualBasic.FileIO.TextFieldParser(F)

        'Read the names from the first row
        SC = 0
        ' Reset so that a heading set by an earlier import does not carry over.
        HSCol = -1

        'Read all fields from the first line of data.
        Obj.TextFieldType = FileIO.FieldType.Delimited
        Obj.SetDelimiters(Del)

        If Obj.EndOfData = False Then
            'Put the fields that are found in the array.
            sIDs = Obj.ReadFields()

            ' Blank headings are skipped without an SCols entry, so SC can end up smaller than the
            ' number of fields.
            For I = 0 To UBound(sIDs)
                If sIDs(I) <> "" Then
                    O = sIDs(I)
                    ' Only the first heading that matches UCheckIncludeCol, after removing spaces
                    ' and uppercasing, becomes the include column; any later match is treated as
                    ' an ordinary column.
                    If HSCol < 0 _
                    AndAlso Replace(UCase(O), " ", "") = ImpProps.UCheckIncludeCol Then
                        HSCol = I
                    Else
                        ' AddSSCol takes a 1-based column, so field 0 is stored as column 1;
                        ' GetCellData subtracts 1 again.
                        Call AddSSCol(O, I + 1)
                    End If
                End If
            Next
        End If

        CF = F
        NR = 0
        ' Reads every remaining record to count the data rows, so NR excludes the heading row.
        Do Until Obj.EndOfData
            NR = NR + 1
            'Read all fields from the next line of data.
            sIDs = Obj.ReadFields()
        Loop

        ' Sizes the progress bar so each data row can advance it twice, once while loading and
        ' once while validating.
        Call Me.IncPBMax((NR * 2) - 1)

        Obj.Close()
        Exit Sub
' Closes the parser and re-raises the original error so ProcessSheet's caller sees it unchanged.
L0:
        If Obj IsNot Nothing Then Obj.Close()
        Call Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
    End Sub
    ''' <summary>
    ''' Column order assumed for CSV files without a heading row; the 33 names match the fields in
    ''' LoadFormats, with PAYE Ref as column 33.
    ''' </summary>
    Private Function CSVHeaders() As String()
        Return {"External Payment Ref",
                "External Employee Ref",
                "NINO",
                "Name",
                "Works No",
                "Tax Code",
                "Week1/Month1",
                "Tax Regime",
                "Frequency",
                "Payment Date",
                "Late Reporting Reason",
                "Basic Pay",
                "Overtime Pay",
                "Bonus Pay",
                "Number of Earnings Periods",
                "Value of Benefits Taxed via Payroll",
                "Non-taxable Amount",
                "SSP",
                "SMP",
                "SAP",
                "SPP",
                "ShPP",
                "EME Pension Calc Basis",
                "EME Pension Tax Relief Basis",
                "EME Pension Amount",
                "EMR Pension Calc Basis",
                "EMR Pension Amount",
                "Leaving Date",
                "Include BACS Hash",
                "BACS Random String",
                "Originator Sort Code",
                "Recipient Sort Code",
                "PAYE Ref"}
    End Function
    ''' <summary>
    ''' Same as LoadCSVColsHdr except that headings come from CSVHeaders instead of the file, so the
    ''' first line is treated as data.
    ''' </summary>
    Private Sub LoadCSVExcColsHdr(ByRef F As String, ByRef CF As String,
                            ByRef NR As Long, Del As String)
        Dim sIDs() As String
        Dim I As Integer
        Dim O As String

        On Error GoTo L0

        Dim Obj As New Microsoft.VisualBasic.FileIO.TextFieldParser(F)

        'Read the names from the first row
        SC = 0
        HSCol = -1

        'Read all fields from the first line of data.
        sIDs = CSVHeaders()
        For I = 0 To UBound(sIDs)
            If sIDs(I) <> "" Then
                O = sIDs(I)
                If HSCol < 0 _
                AndAlso Replace(UCase(O), " ", "") = ImpProps.UCheckIncludeCol Then
                    HSCol = I
                Else
                    Call AddSSCol(O, I + 1)
                End If
            End If
        Next

        Obj.TextFieldType = FileIO.FieldType.Delimited
        Obj.SetDelimiters(Del)

        CF = F
        ' There is no heading here, so every line in the file counts toward NR.
        NR = 0
        Do Until Obj.EndOfData
            NR = NR + 1
            'Read all fields from the next line of data.
            sIDs = Obj.ReadFields()
        Loop

        Call Me.IncPBMax((NR * 2) - 1)

        Obj.Close()
        Exit Sub
L0:
        If Obj IsNot Nothing Then Obj.Close()
        Call Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
    End Sub

    ''' <summary>
    ''' Opens the workbook read-only through Excel interop, builds SCols from row 1, formats the
    ''' date columns, and saves the sheet as a CSV at FileProps.CSVFileName for GetData to parse.
    ''' </summary>
    Private Sub LoadSSColsHdr(ByRef F As String, ByRef CF As String, ByRef NR As Long)
        Dim Res1 As Excel.Application
        Dim Res0 As Excel.Workbook
        Dim Res2 As Excel.Worksheet
        ' This local hides the class field RC and holds the used column count, not a record count.
        Dim RC As Integer
        Dim CI As Integer = 1 'Col Index (not the same as Col number)
        Dim CN As String
        On Error GoTo L0

        Res1 = New Excel.Application
        Res0 = Res1.Workbooks.Open(F, ReadOnly:=True)
        Res2 = Res0.Worksheets(Sheet)

        ' UsedRange.Rows.Count includes the heading row, so here the progress bar maximum counts
        ' that row too.
        Call Me.IncPBMax((Res2.UsedRange.Rows.Count * 2) - 1)

        SC = 0
        HSCol = -1
        RC = Res2.UsedRange.Columns.Count
        ''Loop thru the columns of data, and 
        ''load the col heading in the SCols array
        CI = 1
        Do While CI <= RC
            ' Text is the cell's displayed text, so a heading is matched exactly as it appears on
            ' the sheet.
            If Res2.Cells(1, CI).text <> "" Then
                CN = Res2.Cells(1, CI).text
                If HSCol < 0 _
                AndAlso Replace(UCase(CN), " ", "") = ImpProps.UCheckIncludeCol Then
                    ' Stored zero-based to match field indexes in the parsed CSV, while AddSSCol
                    ' receives the 1-based column.
                    HSCol = CI - 1
                Else
                    Call AddSSCol(CN, CI)
                End If
            End If
            CI = CI + 1
        Loop

        NR = Res2.UsedRange.Rows.Count

        CF = FileProps.CSVFileName
        ' Has to follow the heading loop, because GetDateCols works from the links AddSSCol set
        ' between DCols and SCols; dates are fixed in the sheet before export, since GetCellDataDt
        ' converts only CSV input.
        Call VELROLIXBase.ColMatching.FormatDateSSCol(Res2, VELROLIXBase.ColMatching.GetDateCols(DCols, SCols))
        Res2.Activate()
        ' Saving as xlCSV writes a comma-delimited file whose first line is the heading row, which
        ' is why ProcessSheet parses it with a comma and with headings on.
        Res2.SaveAs(CF, Excel.XlFileFormat.xlCSV)
        Res2 = Nothing
        Res0.Close(False)
        Res0 = Nothing
        Call Res1.Quit()

        Exit Sub
L0:
        ' Closes the workbook without saving and quits Excel before re-raising, so a failed read
        ' does not leave the Excel process running.
        If Res2 Is Nothing = False Then Res2 = Nothing
        If Res0 Is Nothing = False Then
            Call Res0.Close(False)
            Res0 = Nothing
        End If
        If Res1 Is Nothing = False Then
            Call Res1.Quit()
            Res1 = Nothing
        End If
        Call Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
    End Sub
    ''' <summary>
    ''' Appends one source column and, when GetColID finds a field for the heading, points that
    ''' DCols entry back at this SCols index; a later heading matching the same field replaces the
    ''' link.
    ''' </summary>
    Private Sub AddSSCol(ByRef N As String, ByRef Col As Integer)

        ' SC is the count before this call, so ReDim Preserve grows the array by exactly one slot.
        ReDim Preserve SCols(SC)
        SCols(SC) = New VELROLIXBase.SpreadsheetCols
        'Store the Properties of the column
        SCols(SC).Nm = N
        SCols(SC).ColId = Col
        'Set the Col Fields ColId = the col in the spreadsheet
        SCols(SC).FID = VELROLIXBase.ColMatching.GetColID(DCols, N)
        If SCols(SC).FID > -1 Then
            DCols(SCols(SC).FID).SrcName = N
            ' SrcCol is the SCols index, not the sheet column; reading goes through
            ' SCols(SrcCol).ColId.
            DCols(SCols(SC).FID).SrcCol = SC
        End If
        SC = SC + 1
    End Sub

    ''' <summary>
    ''' Returns True only when column pairing was accepted and no exceptions were raised; on failure
    ''' the exceptions are shown in frmExc and Rows keeps its earlier value.
    ''' </summary>
    Public Function ProcessSheet(File As String, IsCSV As Boolean) As Boolean
        Dim CSVFile As String, NR As Long
        Dim R() As TalviVio.PayRows
        Dim Except() As VELROLIXBase.Exceptions
        Dim EC As Integer
        Dim ContOK As Boolean

        ProcessSheet = False
        Call Me.InitPB(True)

        CSVFile = ""
        ' Sets the class field RC, which GetData then fills with the record count.
        RC = 0
        R = Nothing
        Except = Nothing

        Dim frmCols As New frmColHdrs
        Dim frmExc As New frmExc

        Application.DoEvents()
        Call LoadFormats()

        If IsCSV = False Then
            Call LoadSSColsHdr(File, CSVFile, NR)   'Load cols from Excel Doc
        Else
            'Load cols from CSV file
            If Me.CSV_IncHdrs = True Then
                Call LoadCSVColsHdr(File, CSVFile, NR, Me.CSV_Delimeter)
            Else
                Call LoadCSVExcColsHdr(File, CSVFile, NR, Me.CSV_Delimeter)
            End If
        End If

        Call Me.IncPB()
        ContOK = True

        ' Unmatched fields do not trigger the dialog; it appears only when some source column has
        ' no field.
        If PerfectMatch() = False Then
            Call Me.PopLists(frmCols)
            frmCols.Ref = Me
            Call frmCols.ShowDialog()
            ContOK = frmCols.IsOK
        End If

        Call Me.IncPB()
        If ContOK Then

            Dim Del As String = ","
            Dim IncHdr As Boolean = True
            ' For Excel input the defaults stay, matching the comma-delimited file with a heading
            ' row that LoadSSColsHdr saved.
            If IsCSV Then Del = Me.CSV_Delimeter : IncHdr = Me.CSV_IncHdrs
            ' CSVFile is the original file for CSV input and the temporary export for Excel input.
            Call GetData(CSVFile, R, RC, Except, EC, NR, Del, IncHdr, IsCSV)

            Call Me.IncPB()
            ' Each record is reported by its line in the file, so with a heading row the first
            ' line of data is row 2.
            Call Me.Validation(R, RC, Except, EC)

            ' Any exception, even one from a single row, rejects the whole import.
            If EC > 0 Then
                frmExc.Text = "   Import Payment Details Exceptions"
                frmExc.lvExcs.Items.Clear()
                For I As Integer = 0 To EC - 1
                    Dim itmX As ListViewItem = frmExc.lvExcs.Items.Add(Except(I).R)
                    itmX.Text = Except(I).R
                    itmX.SubItems.Add(Except(I).Msg)
                Next
                frmExc.ShowDialog()
            Else
                Rows = R
                ProcessSheet = True
            End If
        End If
        ' Cleared after use, so GetCellData cannot run again until LoadFormats rebuilds Keys.
        Keys = Nothing
        frmCols.Dispose()
        frmExc.Dispose()

        'Delete the CSV file after creation as we are not using it.
        If IsCSV = False Then Kill(CSVFile)

    End Function

    ''' <summary>
    ''' Fills the pairing dialog with one row per field and a separate list of unmatched source
    ''' headings; GetResData reads back the Tag values written here.
    ''' </summary>
    Private Sub PopLists(ByRef frm As frmColHdrs)
        Dim I, N As Integer
        Dim F As ListViewItem

        frm.lvPairings.Items.Clear()
        For I = 0 To DC - 1
            F = frm.lvPairings.Items.Add(DCols(I).Nm)
            F.Text = DCols(I).Nm
            ' The DCols index is kept as text in Tag so the pairing can be resolved after the user
            ' edits it.
            F.Tag = CStr(I)
            If DCols(I).SrcCol >= 0 Then F.SubItems.Add(DCols(I).SrcName) Else F.SubItems.Add("")
            ' Holds the SCols index of the paired column, or "-1" when the field has none.
            F.SubItems(1).Tag = CStr(DCols(I).SrcCol)
            F = Nothing
        Next

        frm.lstH.Items.Clear()
        ' Only source columns with no field are offered for pairing, each carrying its SCols index
        ' as item data.
        For I = 0 To SC - 1
            If SCols(I).FID < 0 Then
                N = frm.lstH.Items.Count
                frm.lstH.Items.Insert(N, SCols(I).Nm)
                VB6.SetItemData(frm.lstH, N, I)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses the delimited file row by row into R, keeping only rows that pass ValidRow and
    ''' storing each kept row's line in LNos at the same index.
    ''' </summary>
    Private Sub GetData(ByRef N As String, ByRef R() As TalviVio.PayRows, ByRef RC As Integer,
                        ByRef E() As VELROLIXBase.Exceptions, ByRef EC As Integer, NR As Long,
                        Del As String, IncHdrs As Boolean, CSV As Boolean)
        Dim Lst As TalviVio.PayRows
        Dim Rec() As String
        Dim LNo As Integer
        Dim Connect As AlveNia.DataConnection.ConnectionObj = Nothing

        Dim Obj As New Microsoft.VisualBasic.FileIO.TextFieldParser(N)
        Dim MR As Integer = NR  'Max rows

        Try
        Obj.TextFieldType = FileIO.FieldType.Delimited
        Obj.SetDelimiters(Del)

        ' Skips the heading line so it is not read as a record.
        If IncHdrs = True AndAlso Obj.EndOfData = False Then
            Rec = Obj.ReadFields()
        End If

        RC = 0
        EC = 0
        Lbl.Text = "Loading: Payment Details" : Call Lbl.Refresh()

        ' One connection is shared by every GetRow call for employee lookups and is closed in the
        ' Finally block.
        Connect = My.Application.DataCon.Opencon()
        'Loop thru the data file and pick up the relevant data
        Do Until Obj.EndOfData
            Lbl.Refresh()
            ' LineNumber is taken before ReadFields, so it is the line of the record about to be
            ' read; with a heading row the first data line is 2.
            LNo = Obj.LineNumber
            Rec = Obj.ReadFields()
            ' A skipped row advances the progress bar by 2, since it will not get a second step
            ' during Validation.
            If ValidRow(Rec) Then
                Lst = GetRow(Rec, CSV, Connect)
                Lbl.Refresh()
                Lbl.Text = "Loading: Payment Details - " & RC + 1
                Lbl.Refresh()
                ReDim Preserve R(RC)
                R(RC) = Lst
                ReDim Preserve LNos(RC) : LNos(RC) = LNo
                RC = RC + 1
                Call IncPB()
            Else : Call IncPB(2)
            End If
            Lbl.Refresh()
        Loop
        Finally
            ' Runs whether or not a row throws, so the connection and the file are always
            ' released.
            If Connect Is Nothing = False Then Connect.Close()
            Obj.Close()
            Obj = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Depends on LNos from the latest GetData call, since R(I) and LNos(I) must describe the same
    ''' record.
    ''' </summary>
    Public Sub Validation(R() As TalviVio.PayRows, RC As Long, ByRef E() As VELROLIXBase.Exceptions, ByRef EC As Integer)
        Dim I As Long

        For I = 0 To RC - 1
            Call Validate(R(I), LNos(I), E, EC)
            Lbl.Text = "Validation: Import Payment Details: Record - " & I + 1
            Lbl.Refresh()
            Call IncPB()
            Lbl.Refresh()
        Next

        ' An empty import is reported as an exception with row "0", so ProcessSheet fails rather
        ' than returning an empty Rows.
        If EC = 0 And RC = 0 Then
            Call AddExc(E, EC, 0, "No Records To Be Imported")
        End If

    End Sub

    ''' <summary>
    ''' Builds one record from a parsed row by key; when a payroll ID is known it looks up the
    ''' employee and copies the date of birth, gender and NI letter that Validate's under-21 check
    ''' uses.
    ''' </summary>
    Private Function GetRow(Flds() As String, CSV As Boolean, fCon As AlveNia.DataConnection.ConnectionObj) As TalviVio.PayRows
        Dim Rw As TalviVio.PayRows

        'Reads data from the SS row into a new EmpDetails Record
        'And set defaults
        If UsePR Then
            ' PRID comes from PayrollIDLookup; an unknown PAYE Ref leaves it empty, which Validate
            ' reports.
            Rw.PAYEREF = GetCellData(Flds, "PAYEREF")
            Rw.PRID = GetPRID(Rw.PAYEREF)
        Else
            Rw.PAYEREF = ""
            Rw.PRID = ""
        End If

        Rw.ExternalPaymentRef = GetCellData(Flds, "ExternalPaymentRef")
        Rw.ExternalEmployeeRef = GetCellData(Flds, "ExternalEmployeeRef")
        ' NINO is uppercased and padded to 9 characters by GetCellDataN before ValidNINO checks
        ' it.
        Rw.NINO = UCase(GetCellDataN(Flds, "NINO"))
        Rw.Name = GetCellData(Flds, "Name")
        Rw.WorksNo = GetCellData(Flds, "WorksNo")
        Rw.TaxCode = UCase(GetCellData(Flds, "TaxCode"))
        Rw.Week1Month1 = GetCellData(Flds, "Week1Month1")
        Rw.TaxRegime = UCase(GetCellData(Flds, "TaxRegime"))
        Rw.Frequency = UCase(GetCellData(Flds, "Frequency"))
        Rw.PaymentDate = GetCellDataDt(Flds, "PaymentDate", CSV)
        Rw.LateReportingReason = UCase(GetCellData(Flds, "LateReportingReason"))
        Rw.BasicPay = GetCellData(Flds, "BasicPay")
        Rw.OvertimePay = GetCellData(Flds, "OvertimePay")
        Rw.BonusPay = GetCellData(Flds, "BonusPay")
        Rw.NumberofEarningsPeriods = GetCellData(Flds, "NumberofEarningsPeriods")
        Rw.ValueofBenefitsTaxedviaPayroll = GetCellData(Flds, "ValueofBenefitsTaxedviaPayroll")
        Rw.NontaxableAmount = GetCellData(Flds, "Non-taxableAmount")
        Rw.SSP = GetCellData(Flds, "SSP")
        Rw.SMP = GetCellData(Flds, "SMP")
        Rw.SAP = GetCellData(Flds, "SAP")
        Rw.SPP = GetCellData(Flds, "SPP")
        Rw.ShPP = GetCellData(Flds, "ShPP")
        Rw.EMEPensionCalcBasis = GetCellData(Flds, "EMEPensionCalcBasis")
        Rw.EMEPensionTaxReliefBasis = GetCellData(Flds, "EMEPensionTaxReliefBasis")
        Rw.EMEPensionAmount = GetCellData(Flds, "EMEPensionAmount")
        Rw.EMRPensionCalcBasis = GetCellData(Flds, "EMRPensionCalcBasis")
        Rw.EMRPensionAmount = GetCellData(Flds, "EMRPensionAmount")
        Rw.LeavingDate = GetCellDataDt(Flds, "LeavingDate", CSV)
        Rw.IncBACSHash = GetCellData(Flds, "IncludeBACSHash")
        Rw.BACRandomString = GetCellData(Flds, "BACSRandomString")
        Rw.OSortCode = GetCellData(Flds, "OriginatorSortCode")
        Rw.RSortCode = GetCellData(Flds, "RecipientSortCode")
        Rw.PAYEREF = GetCellData(Flds, "PAYEREF")
        ' The employee is matched by payroll ID together with the external employee ref, works
        ' number and NINO on the shared connection.
        If CDecL(Rw.PRID) > 0 Then
            Dim PR As Long = My.Application.DataCon.GetEmployeeID(CLng(Rw.PRID), Rw.ExternalEmployeeRef,
                                                              Rw.WorksNo, Rw.NINO, fCon)
            Rw.EmpID = PR
            If UsePR Then
                ' The result message is set only when the PAYE Ref comes from the sheet: an
                ' existing non-submitted payment blocks the match, a found employee becomes
                ' MatchToID, and otherwise EmpID is cleared.
                If PR > 0 _
                AndAlso My.Application.DataCon.HasNonSubmittedNonRefPayments(CInt(CDecL(Rw.PRID)), CInt(PR)) Then
                    Rw.MatchToID = ""
                    Rw.Msg = "Payment Already Exists"
                ElseIf PR > 0 Then
                    Rw.Msg = "Match was found"
                    Rw.MatchToID = Rw.EmpID
                Else
                    Rw.Msg = "Employee not found"
                    Rw.EmpID = ""
                    Rw.MatchToID = ""
                End If
            End If
        End If

        ' With the BACS hash on, a blank random string is generated, and the stored sort codes are
        ' copied only when the employee was found.
        If RTI.SToB(Rw.IncBACSHash) Then
            If Rw.BACRandomString = "" Then Rw.BACRandomString = GenerateBRS()
            If CDecL(Rw.PRID) > 0 Then
                Rw.Rec_OSortCode = ""
                Rw.Rec_RSortCode = ""
                If CDecL(Rw.EmpID) > 0 Then
                    Dim rEmp As Employee = My.Application.DataCon.GetEmployee(CLng(Rw.PRID), CDecL(Rw.EmpID))
                    Rw.Rec_OSortCode = rEmp.OrigSortCode
                    Rw.Rec_RSortCode = rEmp.RecSortCode
                    Rw._EmpDOB = rEmp.BirthDate
                    Rw._EmpGender = rEmp.Gender
                    Rw._EmpNIL = rEmp.NILetter
                End If
            End If
        ElseIf CDecL(Rw.PRID) > 0 And CDecL(Rw.EmpID) > 0 Then
            ' Without the hash, employee details are still loaded for the under-21 NI check.
            Dim rEmp As Employee = My.Application.DataCon.GetEmployee(CLng(Rw.PRID), CDecL(Rw.EmpID))
            Rw._EmpDOB = rEmp.BirthDate
            Rw._EmpGender = rEmp.Gender
            Rw._EmpNIL = rEmp.NILetter
        End If
        Return Rw
    End Function

    ''' <summary>
    ''' Builds "/" plus three characters picked from the 39-character set; Int(39 * Rnd() + 1)
    ''' ranges from 1 to 39 for Mid's 1-based index, so n1=1, n2=27, n3=39 gives "/A0/".
    ''' </summary>
    Private Function GenerateBRS() As String
        Dim s As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789-./"
        Dim n1 As Integer = Int((39 * Rnd()) + 1)
        Dim n2 As Integer = Int((39 * Rnd()) + 1)
        Dim n3 As Integer = Int((39 * Rnd()) + 1)
        Return "/" & Mid(s, n1, 1) & Mid(s, n2, 1) & Mid(s, n3, 1)
    End Function

    ''' <summary>
    ''' Returns an empty string when no lookup is set or the ref is absent.
    ''' </summary>
    Private Function GetPRID(Ref As String) As String
        Dim Res As String = ""
        If Me.PayrollIDLookup IsNot Nothing AndAlso Me.PayrollIDLookup.ContainsKey(Ref) Then
            Res = Me.PayrollIDLookup(Ref)
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Like GetCellData, but for CSV input it converts the value with GenDateString using
    ''' CSV_DateForm; Excel values were already formatted in the sheet before export.
    ''' </summary>
    Private Function GetCellDataDt(Flds() As String, N As String, CSV As Boolean) As String
        Dim D As String = ""
        Dim K As Long
        Dim IDX As VELROLIXBase.ColMatching.Frmts

        ' Raises an error if N was not registered in LoadFormats.
        K = Keys(UCase(N))
        IDX = DCols(K)

        If IDX.SrcCol >= 0 Then
            ' A short row leaves the value empty rather than failing, because the index is checked
            ' against Flds.Length.
            Dim I As Integer = SCols(IDX.SrcCol).ColId - 1
            If I < Flds.Length Then D = Flds(I)
            If CSV = True Then D = TalviVio.Exporting.GenDateString(D, Me.CSV_DateForm)
        End If
        ' A whitespace-only value becomes empty, while a non-blank value keeps its surrounding
        ' spaces.
        If Trim(D) = "" Then D = ""
        Return D
    End Function
    ''' <summary>
    ''' Returns the raw text for field key N, or an empty string when the field has no source column
    ''' or the row is too short.
    ''' </summary>
    Private Function GetCellData(Flds() As String, N As String) As String
        Dim D As String = ""
        Dim K As Long
        Dim IDX As VELROLIXBase.ColMatching.Frmts

        K = Keys(UCase(N))
        IDX = DCols(K)
        If IDX.SrcCol >= 0 Then
            Dim I As Integer = SCols(IDX.SrcCol).ColId - 1
            If I < Flds.Length Then D = Flds(I)
        End If
        If Trim(D) = "" Then D = ""
        Return D
    End Function
    Private Function GetCellDataU(Flds() As String, N As String) As String
        Return UCase(GetCellData(Flds, N))
    End Function
    ''' <summary>
    ''' Uppercases the value and pads it to 9 characters with spaces through RTI.PadString.
    ''' </summary>
    Private Function GetCellDataN(Flds() As String, N As String) As String
        Return RTI.PadString(GetCellDataU(Flds, N), 9, " ")
    End Function

    ''' <summary>
    ''' Falls back to today's date when PD is not a date.
    ''' </summary>
    Private Function GetTaxYearEndDate(PD As String) As Date
        If IsDate(PD) Then
            Return GeneralCalcs.GetTaxYrEndDate(CDate(PD))
        Else
            Return GeneralCalcs.GetTaxYrEndDate(Now.Date)
        End If
    End Function

    ''' <summary>
    ''' Adds one exception per failed check instead of stopping at the first, so a row can report
    ''' several problems; returns False if any check failed.
    ''' </summary>
    Private Function Validate(ByRef R As TalviVio.PayRows, ByRef Ri As Integer, ByRef E() As VELROLIXBase.Exceptions, ByRef EC As Integer) As Boolean
        'This function performs the bulk of the validation
        Dim VOK As Boolean = True
        ' Passed to GetID, and since it stays False, each exception is identified by its line
        ' number alone.
        Dim HasSF As Boolean = False
        Dim MsgT As String

        If Me.UsePR Then
            If R.PAYEREF = "" Then
                Call Me.AddExc(E, EC, GetID(HasSF, R, Ri),
                                "Missing [PAYE Ref] field.")
                VOK = False
            End If

            ' A PAYE Ref that is present but missing from PayrollIDLookup leaves PRID empty in
            ' GetRow.
            If R.PRID = "" And R.PAYEREF <> "" Then
                Call Me.AddExc(E, EC, GetID(HasSF, R, Ri),
                               "The supplied [PAYE Ref] field does not match with any of the stored PAYE refs.")
                VOK = False
            End If
        End If

        If WizardValidation.ValidNINO(R.NINO) = False Then
            Call Me.AddExc(E, EC, GetID(HasSF, R, Ri),
                            "Invalid [NI Number] field.")
            VOK = False
        End If

        ' WorksNo may be 0 to 35 characters in character set "G" and must not begin with a space.
        If ValidString(R.WorksNo, 0, 35, "G",
                            "^[^ ].*$") = False Then
            Call Me.AddExc(E, EC, GetID(HasSF, R, Ri),
                            "Invalid [Pay ID] field.")
            VOK = False
        End If

        Dim rTxDt As Date
        ' If PaymentDate does not parse, rTxDt keeps Date's default value.
        Date.TryParse(R.PaymentDate, rTxDt)

        ' Uses the NI letter and birth date GetRow copied from the stored employee; a non-empty
        ' message means the check failed.
        MsgT = PaymentValidation.ValidUnder21NILMsg(rTxDt, R._EmpNIL, R._EmpDOB)
        If MsgT <> "" Then
            Call AddExc(E, EC, GetID(HasSF, R, Ri), MsgT)
            VOK = False
        End If

        If ValidYesNo(R.IncBACSHash) = False Then
            Call Me.AddExc(E, EC, GetID(HasSF, R, Ri),
                            "The [Week1/Month1] field must be yes, no, or blank.")
            VOK = False
        End If

        ' Sort codes and the random string are checked only when the BACS hash is on, and each
        ' only when it is non-empty.
        If RTI.SToB(R.IncBACSHash) = True Then

            If R.OSortCode <> "" _
            AndAlso ValidBS(R.OSortCode, 6, True) = False Then
                Call Me.AddExc(E, EC, GetID(HasSF, R, Ri),
                               "Invalid or missing [Originator's Sort Code] field.")
                VOK = False
            End If

            If R.RSortCode <> "" _
            AndAlso ValidBS(R.RSortCode, 6, True) = False Then
                Call Me.AddExc(E, EC, GetID(HasSF, R, Ri),
                               "Invalid or missing [Recipient's Sort Code] field.")
                VOK = False
            End If

            If R.BACRandomString <> "" _
            AndAlso BRS.ValidBRS(UCase(R.BACRandomString)) = False Then
                Call Me.AddExc(E, EC, GetID(HasSF, R, Ri),
                               "Invalid or missing [BACS Random String] field.")
                VOK = False
            End If
        End If

        Return VOK
    End Function

    ''' <summary>
    ''' Returns the row number and, when SF is True, appends NINO and name; for example 5,
    ''' "AB123456C" and "Smith" give "5: AB123456C-Smith".
    ''' </summary>
    Public Function GetID(SF As Boolean, R As TalviVio.PayRows, Ri As Integer) As String
        Dim N, Ni, Ss As String
        GetID = Ri

        If SF = True Then
            Ni = R.NINO
            Ss = R.Name
            N = Ni
            If Ss <> "" Then N = N & IIf(N <> "", "-", "") & Ss
            If N <> "" Then GetID = GetID & ": " & N
        End If
    End Function
    ''' <summary>
    ''' Appends one exception and increments EC, which stays equal to the number of filled entries
    ''' in E.
    ''' </summary>
    Protected Sub AddExc(ByRef E() As VELROLIXBase.Exceptions, ByRef EC As Integer, ByRef R As String, ByRef M As String)
        ReDim Preserve E(EC)
        E(EC) = New VELROLIXBase.Exceptions
        E(EC).R = R
        E(EC).Msg = M
        EC = EC + 1
    End Sub

    ''' <summary>
    ''' Rebuilds the field-to-column links from the pairing list laid out by PopLists, using each
    ''' item's Tag for the DCols index and its sub-item's Tag for the SCols index.
    ''' </summary>
    Public Overrides Sub GetResData(ByRef lv As ListView)
        Dim I, N, X As Integer

        ' Every link is cleared first so that pairings removed in the dialog do not survive.
        For I = 0 To SC - 1
            SCols(I).FID = -1
        Next

        For I = 0 To DC - 1
            DCols(I).SrcCol = -1
            DCols(I).SrcName = ""
        Next

        For I = 0 To lv.Items.Count - 1
            N = Val(lv.Items(I).Tag)
            X = -1
            ' A pairing with no source name is stored as -1 even if its Tag holds an index.
            If lv.Items(I).SubItems.Count > 0 AndAlso lv.Items(I).SubItems(1).Text <> "" Then
                X = Val(lv.Items(I).SubItems(1).Tag)
            End If
            DCols(N).SrcName = lv.Items(I).SubItems(1).Text
            DCols(N).SrcCol = X
        Next
    End Sub

    ''' <summary>
    ''' True when every source column matched a field, including when there are no source columns at
    ''' all.
    ''' </summary>
    Private Function PerfectMatch() As Boolean
        PerfectMatch = True
        For I As Integer = 0 To SC - 1
            If SCols(I).FID = -1 Then PerfectMatch = False : Exit For
        Next
    End Function

    ''' <summary>
    ''' Keeps a row that has at least one non-empty field; when an include column exists, its value
    ''' must also pass RTI.SToB.
    ''' </summary>
    Private Function ValidRow(Fld As String()) As Boolean
        ValidRow = False
        If Fld Is Nothing = False Then
            For I As Integer = 0 To UBound(Fld)
                If Fld(I) <> "" Then ValidRow = True : Exit For
            Next
        End If
        If ValidRow AndAlso Me.HSCol > -1 Then
            Dim Col As String
            Col = ""
            ' A row too short to reach the include column is tested as an empty string.
            If Me.HSCol <= UBound(Fld) Then Col = Fld(HSCol)
            ValidRow = RTI.SToB(Col)
        End If
    End Function
End Class
