' Imports employee records for a payroll from an Excel worksheet or a delimited text file, checks
' every record, and publishes the records only when the checks raise no exceptions. ProcessSheet
' drives each run. LoadFormats registers the expected fields, one of three header loaders maps the
' source columns onto them (a worksheet is first saved as a CSV copy), and the user pairs columns
' in a dialog when any source header is unmatched. GetData then parses each line through GetRow
' and the GetCellData family, which share the Keys, DCols and SCols mapping. Validation runs
' Validate on each kept record, and any exceptions are listed instead of setting Rows.
Imports VELROLIXBase.ColMatching

Public Class cEmpImport
    Inherits VELROLIXBase._IImport


    ''' <summary>
    ''' One-based worksheet index passed to Worksheets when a spreadsheet is opened; CSV input does
    ''' not use it.
    ''' </summary>
    Public Sheet As Integer
    ''' <summary>
    ''' Zero-based field index of the optional include column, or -1 when no header matches
    ''' ImpProps.UCheckIncludeCol. Each header loader resets it, and ValidRow uses it to drop rows
    ''' whose include value SToB reads as false.
    ''' </summary>
    Public HSCol As Integer = -1
#Region "Data Definitions"
    ''' <summary>
    ''' One imported employee, held as text as read from the source apart from the normalising
    ''' GetRow applies; Validate fills MatchToID.
    ''' </summary>
    Public Structure EmpRows
        Public TaxYearEndDate As Date
        ''' <summary>
        ''' Joins the two forenames with a space, falls back to Initials only when both forenames
        ''' are blank, then appends the surname. For example, forenames X and Y with surname Z give
        ''' X Y Z, and no forenames with initials AB give AB Z.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                Dim N As String = Forename1
                If N <> "" And Forename2 <> "" Then
                    N = N & " "
                End If
                N = N & Forename2
                If N = "" Then N = Initials
                If N <> "" And Surname <> "" Then
                    N = N & " "
                End If
                N = N & Surname
                Return N
            End Get
        End Property
        Public ExternalEmployeeRef As String
        Public PRID As String
        Public PAYEREF As String
        ''' <summary>
        ''' Set by Validate to the ID that GetEmployeeID returns when it is above zero, or to blank
        ''' when it is not; it is left unset when UsePR is off or an earlier check failed.
        ''' </summary>
        Public MatchToID As String
        Public NINO As String
        Public Title As String
        Public Forename1 As String
        Public Forename2 As String
        Public Initials As String
        Public Surname As String
        Public Address1 As String
        Public Address2 As String
        Public Address3 As String
        Public Address4 As String
        Public Postcode As String
        Public Country As String
        Public Birthdate As String
        Public Gender As String
        Public WorksNo As String
        Public WorksNoChanged As String
        Public OldWorksNo As String
        Public IrregularEmp As String
        Public TaxCode As String
        Public Week1Month1 As String
        Public Frequency As String
        Public HoursWorked As String
        Public StudentLoan As String
        Public NILetter As String
        Public DirectorsNIC As String
        Public TaxWeekOfApptOfDirector As String
        Public StartDate As String
        Public StartDec As String
        Public HasStudentLoan As String
        '2012-13
        Public Seconded183daysormore As String
        Public Secondedlessthan183days As String
        Public SecondedInOut As String
        Public EEACitizen As String
        Public EPM6 As String
        '2013-14
        Public PassportNumber As String
        Public LeavingDate As String
        '2015-16
        Public PartnersNINO As String
        Public PartnersForename1 As String
        Public PartnersForename2 As String
        Public PartnersInitials As String
        Public PartnersSurname As String
        Public OriginatorSortCode As String
        Public RecipientSortCode As String
        Public TaxRegime As String
        Public ISDirector As String
        Public ApptDate As String
        'PS 7.4.2
        Public StudentLoanPlanType As String
        'PS 7.8
        Public DirectEarningsAttachment As String
        Public DEARate As String
    End Structure
    ''' <summary>
    ''' Assigned only when a whole import finishes with no exceptions, so a failed run leaves the
    ''' previous value in place.
    ''' </summary>
    Public Rows() As EmpRows = Nothing
    Public RC As Long
    ''' <summary>
    ''' Snapshot of UsePAYERefFromSS taken in LoadFormats; when on, GetRow reads the PAYE ref and
    ''' Validate requires it to resolve to a payroll.
    ''' </summary>
    Private UsePR As Boolean
    ' The file's line number of each record GetData keeps, which Validation reports.
    Private LNos() As Integer
    ''' <summary>
    ''' Maps a PAYE ref to a payroll ID for GetPRID. When it is Nothing or lacks the ref, the
    ''' payroll ID is blank and Validate reports the ref as unmatched.
    ''' </summary>
    Public PayrollIDLookup As Dictionary(Of String, String)
#End Region
    ''' <summary>
    ''' CSV input settings: the field delimiter, whether the first line holds headers, and the date
    ''' format GetCellDataDt passes to GenDateString.
    ''' </summary>
    Public CSV_Delimeter As String
    Public CSV_IncHdrs As Boolean
    Public CSV_DateForm As String

#Region "Data Loading"
    ''' <summary>
    ''' Count of fields registered by LoadFormats; it is passed by reference to each
    ''' AddFrmt/AddDFrmt call and later bounds the loops over DCols.
    ''' </summary>
    Private DC As Integer
    ''' <summary>
    ''' Source columns found in the header, SC of them. Each holds its header text, its one-based
    ''' column position and FID, the matching DCols index or -1. GetCellData follows a field's
    ''' SrcCol into this array to pick the parsed field to read.
    ''' </summary>
    Private SCols() As VELROLIXBase.SpreadsheetCols
    Private SC As Integer
    ''' <summary>
    ''' Field key to DCols index, filled by the AddFrmt calls and read by every GetCellData variant;
    ''' asking for a key that was never registered makes the Collection lookup throw. It is rebuilt
    ''' on each ProcessSheet and dropped at its end.
    ''' </summary>
    Private Keys As Collection
    ''' <summary>
    ''' Registers each field the import understands, together with the header texts it accepts;
    ''' WorksNo, for example, matches a Works No or a PayID header. The keys given here must agree
    ''' with the keys GetRow asks for, such as Week1/Month1 and EmployedAsADirector.
    ''' </summary>
    Private Sub LoadFormats()
        DC = 0
        UsePR = UsePAYERefFromSS
        Keys = New Collection

        AddFrmt(DCols, DC, Keys, "ExternalEmployeeRef", {"External Employee Ref"})
        AddFrmt(DCols, DC, Keys, "PAYEREF", {"PAYE Ref"})
        AddFrmt(DCols, DC, Keys, "NINO", {"NINO"})
        AddFrmt(DCols, DC, Keys, "Title", {"Title"})
        AddFrmt(DCols, DC, Keys, "Forename1", {"Forename 1"})
        AddFrmt(DCols, DC, Keys, "Forename2", {"Forename 2"})
        AddFrmt(DCols, DC, Keys, "Initials", {"Initials"})
        AddFrmt(DCols, DC, Keys, "Surname", {"Surname"})
        AddFrmt(DCols, DC, Keys, "Address1", {"Address 1"})
        AddFrmt(DCols, DC, Keys, "Address2", {"Address 2"})
        AddFrmt(DCols, DC, Keys, "Address3", {"Address 3"})
        AddFrmt(DCols, DC, Keys, "Address4", {"Address 4"})
        AddFrmt(DCols, DC, Keys, "Postcode", {"Postcode"})
        AddFrmt(DCols, DC, Keys, "Country", {"Country"})
        ' AddDFrmt marks a date field. The four fields added this way (Birthdate, StartDate,
        ' LeavingDate, DirectorAppointmentDate) are exactly those GetRow reads with GetCellDataDt.
        AddDFrmt(DCols, DC, Keys, "Birthdate", {"Birthdate"})
        AddFrmt(DCols, DC, Keys, "Gender", {"Gender"})
        AddFrmt(DCols, DC, Keys, "WorksNo", {"Works No", "PayID"})
        AddFrmt(DCols, DC, Keys, "WorksNoChanged", {"Works No Changed", "PayID Changed"})
        AddFrmt(DCols, DC, Keys, "OldWorksNo", {"Old Works No", "Old PayID"})
        AddFrmt(DCols, DC, Keys, "IrregularEmp", {"Irregular Emp"})
        AddFrmt(DCols, DC, Keys, "TaxCode", {"Tax Code"})
        AddFrmt(DCols, DC, Keys, "Week1/Month1", {"Week1/Month1"})
        AddFrmt(DCols, DC, Keys, "Frequency", {"Frequency"})
        AddFrmt(DCols, DC, Keys, "HoursWorked", {"Hours Worked"})
        AddFrmt(DCols, DC, Keys, "StudentLoan", {"Student Loan"})
        AddFrmt(DCols, DC, Keys, "NILetter", {"NI Letter", "NI Letter 1"})
        AddFrmt(DCols, DC, Keys, "DirectorsNIC", {"Directors NIC"})
        AddFrmt(DCols, DC, Keys, "TaxWeekOfApptOfDirector", {"Tax Week Of Appt Of Director"})
        AddDFrmt(DCols, DC, Keys, "StartDate", {"Start Date"})
        AddFrmt(DCols, DC, Keys, "StartDec", {"Start Dec"})
        AddFrmt(DCols, DC, Keys, "HasStudentLoan", {"Has Student Loan"})

        '2012-13
        AddFrmt(DCols, DC, Keys, "Seconded183daysormore", {"Seconded (183 days or more)"})
        AddFrmt(DCols, DC, Keys, "Secondedlessthan183days", {"Seconded (less than 183 days)"})
        AddFrmt(DCols, DC, Keys, "SecondedInOut", {"Seconded (In Out)"})
        AddFrmt(DCols, DC, Keys, "EEACitizen", {"EEA Citizen"})
        AddFrmt(DCols, DC, Keys, "EPM6", {"EPM6"})

        '2013-14
        AddFrmt(DCols, DC, Keys, "PassportNumber", {"Passport Number"})
        AddDFrmt(DCols, DC, Keys, "LeavingDate", {"Leaving Date"})

        '15-16
        AddFrmt(DCols, DC, Keys, "PartnersNINO", {"Partners NINO"})
        AddFrmt(DCols, DC, Keys, "PartnersForename1", {"Partners Forename 1"})
        AddFrmt(DCols, DC, Keys, "PartnersForename2", {"Partners Forename 2"})
        AddFrmt(DCols, DC, Keys, "PartnersInitials", {"Partners Initials"})
        AddFrmt(DCols, DC, Keys, "PartnersSurname", {"Partners Surname"})
        AddFrmt(DCols, DC, Keys, "OriginatorSortCode", {"Originator Sort Code"})
        AddFrmt(DCols, DC, Keys, "RecipientSortCode", {"Recipient Sort Code"})
        AddFrmt(DCols, DC, Keys, "TaxRegime", {"Tax Regime"})
        AddFrmt(DCols, DC, Keys, "EmployedAsADirector", {"Employed as a director"})
        AddDFrmt(DCols, DC, Keys, "DirectorAppointmentDate", {"Director Appointment Date"})

        'PS 7.4.2
        AddFrmt(DCols, DC, Keys, "StudentLoanPlanType", {"Student Loan Plan Type"})
        'PS 7.8
        AddFrmt(DCols, DC, Keys, "DirectEarningsAttachment", {"Direct Earnings Attachment"})
        AddFrmt(DCols, DC, Keys, "DEARate", {"DEA Rate"})
    End Sub
    ''' <summary>
    ''' Grows the progress bar maximum by N whatever its sign. Once the bar has moved, it yields to
    ''' the message loop whenever the value is a multiple of 200, keeping the window responsive.
    ''' </summary>
    Protected Sub IncPBMax(ByRef N As Integer)
        If PB.Value > 0 Then
            If ((PB.Value Mod 200) = 0) Then Application.DoEvents()
        End If
        PB.Maximum = PB.Maximum + Math.Abs(N)
    End Sub
    ''' <summary>
    ''' Reads header row 1 of the chosen worksheet and saves that sheet as a CSV at
    ''' FileProps.CSVFileName. It returns that path in CF and the used-row count, header included,
    ''' in NR; from then on the caller reads the CSV, not the workbook.
    ''' </summary>
    Private Sub LoadSSColsHdr(ByRef F As String, ByRef CF As String, ByRef NR As Long)
        On Error GoTo L0


        Dim I As Integer
        Dim XLA As Microsoft.Office.Interop.Excel.Application
        Dim XLB As Microsoft.Office.Interop.Excel.Workbook
        Dim XLS As Microsoft.Office.Interop.Excel.Worksheet

        XLA = New Microsoft.Office.Interop.Excel.Application
        XLB = XLA.Workbooks.Open(F, [ReadOnly]:=True)
        XLS = XLB.Worksheets(Sheet)

        ' Two progress units per used row, less one. GetData and Validation together advance the
        ' bar by two for every data row.
        IncPBMax(XLS.UsedRange.Rows.Count * 2 - 1)

        SC = 0
        HSCol = -1
        ' Blank header cells are skipped, but the loop keeps counting positions, so later columns
        ' still map to the right place.
        For I = 1 To XLS.UsedRange.Columns.Count
            If XLS.Cells(1, I).text <> "" Then
                Dim CN As String = XLS.Cells(1, I).text
                If HSCol < 0 AndAlso Replace(UCase(CN), " ", "") = ImpProps.UCheckIncludeCol Then
                    ' Excel columns are one-based while fields parsed from the saved CSV are
                    ' zero-based, hence I - 1. Only the first matching header becomes the include
                    ' column, and it is never added to SCols, so PerfectMatch does not ask the
                    ' user to pair it.
                    HSCol = I - 1
                Else
                    AddSSCol(CN, I)
                End If
            End If
        Next
        NR = XLS.UsedRange.Rows.Count

        ' The temporary CSV path; ProcessSheet deletes this file when the import ends.
        CF = FileProps.CSVFileName

        ' Date columns are formatted in the sheet before saving. GetCellDataDt therefore converts
        ' dates only for genuine CSV input, where no such formatting has been applied.
        VELROLIXBase.ColMatching.FormatDateSSCol(XLS, VELROLIXBase.ColMatching.GetDateCols(DCols, SCols))
        XLS.Activate()
        ' The CSV copy is comma-delimited with the header line first, which ProcessSheet relies on
        ' when it passes a comma and True to GetData for spreadsheet input.
        XLS.SaveAs(CF, Microsoft.Office.Interop.Excel.XlFileFormat.xlCSV)

        XLS = Nothing
        XLB.Close(False)
        XLB = Nothing
        XLA.Quit()

        Exit Sub
' Any error closes the workbook without saving and quits Excel so it is not left running, then
' re-raises the original error to the caller.
L0:
        If XLS IsNot Nothing Then
            XLS = Nothing
        End If
        If XLB IsNot Nothing Then
            XLB.Close(False)
            XLB = Nothing
        End If
        If XLA IsNot Nothing Then
            XLA.Quit()
            XLA = Nothing
        End If
        Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
    End Sub
    ''' <summary>
    ''' Reads the first line of a delimited file as the header and registers each non-blank name
    ''' with its one-based position. It then reads the remaining records only to count them into NR.
    ''' The file itself becomes CF, and GetData later reopens it from the start.
    ''' </summary>
    Private Sub LoadCSVColsHdr(ByRef F As String, ByRef CF As String, ByRef NR As Long, Del As String)
        On Error GoTo L0

        Dim I As Integer
        Dim MP As New Microsoft.VisualBasic.FileIO.TextFieldParser(F)

        SC = 0
        HSCol = -1

        MP.TextFieldType = FileIO.FieldType.Delimited
        MP.SetDelimiters({Del})

        If Not MP.EndOfData Then
            Dim Fields() As String
            Dim H As String

            Fields = MP.ReadFields
            For I = 0 To UBound(Fields)
                If Fields(I) <> "" Then
                    H = Fields(I)
                    If HSCol < 0 AndAlso Replace(UCase(H), " ", "") = ImpProps.UCheckIncludeCol Then
                        HSCol = I
                    Else
                        AddSSCol(H, I + 1)
                    End If
                End If
            Next
        End If

        CF = F
        NR = 0
        ' Each remaining record is parsed only to be counted, so a header plus 10 data records
        ' gives NR = 10.
        While Not MP.EndOfData
            NR = NR + 1

            Dim Fields() As String
            Fields = MP.ReadFields()
        End While

        IncPBMax(NR * 2 - 1)

        MP.Close()
        Exit Sub
L0:
        If MP IsNot Nothing Then MP.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
    End Sub

    ''' <summary>
    ''' Fixed header names, in column order, for a CSV that has no header line; the field at
    ''' position n of each row is treated as if it sat under the nth name.
    ''' </summary>
    Private Function CSVHeaders() As String()
        Return {"External Employee Ref", "NINO", "Title", "Forename 1", "Forename 2", "Initials", "Surname", "Address 1", "Address 2", "Address 3", "Address 4", "Postcode", "Country", "Birthdate", "Gender", "PayID", "PayID Changed", "Old PayID", "Tax Code", "Tax Regime", "Week1/Month1", "Frequency", "Hours Worked", "Student Loan", "Student Loan Plan Type", "Direct Earnings Attachment", "DEA Rate", "NILetter", "Directors NIC", "Director Appointment Date", "Start Date", "Start Dec", "Has Student Loan", "Seconded (183 days or more)", "Seconded (less than 183 days)", "Seconded (In Out)", "EEA Citizen", "EPM6", "Passport Number", "Leaving Date", "Partners NINO", "Partners Forename 1", "Partners Forename 2", "Partners Initials", "Partners Surname", "Originator Sort Code", "Recipient Sort Code", "External Employee Ref", "PAYE Ref"}
    End Function
    ''' <summary>
    ''' Builds the column map from CSVHeaders instead of from the file. It then counts every record
    ''' of the file as data in NR, including the first.
    ''' </summary>
    Private Sub LoadCSVExcColsHdr(ByRef F As String, ByRef CF As String, ByRef NR As Long, Del As String)
        On Error GoTo L0

        Dim I As Integer
        Dim MP As New Microsoft.VisualBasic.FileIO.TextFieldParser(F)

        SC = 0
        HSCol = -1

        Dim Fields() As String
        Dim H As String
        Fields = CSVHeaders()
        For I = 0 To UBound(Fields)
            If Fields(I) <> "" Then
                H = Fields(I)
                If HSCol < 0 AndAlso Replace(UCase(H), " ", "") = ImpProps.UCheckIncludeCol Then
                    HSCol = I
                Else
                    AddSSCol(H, I + 1)
                End If
            End If
        Next
        MP.TextFieldType = FileIO.FieldType.Delimited
        MP.SetDelimiters({Del})


        CF = F
        NR = 0
        While Not MP.EndOfData
            NR = NR + 1

            Fields = MP.ReadFields()
        End While
        IncPBMax(NR * 2 - 1)

        MP.Close()
        Exit Sub
L0:
        If MP IsNot Nothing Then MP.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
    End Sub
    ''' <summary>
    ''' Appends one source column with its header text and one-based position, then looks up the
    ''' field that header names. On a match the pairing is recorded on both sides, and the field's
    ''' SrcCol points back at this SCols index. Unmatched headers keep FID -1 and are offered in the
    ''' pairing dialog.
    ''' </summary>
    Private Sub AddSSCol(ByRef N As String, ByRef Col As Integer)
        ReDim Preserve SCols(SC)
        SCols(SC) = New VELROLIXBase.SpreadsheetCols
        SCols(SC).Nm = N
        SCols(SC).ColId = Col
        SCols(SC).FID = VELROLIXBase.ColMatching.GetColID(DCols, N)
        If SCols(SC).FID > -1 Then
            DCols(SCols(SC).FID).SrcName = N
            DCols(SCols(SC).FID).SrcCol = SC
        End If
        SC += 1
    End Sub
    ''' <summary>
    ''' Runs a whole import of File and returns True only when records were read and none raised an
    ''' exception; in that case Rows holds them. Formats must be loaded before headers are mapped,
    ''' and the mapping must be settled before GetData and Validation use it. Errors re-raised by
    ''' the loaders propagate out of this function.
    ''' </summary>
    Public Function ProcessSheet(ByVal File As String, ByVal IsCSV As Boolean) As Boolean
        Dim RESULT As Boolean = False
        Dim F As String
        Dim NR As Long
        Dim R() As EmpRows
        Dim E() As VELROLIXBase.Exceptions
        Dim EC As Integer
        Dim SuccessfulMatch As Boolean
        Dim F1 As frmColHdrs
        Dim F2 As frmExc
        Dim I As Integer

        InitPB(True)

        F = ""
        RC = 0
        R = Nothing
        E = Nothing

        F1 = New frmColHdrs
        F2 = New frmExc

        System.Windows.Forms.Application.DoEvents()

        LoadFormats()

        ' A spreadsheet goes through a CSV copy. A CSV with headers maps from its first line; a
        ' CSV without headers maps from CSVHeaders.
        If Not IsCSV Then
            LoadSSColsHdr(File, F, NR)
        Else
            If CSV_IncHdrs Then
                LoadCSVColsHdr(File, F, NR, CSV_Delimeter)
            Else
                LoadCSVExcColsHdr(File, F, NR, CSV_Delimeter)
            End If
        End If

        IncPB()

        SuccessfulMatch = True
        ' When any source header failed to match, the pairing dialog is shown with this object as
        ' its Ref. If the dialog ends with IsOK false, the import stops with False and no
        ' exception list.
        If Not PerfectMatch() Then
            PopLists(F1)
            F1.Ref = Me
            F1.ShowDialog()
            SuccessfulMatch = F1.IsOK
        End If

        IncPB()

        If SuccessfulMatch Then
            ' These defaults suit the copy written by LoadSSColsHdr, which is comma-delimited with
            ' a header line.
            Dim ImpFD As String = ","
            Dim ImpIH As Boolean = True
            If IsCSV Then
                ImpFD = CSV_Delimeter
                ImpIH = CSV_IncHdrs
            End If
            ' F is the file to read, which for a spreadsheet is the temporary copy rather than
            ' File.
            GetData(F, R, RC, E, EC, NR, ImpFD, ImpIH, IsCSV)

            IncPB()
            Dim Con As AlveNia.DataConnection.ConnectionObj
            Con = Nothing
            ' A database connection is opened only when PAYE refs are in use, since only that
            ' branch of Validate looks up payrolls and employees; it is closed once validation
            ' ends.
            If UsePAYERefFromSS Then
                Con = My.Application.DataCon.Opencon
            End If
            Validation(R, RC, E, EC, Con)
            If Con IsNot Nothing Then
                Con.Close()
            End If
            ' A single exception blocks the whole import: the exceptions are listed by row label
            ' and message, and Rows is left untouched.
            If EC > 0 Then
                F2.Text = "   Import Employee Details Exceptions"
                F2.lvExcs.Items.Clear()
                For I = 0 To (EC - 1)
                    Dim LV As ListViewItem
                    LV = F2.lvExcs.Items.Add(E(I).R)
                    LV.Text = E(I).R
                    LV.SubItems.Add(E(I).Msg)
                Next
                F2.ShowDialog()
            Else
                ' Rows receives the array only here, so callers never see a set that raised
                ' exceptions.
                Rows = R
                RESULT = True
            End If
        End If

        ' Keys holds only for this import; LoadFormats rebuilds it on the next run.
        Keys = Nothing
        F1.Dispose()
        F2.Dispose()

        ' Only the temporary CSV made from a spreadsheet is deleted; a CSV the user supplied stays
        ' in place.
        If Not IsCSV Then
            Kill(F)
        End If

        Return RESULT
    End Function
    ''' <summary>
    ''' Fills the pairing dialog. lvPairings gets one row per field, tagged with its DCols index;
    ''' its second column shows the current source header, if any, and is tagged with the SCols
    ''' index or -1. lstH lists only unmatched headers. GetResData reads these tags back.
    ''' </summary>
    Private Sub PopLists(ByRef frm As frmColHdrs)
        Dim I As Integer

        frm.lvPairings.Items.Clear()
        For I = 0 To DC - 1
            Dim LV As ListViewItem
            LV = frm.lvPairings.Items.Add(DCols(I).Nm)
            LV.Text = DCols(I).Nm
            LV.Tag = CStr(I)
            If DCols(I).SrcCol >= 0 Then
                LV.SubItems.Add(DCols(I).SrcName)
            Else
                LV.SubItems.Add("")
            End If
            LV.SubItems(1).Tag = CStr(DCols(I).SrcCol)
            LV = Nothing
        Next
        frm.lstH.Items.Clear()
        For I = 0 To SC - 1
            If SCols(I).FID < 0 Then
                Dim itm
                itm = frm.lstH.Items.Count
                frm.lstH.Items.Insert(itm, SCols(I).Nm)
                ' The SCols index is stored as item data so that a chosen header can be traced
                ' back to its source column.
                Microsoft.VisualBasic.Compatibility.VB6.Support.SetItemData(frm.lstH, itm, I)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Parses file N line by line into R, keeping only the rows ValidRow accepts, and records each
    ''' kept row's line number in LNos at the same index. RC and EC are reset here, and the loop
    ''' runs until the parser reports end of data.
    ''' </summary>
    Private Sub GetData(ByRef N As String, ByRef R() As EmpRows, ByRef RC As Integer, ByRef E() As VELROLIXBase.Exceptions, ByRef EC As Integer, ByVal NR As Long, Del As String, ByVal IncHdrs As Boolean, ByVal CSV As Boolean)
        On Error GoTo L0

        Dim I As Integer
        Dim E1 As EmpRows
        Dim X As Integer
        Dim MP As New Microsoft.VisualBasic.FileIO.TextFieldParser(N)

        X = NR

        MP.TextFieldType = FileIO.FieldType.Delimited
        MP.SetDelimiters({Del})

        ' The header line, when present, is read and discarded; without one, the first line is
        ' data.
        If IncHdrs Then
            If Not MP.EndOfData Then
                Dim Fields() As String

                Fields = MP.ReadFields
            End If
        End If

        RC = 0
        EC = 0

        Lbl.Text = "Loading: Employee Details"
        Lbl.Refresh()

        While Not MP.EndOfData

            Lbl.Refresh()

            ' Taken before ReadFields so that it gives the line the record starts on.
            I = MP.LineNumber
            Dim Fields() As String
            Fields = MP.ReadFields()
            If ValidRow(Fields) Then
                E1 = GetRow(Fields, CSV)

                Lbl.Refresh()
                Lbl.Text = "Loading: Employee Details - " & (RC + 1)
                Lbl.Refresh()

                ReDim Preserve R(RC)
                R(RC) = E1
                ' LNos grows in step with R, so LNos(k) is the source line of R(k); Validation
                ' depends on this pairing.
                ReDim Preserve LNos(RC) : LNos(RC) = I
                RC = RC + 1

                IncPB()
            Else
                ' A skipped row advances the bar by two at once, the same total a kept row reaches
                ' with one unit here and one in Validation.
                IncPB(2)
            End If
            Lbl.Refresh()
        End While

        MP.Close()
        MP = Nothing

        Exit Sub
L0:
        If MP IsNot Nothing Then
            MP.Close()
            MP = Nothing
        End If

        Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
    End Sub
#End Region
#Region "Data Validation"
    ''' <summary>
    ''' Checks each record with its source line number and gathers every problem in E. When no rows
    ''' were read and nothing was reported, it adds a single No Records exception labelled 0, so
    ''' ProcessSheet still treats the run as failed.
    ''' </summary>
    Public Sub Validation(ByVal R() As EmpRows, ByVal RC As Long, ByRef E() As VELROLIXBase.Exceptions, ByRef EC As Integer, ByVal Con As AlveNia.DataConnection.ConnectionObj)
        ' Each record is reported by its line in the file, so with a header line the first line of
        ' data is row 2, and rows that ValidRow skips still count.
        Dim I As Long
        For I = 0 To RC - 1
            With R(I)
                ' R(I) is passed by reference into the same array ProcessSheet holds, so the
                ' MatchToID set by Validate ends up in the records published as Rows.
                Validate(R(I), LNos(I), E, EC, Con)
            End With
            Lbl.Text = "Validation: Import Employee Details: Record - " & (I + 1)
            Lbl.Refresh()

            IncPB()
            Lbl.Refresh()
        Next
        If EC = 0 And RC = 0 Then
            AddExc(E, EC, 0, "No Records To Be Imported")
        End If
    End Sub
#End Region
#Region "Reading Data"
    ''' <summary>
    ''' Builds one record from a parsed line by asking for each field by its key; fields with no
    ''' mapped column come back blank. Several code fields are uppercased, both NI numbers are
    ''' uppercased and padded, dates are converted for CSV input, and the DEA rate is normalised.
    ''' </summary>
    Private Function GetRow(ByVal Flds() As String, CSV As Boolean) As EmpRows
        Dim E1 As EmpRows


        ' The PAYE ref is read only when UsePR is on, and its payroll ID then comes from
        ' PayrollIDLookup. Otherwise both stay blank, and Validate skips the PAYE checks.
        If (UsePR) Then
            E1.PAYEREF = GetCellData(Flds, "PAYEREF")
            E1.PRID = GetPRID(E1.PAYEREF)
        Else
            E1.PAYEREF = ""
            E1.PRID = ""
        End If

        E1.NINO = GetCellDataN(Flds, "NINO")
        E1.Title = GetCellData(Flds, "Title")
        E1.Forename1 = GetCellData(Flds, "Forename1")
        E1.Forename2 = GetCellData(Flds, "Forename2")
        E1.Initials = GetCellData(Flds, "Initials")
        E1.Surname = GetCellData(Flds, "Surname")
        E1.Address1 = GetCellData(Flds, "Address1")
        E1.Address2 = GetCellData(Flds, "Address2")
        E1.Address3 = GetCellData(Flds, "Address3")
        E1.Address4 = GetCellData(Flds, "Address4")
        E1.Postcode = GetCellData(Flds, "Postcode")
        E1.Country = GetCellData(Flds, "Country")
        E1.Birthdate = GetCellDataDt(Flds, "Birthdate", CSV)
        E1.Gender = GetCellData(Flds, "Gender")
        E1.WorksNo = GetCellData(Flds, "WorksNo")
        E1.WorksNoChanged = GetCellData(Flds, "WorksNoChanged")
        E1.OldWorksNo = GetCellData(Flds, "OldWorksNo")
        E1.IrregularEmp = GetCellData(Flds, "IrregularEmp")
        E1.TaxCode = GetCellDataU(Flds, "TaxCode")
        E1.Week1Month1 = GetCellData(Flds, "Week1/Month1")
        E1.Frequency = GetCellDataU(Flds, "Frequency")
        E1.HoursWorked = GetCellDataU(Flds, "HoursWorked")
        E1.StudentLoan = GetCellData(Flds, "StudentLoan")
        E1.NILetter = GetCellDataU(Flds, "NILetter")
        E1.DirectorsNIC = GetCellDataU(Flds, "DirectorsNIC")
        E1.TaxWeekOfApptOfDirector = GetCellData(Flds, "TaxWeekOfApptOfDirector")
        E1.StartDate = GetCellDataDt(Flds, "StartDate", CSV)
        E1.StartDec = GetCellDataU(Flds, "StartDec")
        E1.HasStudentLoan = GetCellData(Flds, "HasStudentLoan")
        '2012-13
        E1.Seconded183daysormore = GetCellData(Flds, "Seconded183daysormore")
        E1.Secondedlessthan183days = GetCellData(Flds, "Secondedlessthan183days")
        E1.SecondedInOut = GetCellData(Flds, "SecondedInOut")
        E1.EEACitizen = GetCellData(Flds, "EEACitizen")
        E1.EPM6 = GetCellData(Flds, "EPM6")
        '2013-14 
        E1.PassportNumber = GetCellData(Flds, "PassportNumber")
        E1.LeavingDate = GetCellDataDt(Flds, "LeavingDate", CSV)
        '2015-16
        E1.PartnersNINO = GetCellDataN(Flds, "PartnersNINO")
        E1.PartnersForename1 = GetCellData(Flds, "PartnersForename1")
        E1.PartnersForename2 = GetCellData(Flds, "PartnersForename2")
        E1.PartnersInitials = GetCellData(Flds, "PartnersInitials")
        E1.PartnersSurname = GetCellData(Flds, "PartnersSurname")
        E1.OriginatorSortCode = GetCellData(Flds, "OriginatorSortCode")
        E1.RecipientSortCode = GetCellData(Flds, "RecipientSortCode")
        E1.TaxRegime = GetCellData(Flds, "TaxRegime")
        E1.ISDirector = GetCellData(Flds, "EmployedAsADirector")
        E1.ApptDate = GetCellDataDt(Flds, "DirectorAppointmentDate", CSV)

        'PS 7.4.2
        E1.ExternalEmployeeRef = GetCellData(Flds, "ExternalEmployeeRef")
        E1.StudentLoanPlanType = GetCellData(Flds, "StudentLoanPlanType")
        'PS 7.8
        E1.DirectEarningsAttachment = GetCellData(Flds, "DirectEarningsAttachment")
        E1.DEARate = ConvertToDEARate(GetCellData(Flds, "DEARate"))

        Return E1
    End Function

    ''' <summary>
    ''' Maps S, STANDARD and STANDARDRATE in any case to StandardRate, and H, HIGHER and HIGHERRATE
    ''' to HigherRate; h becomes HigherRate, for example. Any other text, blank included, is
    ''' returned unchanged for ValidDEARate to judge.
    ''' </summary>
    Private Function ConvertToDEARate(S As String) As String
        Select Case UCase(S)
            Case "STANDARD", "S", "STANDARDRATE"
                Return "StandardRate"
            Case "HIGHER", "H", "HIGHERRATE"
                Return "HigherRate"
        End Select
        Return S
    End Function

    ''' <summary>
    ''' Accepts only blank or the two values ConvertToDEARate produces. The comparison is
    ''' case-sensitive, so it relies on that conversion having already fixed the case.
    ''' </summary>
    Private Function ValidDEARate(S As String) As Boolean
        Select Case S
            Case "", "StandardRate", "HigherRate"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns blank when there is no lookup or the ref is not a key in it.
    ''' </summary>
    Private Function GetPRID(Ref As String) As String
        Dim Result As String = ""
        If PayrollIDLookup IsNot Nothing Then
            If PayrollIDLookup.ContainsKey(Ref) Then
                Result = PayrollIDLookup.Item(Ref)
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Reads a field as GetCellData does, but for CSV input passes the text through GenDateString
    ''' with CSV_DateForm; spreadsheet dates were formatted before the copy was saved. A result made
    ''' only of spaces becomes blank.
    ''' </summary>
    Private Function GetCellDataDt(ByVal Flds() As String, ByVal N As String, CSV As Boolean) As String
        Dim RStr As String = ""
        Dim k As Long = Keys(UCase(N))
        Dim FC As VELROLIXBase.ColMatching.Frmts = DCols(k)
        If FC.SrcCol >= 0 Then
            Dim I As Integer = SCols(FC.SrcCol).ColId - 1
            If I < Flds.Length Then
                RStr = Flds(I)
            End If
            If CSV Then
                RStr = TalviVio.Exporting.GenDateString(RStr, CSV_DateForm)
            End If
        End If
        If Trim(RStr) = "" Then RStr = ""
        Return RStr
    End Function

    ''' <summary>
    ''' Finds the field's DCols entry through Keys, follows its SrcCol to the source column, and
    ''' reads field ColId - 1, so a header in column 4 reads Flds(3). A field with no column, or a
    ''' row too short to reach it, yields blank. Text made only of spaces also becomes blank; other
    ''' text keeps its surrounding spaces.
    ''' </summary>
    Private Function GetCellData(ByVal Flds() As String, ByVal N As String) As String
        Dim RStr As String = ""
        Dim k As Long = Keys(UCase(N))
        Dim FC As VELROLIXBase.ColMatching.Frmts = DCols(k)
        If FC.SrcCol >= 0 Then
            Dim I As Integer = SCols(FC.SrcCol).ColId - 1
            If I < Flds.Length Then
                RStr = Flds(I)
            End If
        End If
        If Trim(RStr) = "" Then RStr = ""
        Return RStr
    End Function
    ''' <summary>
    ''' Same lookup as GetCellData, but the result is uppercased so that later exact comparisons,
    ''' such as tax regime S or director's NIC AN and AL, accept lowercase input.
    ''' </summary>
    Private Function GetCellDataU(ByVal Flds() As String, ByVal N As String) As String
        Dim RStr As String = ""
        Dim k As Long = Keys(UCase(N))
        Dim FC As VELROLIXBase.ColMatching.Frmts = DCols(k)
        If FC.SrcCol >= 0 Then
            Dim I As Integer = SCols(FC.SrcCol).ColId - 1
            If I < Flds.Length Then
                RStr = Flds(I)
            End If
        End If
        If Trim(RStr) = "" Then RStr = ""
        Return UCase(RStr)

    End Function
    ''' <summary>
    ''' Uppercases the value as read, without blanking spaces, and passes it to PadString with
    ''' length 9 and a space before ValidNINO sees it.
    ''' </summary>
    Private Function GetCellDataN(ByVal Flds() As String, ByVal N As String) As String
        Dim RStr As String = ""
        Dim k As Long = Keys(UCase(N))
        Dim FC As VELROLIXBase.ColMatching.Frmts = DCols(k)
        Dim I As Integer
        If FC.SrcCol >= 0 Then
            I = SCols(FC.SrcCol).ColId - 1
            If I < Flds.Length Then
                RStr = UCase(Flds(I))
            End If
        End If
        Return PadString(RStr, 9, " ")
    End Function
#End Region
#Region "Data Validation"
    ''' <summary>
    ''' Runs every field check on one record and adds one exception per failure under the label from
    ''' GetID, so one record can produce many. Most failures also clear RESULT, which gates the
    ''' final employee lookup. Range checks on a date run only after its format check passes, so a
    ''' malformed date reports just the format error.
    ''' </summary>
    Private Function Validate(ByRef R As EmpRows, ByRef Ri As Integer, ByRef E() As VELROLIXBase.Exceptions, ByRef EC As Integer, ByVal Con As AlveNia.DataConnection.ConnectionObj) As Boolean
        Dim RESULT As Boolean = True
        Dim TYBed As Date
        ' TYBed defaults to the last day of the current tax year: a start on day D of year Y gives
        ' the day before D in year Y + 1. When the record resolves to a payroll, that payroll's
        ' year end from GetPRTYED replaces it. TYBed is used only in the tax code check.
        Dim TYStart As Date = GetCurrentTaxYearStartDate()
        TYStart = TYStart.AddYears(1)
        TYBed = TYStart.AddDays(-1)

        ' A missing ref and an unmatched ref are reported separately; a blank ref gives only the
        ' first message, because the second needs a non-blank ref.
        If (UsePR) Then
            If R.PAYEREF = "" Then
                AddExc(E, EC, GetID(Ri, R), "Missing [PAYE Ref] field.")
                RESULT = False
            End If
            If R.PRID = "" And R.PAYEREF <> "" Then
                AddExc(E, EC, GetID(Ri, R), "The supplied [PAYE Ref] field does not match with any of the stored PAYE refs.")
                RESULT = False
            End If
            If R.PRID <> "" Then
                TYBed = GetPRTYED(Con, CDecL(R.PRID))
            End If
        End If
        If Not WizardValidation.ValidNINO(R.NINO) Then AddExc(E, EC, GetID(Ri, R), "Invalid [NI Number] field.") : RESULT = False
        If Not ValidString(R.Title, 0, 35, "H", "^[A-Za-z].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Title] field.") : RESULT = False
        If Not ValidString(R.Forename1, 0, 35, "D", "^[A-Za-z].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Forename 1] field.") : RESULT = False
        If Not ValidString(R.Forename2, 0, 35, "D", "^[A-Za-z].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Forename 2] field.") : RESULT = False
        If Not ValidString(R.Initials, 0, 5, "", "^[A-Za-z][A-Za-z ]*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Initials] field.") : RESULT = False
        ' Surname is the only name field with a minimum length of 1, so it is mandatory. Forenames
        ' and initials are each optional, but the next line requires at least one of them.
        If Not ValidString(R.Surname, 1, 35, "D", "^[A-Za-z].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Surname] field.") : RESULT = False
        If R.Forename1 = "" And R.Forename2 = "" And R.Initials = "" Then AddExc(E, EC, GetID(Ri, R), "Either employee [Forename] or [Initials] are required.") : RESULT = False
        If Not ValidString(R.Address1, 0, 35, "G", "^[A-Za-z0-9].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Address 1] field.") : RESULT = False
        If Not ValidString(R.Address2, 0, 35, "G", "^[A-Za-z0-9].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Address 2] field.") : RESULT = False
        If Not ValidString(R.Address3, 0, 35, "G", "^[A-Za-z0-9].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Address 3] field.") : RESULT = False
        If Not ValidString(R.Address4, 0, 35, "G", "^[A-Za-z0-9].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Address 4] field.") : RESULT = False
        If Not ValidString(R.Postcode, 0, 10, "B", "^[^ ].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Postcode] field.") : RESULT = False
        If Not ValidString(R.Country, 0, 35, "G", "^[A-Za-z].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Country] field.") : RESULT = False
        ' Postcode and Country exclude each other, so supplying both is an error even when each is
        ' valid alone.
        If R.Postcode <> "" And R.Country <> "" Then AddExc(E, EC, GetID(Ri, R), "The [Country] field should only be entered if it is a foreign country and the [Postcode] field should only be entered if it is a UK postcode.") : RESULT = False
        If Not ValidateFCAL(R.Address1, R.Address2, R.Address3, R.Address4, R.Country) Then AddExc(E, EC, GetID(Ri, R), "At least 2 address lines are required if [Country] is supplied.") : RESULT = False
        If Not ValidateAddNINO(R.Address1, R.Address2, R.Address3, R.Address4, R.NINO, 2) Then AddExc(E, EC, GetID(Ri, R), "At least 2 address lines are required if [NI Number] is not supplied.") : RESULT = False
        If Not ValidateAddSD(R.Address1, R.Address2, R.Address3, R.Address4, R.StartDate) Then AddExc(E, EC, GetID(Ri, R), "At least 2 address lines are required if [Start Date] is supplied.") : RESULT = False
        If Not ValidateDateString(R.Birthdate, False) Then
            AddExc(E, EC, GetID(Ri, R), "[Birth Date] is not in correct date format") : RESULT = False
        Else
            If Not RTIPayroll.Validation.ValidateDate(R.Birthdate, True) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Birth Date] value. The birth date must be within the last 130 years.") : RESULT = False
            If Not ValidateDateRngV2(R.Birthdate, Now(), 130) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Birth Date] value. The birth date must be within the last 130 years.") : RESULT = False
        End If
        If Not ValidateGender(R.Gender) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Gender] value.") : RESULT = False
        If Not ValidString(R.PassportNumber, 0, 35, "G", "^.*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Passport Number] field.") : RESULT = False
        If Not WizardValidation.ValidNINO(R.PartnersNINO) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Partner NI Number] field.") : RESULT = False
        If Not ValidString(R.PartnersForename1, 0, 35, "D", "^[A-Za-z].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Partner Forename 1] field.") : RESULT = False
        If Not ValidString(R.PartnersForename2, 0, 35, "D", "^[A-Za-z].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Partner Forename 2] field.") : RESULT = False
        If Not ValidString(R.PartnersInitials, 0, 5, "", "^[A-Za-z][A-Za-z ]*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Partner Initials] field.") : RESULT = False
        If Not ValidString(R.PartnersSurname, 0, 35, "D", "^[A-Za-z].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Partner Surname] field.") : RESULT = False
        If R.PartnersForename1 = "" And R.PartnersForename2 = "" And R.PartnersInitials = "" And R.PartnersSurname <> "" Then AddExc(E, EC, GetID(Ri, R), "Either the [Partner Forename] or [Partner Initials] are required.") : RESULT = False
        If (R.PartnersForename1 <> "" Or R.PartnersForename2 <> "" Or R.PartnersInitials <> "") And R.PartnersSurname = "" Then AddExc(E, EC, GetID(Ri, R), "The [Partner Surname] is required.") : RESULT = False
        If Not ValidateDateString(R.StartDate, False) Then
            AddExc(E, EC, GetID(Ri, R), "[Start Date] is not in correct date format") : RESULT = False
        Else
            If Not RTIPayroll.Validation.ValidateDate(R.StartDate, False) Then AddExc(E, EC, GetID(Ri, R), "Invaild [Start Date] field.") : RESULT = False
            If Not ValidSLDate(R.StartDate) Then AddExc(E, EC, GetID(Ri, R), "The value of the [Start Date] field cannot be more than 30 days in the future.") : RESULT = False
        End If
        If Not ValidateStartDec(R.StartDec) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Start Dec] field.  The starting declaration must be A, B, C, or blank.") : RESULT = False
        ' IsSDR is true only for a start date with no seconded flag. Seconded starters are
        ' therefore exempt here; further down they must instead leave Start Dec blank.
        If IsSDR(R) And R.StartDec = "" Then AddExc(E, EC, GetID(Ri, R), "If the [Start Date] field is present, either the starting declaration, one of the seconded fields, or both the [Occ Pen Indicator] and [Occ Pen Amount] fields must be entered.") : RESULT = False
        If Not validYesNo(R.StudentLoan) Then AddExc(E, EC, GetID(Ri, R), "The [Student Loan] field must be yes, no, or blank.") : RESULT = False
        If Not validYesNo(R.HasStudentLoan) Then AddExc(E, EC, GetID(Ri, R), "The [Has Student Loan] field must be yes, no, or blank.") : RESULT = False
        If Not validYesNo(R.Seconded183daysormore) Then AddExc(E, EC, GetID(Ri, R), "The [Seconded (183 days or more)] field must be yes, no, or blank.") : RESULT = False
        If Not validYesNo(R.Secondedlessthan183days) Then AddExc(E, EC, GetID(Ri, R), "The [Seconded (less than 183 days)] field must be yes, no, or blank.") : RESULT = False
        If Not validYesNo(R.SecondedInOut) Then AddExc(E, EC, GetID(Ri, R), "The [Seconded (In Out)] field must be yes, no, or blank.") : RESULT = False
        If Not validYesNo(R.EEACitizen) Then AddExc(E, EC, GetID(Ri, R), "The [EEA Citizen] field must be yes, no, or blank.") : RESULT = False
        If Not validYesNo(R.EPM6) Then AddExc(E, EC, GetID(Ri, R), "Invalid [EPM6] field.") : RESULT = False
        If Not ValidSecOpt(R.Seconded183daysormore, R.Secondedlessthan183days, R.SecondedInOut) Then AddExc(E, EC, GetID(Ri, R), "An invalid combination of seconded options has been selected.")
        ' Sec is true when any seconded field applies, and it gates EEA Citizen and EPM6, which
        ' are accepted only for seconded staff.
        Dim Sec As Boolean = IsSeconded(R.Seconded183daysormore, R.Secondedlessthan183days, R.SecondedInOut)
        If Not Sec And SToB(R.EEACitizen) Then
            AddExc(E, EC, GetID(Ri, R), "The [EEA Citizen] field can only be set if one of the seconded fields has been entered.")
        End If
        If Not Sec And SToB(R.EPM6) Then
            AddExc(E, EC, GetID(Ri, R), "The [EPM6] field can only be set if one of the seconded fields has been entered.")
            RESULT = False
        End If
        If Sec And R.StartDec <> "" Then
            AddExc(E, EC, GetID(Ri, R), "The [Start Dec] field must be blank if one of the seconded fields has been entered.")
            RESULT = False
        End If
        If Not ValidString(R.WorksNo, 0, 35, "G", "^[^ ].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Pay ID] field.") : RESULT = False
        If Not validYesNo(R.WorksNoChanged) Then AddExc(E, EC, GetID(Ri, R), "The [Pay ID Changed] field must be yes, no, or blank.") : RESULT = False
        If Not ValidString(R.OldWorksNo, 0, 35, "G", "^[^ ].*$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Old Pay ID] field.") : RESULT = False
        ' With Pay ID Changed set, both the new and the old Pay ID must be present; both are then
        ' passed to GetEmployeeID along with the flag.
        If SToB(R.WorksNoChanged) And R.WorksNo = "" Then AddExc(E, EC, GetID(Ri, R), "The [Pay ID] field is required if the [Pay ID Changed] field is present.") : RESULT = False
        If SToB(R.WorksNoChanged) And R.OldWorksNo = "" Then AddExc(E, EC, GetID(Ri, R), "The [Old Pay ID] field is required if the [Pay ID Changed] field is present.") : RESULT = False
        If Not validYesNo(R.IrregularEmp) Then AddExc(E, EC, GetID(Ri, R), "The [Irregular Employment] field must be yes, no, or blank.") : RESULT = False
        If Not ValidateDateString(R.LeavingDate, False) Then
            AddExc(E, EC, GetID(Ri, R), "[Leaving Date] is not in correct date format") : RESULT = False
        Else
            If Not RTIPayroll.Validation.ValidateDate(R.LeavingDate, False) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Leaving Date] value.") : RESULT = False
            If Not ValidSLDateV2(R.LeavingDate) Then AddExc(E, EC, GetID(Ri, R), "The [Leaving Date] field must be within the previous 6 tax years.") : RESULT = False
            If Not ValidSLDate(R.LeavingDate) Then AddExc(E, EC, GetID(Ri, R), "The [Leaving Date] field cannot be more than 30 days in the future.") : RESULT = False
        End If
        ' The plan type is checked only when given. The pattern accepts 1 or 2 with an optional
        ' leading zero, so 01 and 2 pass but 3 does not.
        If R.StudentLoanPlanType <> "" Then
            If Not ValidString(R.StudentLoanPlanType, 0, 2, "^[0]{0,1}[12]$") Then AddExc(E, EC, GetID(Ri, R), "Invalid [Student Loan Plan Type] field.") : RESULT = False
        End If
        If SToB(R.StudentLoan) And R.StudentLoanPlanType = "" Then AddExc(E, EC, GetID(Ri, R), "[Student Loan Plan Type] is required if [Student Loan] is yes.") : RESULT = False
        ' Sort codes are all or nothing: once either is given, both must pass ValidBS.
        If R.OriginatorSortCode <> "" Or R.RecipientSortCode <> "" Then
            If Not ValidBS(R.OriginatorSortCode, 6, True) Then AddExc(E, EC, GetID(Ri, R), "Invalid or missing [Originator's Sort Code] field.") : RESULT = False
            If Not ValidBS(R.RecipientSortCode, 6, True) Then AddExc(E, EC, GetID(Ri, R), "Invalid or missing [Recipient's Sort Code] field.") : RESULT = False
        End If
        If Not ValidPayFreq(R.Frequency) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Payment Frequency] value.") : RESULT = False
        ' Hours worked is checked only when IsPensions is false.
        If Not IsPensions Then
            If Not ValidateHoursWorked(R.HoursWorked) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Hours Worked] value.") : RESULT = False
        End If
        If Not ValidTaxCode(R.TaxCode, TYBed) Then
            AddExc(E, EC, GetID(Ri, R), "Invalid [Tax Code] field.") : RESULT = False
        End If
        If R.TaxRegime <> "" And R.TaxRegime <> "S" Then AddExc(E, EC, GetID(Ri, R), "Invalid [Tax Regime] value.") : RESULT = False
        If Not validYesNo(R.Week1Month1) Then AddExc(E, EC, GetID(Ri, R), "The [Week1/Month1] field must be yes, no, or blank.") : RESULT = False
        If Not validYesNo(R.ISDirector) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Employeed as a Director]") : RESULT = False
        If Not ValidateDateString(R.ApptDate, False) Then
            AddExc(E, EC, GetID(Ri, R), "[Director Appointment Date] is not in correct date format") : RESULT = False
        End If
        If Not ValidString(R.NILetter, 0, 1, RE_NILetters) Then AddExc(E, EC, GetID(Ri, R), "Invalid [NI letter] field.") : RESULT = False
        If Not ValidMaleNIL(R.Gender, R.NILetter) Then AddExc(E, EC, GetID(Ri, R), "The [NI letter] field cannot be B, E, O or T if the employee is male.") : RESULT = False
        If R.DirectorsNIC <> "" And R.DirectorsNIC <> "AL" And R.DirectorsNIC <> "AN" Then AddExc(E, EC, GetID(Ri, R), "The [Director's NIC] field must be 'AN', 'AL', or blank.")
        If Not ValidString(R.TaxWeekOfApptOfDirector, 0, 2, RE_WeekNo) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Tax Week of Appt of Director] value.") : RESULT = False
        If Not ValidDirFlds(R) Then AddExc(E, EC, GetID(Ri, R), "The [Director’s NIC] field is required if the [Tax Week Of Appt Of Director] field is present.") : RESULT = False

        ' The employee lookup runs only when PAYE refs are in use and every check that clears
        ' RESULT has passed. A found employee (ID above zero) is linked through MatchToID and may
        ' omit the NI letter. A record that matches no one must carry a letter, as must every
        ' record taking the other branch.
        If RESULT And UsePR Then
            Dim ID As Long = My.Application.DataCon.GetEmployeeID(R.PRID, R.ExternalEmployeeRef, R.WorksNo, SToB(R.WorksNoChanged), R.OldWorksNo, False, R.NINO, Con)
            If ID > 0 Then
                R.MatchToID = ID
            Else
                R.MatchToID = ""
                If R.NILetter = "" Then AddExc(E, EC, GetID(Ri, R), "Missing [NI Letter]") : RESULT = False
            End If
        Else
            If R.NILetter = "" Then AddExc(E, EC, GetID(Ri, R), "Missing [NI Letter]") : RESULT = False
        End If

        If Not validYesNo(R.DirectEarningsAttachment) Then AddExc(E, EC, GetID(Ri, R), "Invalid [Direct Earnings Attachment] field.") : RESULT = False
        If Not ValidDEARate(R.DEARate) Then AddExc(E, EC, GetID(Ri, R), "Invalid [DEA Rate] field.") : RESULT = False
        ' DEA Rate is tested after ConvertToDEARate, so accepted abbreviations have already become
        ' StandardRate or HigherRate.
        If SToB(R.DirectEarningsAttachment) And R.DEARate = "" Then AddExc(E, EC, GetID(Ri, R), "[DEA Rate] is required if [Direct Earnings Attachment] is yes.") : RESULT = False
        Return RESULT
    End Function
    Private Function GetID(R As String, Rec As EmpRows) As String
        Dim N = R
        If Rec.ExternalEmployeeRef <> "" Then
            N = N & ": " & Rec.ExternalEmployeeRef
        End If
        Return N
    End Function
    ''' <summary>
    ''' Appends one exception and grows E by one element each time; EC serves as both the count and
    ''' the next free index.
    ''' </summary>
    Protected Sub AddExc(ByRef E() As VELROLIXBase.Exceptions, ByRef EC As Integer, ByRef R As String, ByRef M As String)
        ReDim Preserve E(EC)
        E(EC) = New VELROLIXBase.Exceptions
        E(EC).R = R
        E(EC).Msg = M
        EC = EC + 1
    End Sub
    ''' <summary>
    ''' Rebuilds the field-to-column mapping from the list view PopLists filled. Each item's tag is
    ''' a DCols index, and its second column's tag is an SCols index. A field whose second column is
    ''' blank gets SrcCol -1 and reads as blank in every row. All FID values are reset to -1 and not
    ''' restored here.
    ''' </summary>
    Public Overrides Sub GetResData(ByRef lv As System.Windows.Forms.ListView)
        Dim I As Integer
        Dim J As Integer
        Dim FC As Integer


        ' Clearing every pairing first means a field the user unpaired does not keep its old
        ' source column.
        For I = 0 To SC - 1
            SCols(I).FID = -1
        Next
        For I = 0 To DC - 1
            DCols(I).SrcCol = -1
            DCols(I).SrcName = ""
        Next
        For I = 0 To lv.Items.Count - 1
            J = Val(lv.Items(I).Tag)
            FC = -1
            If lv.Items(I).SubItems.Count > 0 Then
                If lv.Items(I).SubItems(1).Text <> "" Then
                    FC = Val(lv.Items(I).SubItems(1).Tag)
                End If
            End If


            DCols(J).SrcName = lv.Items(I).SubItems(1).Text
            DCols(J).SrcCol = FC
        Next
    End Sub
    ''' <summary>
    ''' True only when every source header matched a field; one unmatched header, even for data the
    ''' import never reads, sends the user to the pairing dialog. Fields that no header matched do
    ''' not make this false.
    ''' </summary>
    Private Function PerfectMatch() As Boolean
        Dim RESULT As Boolean = True
        Dim I As Integer

        For I = 0 To SC - 1
            If SCols(I).FID = -1 Then RESULT = False : Exit For
        Next
        Return RESULT
    End Function

    ''' <summary>
    ''' Keeps a row only when at least one field is non-blank and, if an include column exists, SToB
    ''' reads its value as true. A row too short to reach the include column passes blank to SToB,
    ''' and a Nothing row is dropped.
    ''' </summary>
    Private Function ValidRow(Fld() As String) As Boolean
        Dim RESULT As Boolean = False

        If Fld IsNot Nothing Then
            For I As Integer = 0 To UBound(Fld)
                If Fld(I) <> "" Then RESULT = True : Exit For
            Next
        End If
        If RESULT AndAlso HSCol > -1 Then
            Dim CV As String = ""
            If HSCol <= UBound(Fld) Then
                CV = Fld(HSCol)
            End If

            RESULT = SToB(CV)
        End If
        Return RESULT
    End Function

    ''' <summary>
    ''' True for a starter who is not seconded: a start date is given and none of the seconded
    ''' fields applies.
    ''' </summary>
    Public Function IsSDR(P As EmpRows) As Boolean
        Dim RESULT As Boolean = True
        If P.StartDate = "" Then
            RESULT = False
        ElseIf IsSeconded(P.Seconded183daysormore, P.Secondedlessthan183days, P.SecondedInOut) Then
            RESULT = False
        Else
            RESULT = True
        End If
        Return RESULT
    End Function
    ''' <summary>
    ''' False only when a tax week of appointment is given without a director's NIC; a NIC given
    ''' alone passes.
    ''' </summary>
    Private Function ValidDirFlds(P As EmpRows) As Boolean
        Dim Result As Boolean = True
        If P.DirectorsNIC = "" And P.TaxWeekOfApptOfDirector <> "" Then Result = False
        Return Result
    End Function

#End Region
End Class
