' Stand-in for Microsoft Excel driven through Microsoft.Office.Interop.Excel (a host program that can't
' be had here). It declares only the types and members the program calls and does the file work through
' NPOI: a workbook opened here reads a real .xls/.xlsx file's cells, one saved here is a real file.
' Excel has no window here: when the program makes it visible, each new workbook not yet saved is saved
' to the documents folder under its name (Book1.xls ...) and the stand-in says where.
Imports System.Globalization
Imports System.Text
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.Util

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlCSV = 6
        xlExcel9795 = 43
        xlWorkbookNormal = -4143
        xlOpenXMLWorkbook = 51
        xlExcel8 = 56
    End Enum

    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
    End Enum

    Public Enum XlBuiltInDialog
        xlDialogSaveAs = 5
    End Enum

    Public Enum XlSaveConflictResolution
        xlUserResolution = 1
        xlLocalSessionChanges = 2
        xlOtherSessionChanges = 3
    End Enum

    <Global.System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public Property SheetsInNewWorkbook As Integer = 1
        Public Property EnableEvents As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Friend ActiveWorkbook As Workbook
        Friend NextBook As Integer = 1
        Private m_Visible As Boolean

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        ''' <summary>There is no window: showing Excel saves each new, unsaved workbook to the documents folder.</summary>
        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(value As Boolean)
                m_Visible = value
                If value Then
                    For Each WB As Workbook In Workbooks.ToArray
                        If WB.FullName = "" Then WB.SaveToDocuments()
                    Next
                End If
            End Set
        End Property

        Public ReadOnly Property Dialogs(ByVal Index As XlBuiltInDialog) As Dialog
            Get
                Return New Dialog(Me, Index)
            End Get
        End Property

        ''' <summary>
        ''' Closes each workbook without saving and without asking, whatever DisplayAlerts is; Excel
        ''' asks about unsaved changes while DisplayAlerts is True.
        ''' </summary>
        Public Sub Quit()
            For Each WB As Workbook In Workbooks.ToArray
                WB.Close(False)
            Next
        End Sub

        ''' <summary>Tells the user where a workbook went: a message in the running program, the console otherwise.</summary>
        Friend Shared Sub Say(ByVal Msg As String)
            If System.Windows.Forms.Application.MessageLoop Then
                MsgBox(Msg, MsgBoxStyle.Information, "Excel")
            Else
                Console.WriteLine(Msg)
            End If
        End Sub
    End Class

    Public Class Dialog
        Private ReadOnly App As Application
        Private ReadOnly Index As XlBuiltInDialog

        Friend Sub New(ByVal A As Application, ByVal I As XlBuiltInDialog)
            App = A
            Index = I
        End Sub

        Public Function Show() As Boolean
            ' Only the Save As dialog is shown, and only when there is an active workbook; any
            ' other index returns False, where Excel shows the built-in dialog.
            If Index <> XlBuiltInDialog.xlDialogSaveAs OrElse App.ActiveWorkbook Is Nothing Then Return False
            Using D As New System.Windows.Forms.SaveFileDialog
                D.Filter = "Excel Workbook (*.xls)|*.xls|Excel Workbook (*.xlsx)|*.xlsx"
                D.FileName = App.ActiveWorkbook.Name
                If D.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
                App.ActiveWorkbook.SaveAs(D.FileName)
            End Using
            Return True
        End Function
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly App As Application
        Private ReadOnly Books As New List(Of Workbook)

        Friend Sub New(ByVal A As Application)
            App = A
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Books.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
            Get
                ' A name that matches no workbook gives Nothing here, where Excel raises an error.
                If TypeOf Index Is String Then Return Books.Find(Function(B) String.Compare(B.Name, Index, True) = 0)
                Return Books(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' Template is ignored, and the new workbook is always in the .xls format.
        ''' </summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim WB As New HSSFWorkbook
            For I As Integer = 1 To Math.Max(1, App.SheetsInNewWorkbook)
                WB.CreateSheet("Sheet" & I)
            Next
            Dim B As New Workbook(App, WB, "", XlFileFormat.xlExcel8)
            B.NewName = "Book" & App.NextBook
            App.NextBook += 1
            Return Attach(B)
        End Function

        ''' <summary>
        ''' UpdateLinks and ReadOnly are ignored, and the file is read into memory rather than held
        ''' open and locked as Excel does.
        ''' </summary>
        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Workbook
            Dim Path As String = Global.System.IO.Path.GetFullPath(Filename)
            Dim WB As IWorkbook
            Using S As New FileStream(Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                WB = WorkbookFactory.Create(S)
            End Using
            Return Attach(New Workbook(App, WB, Path, If(TypeOf WB Is HSSFWorkbook, XlFileFormat.xlExcel8, XlFileFormat.xlOpenXMLWorkbook)))
        End Function

        Private Function Attach(ByVal B As Workbook) As Workbook
            Books.Add(B)
            App.ActiveWorkbook = B
            Return B
        End Function

        Friend Sub Remove(ByVal B As Workbook)
            Books.Remove(B)
            If App.ActiveWorkbook Is B Then App.ActiveWorkbook = If(Books.Count > 0, Books(Books.Count - 1), Nothing)
        End Sub

        Friend Function ToArray() As Workbook()
            Return Books.ToArray
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Books.GetEnumerator
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Application As Application
        Public ReadOnly Property Worksheets As Sheets
        ''' <summary>
        ''' Saved is only ever set to True, on opening and on saving; cell edits never clear it,
        ''' unlike in Excel.
        ''' </summary>
        Public Property Saved As Boolean
        Public Property FileFormat As XlFileFormat
        Public Event BeforeClose(ByRef Cancel As Boolean)
        ''' <summary>
        ''' BeforeSave is never raised here, whereas Excel raises it on each save.
        ''' </summary>
        Public Event BeforeSave(ByVal SaveAsUI As Boolean, ByRef Cancel As Boolean)
        Friend Book As IWorkbook
        Private Stamp As Date
        Friend NewName As String = ""
        Friend ActiveSheet As Integer = 0
        Private m_FullName As String
        Private ReadOnly StyleCache As New Dictionary(Of String, ICellStyle)
        Private ReadOnly FontCache As New Dictionary(Of String, IFont)

        Friend Sub New(ByVal A As Application, ByVal B As IWorkbook, ByVal Path As String, ByVal Fmt As XlFileFormat)
            Application = A
            Book = B
            m_FullName = Path
            If Path <> "" Then Stamp = File.GetLastWriteTimeUtc(Path)
            FileFormat = Fmt
            Saved = True
            Worksheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return m_FullName
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return If(m_FullName = "", NewName, Global.System.IO.Path.GetFileName(m_FullName))
            End Get
        End Property

        Public Sub Activate()
            Application.ActiveWorkbook = Me
        End Sub

        ''' <summary>
        ''' There is no Excel window: the user edits the saved file in a spreadsheet program of their
        ''' own. Where the file changed on disk since it was read or written here, those edits are
        ''' what the workbook holds, so they are read in and kept rather than written over.
        ''' </summary>
        Public Sub Save()
            If m_FullName = "" Then
                SaveToDocuments()
            ElseIf File.Exists(m_FullName) AndAlso File.GetLastWriteTimeUtc(m_FullName) > Stamp Then
                Using S As New FileStream(m_FullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Book = WorkbookFactory.Create(S)
                End Using
                Stamp = File.GetLastWriteTimeUtc(m_FullName)
                Saved = True
            Else
                SaveAs(m_FullName)
            End If
        End Sub

        ''' <summary>
        ''' ConflictResolution is ignored. Any format other than CSV writes the workbook in its own
        ''' kind, .xls or .xlsx, whatever FileFormat or the file extension asks for, where Excel
        ''' converts it.
        ''' </summary>
        Public Sub SaveAs(Optional ByVal Filename As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal ConflictResolution As Object = Nothing)
            Dim Path As String = Global.System.IO.Path.GetFullPath(If(Filename, m_FullName))
            Dim Fmt As XlFileFormat = If(FileFormat Is Nothing, Me.FileFormat, CType(FileFormat, XlFileFormat))
            If Fmt = XlFileFormat.xlCSV OrElse Path.EndsWith(".csv", StringComparison.OrdinalIgnoreCase) Then
                CType(Worksheets(ActiveSheet + 1), Worksheet).WriteCSV(Path)
                Me.FileFormat = XlFileFormat.xlCSV
            Else
                Using S As New FileStream(Path, FileMode.Create, FileAccess.Write)
                    Book.Write(S, True)
                End Using
                Me.FileFormat = If(TypeOf Book Is HSSFWorkbook, XlFileFormat.xlExcel8, XlFileFormat.xlOpenXMLWorkbook)
            End If
            m_FullName = Path
            Stamp = File.GetLastWriteTimeUtc(Path)
            Saved = True
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            If Application.EnableEvents Then
                Dim Cancel As Boolean = False
                RaiseEvent BeforeClose(Cancel)
                If Cancel Then Exit Sub
            End If
            ' With SaveChanges omitted, nothing is saved and nobody is asked, where Excel asks
            ' about unsaved changes while DisplayAlerts is True.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            Application.Workbooks.Remove(Me)
        End Sub

        ''' <summary>Where Excel would leave the saving to the user: the documents folder, under the workbook's name.</summary>
        Friend Sub SaveToDocuments()
            Dim Dir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            Directory.CreateDirectory(Dir)
            Dim N As Integer = Application.NextBook - 1
            Dim Path As String = Global.System.IO.Path.Combine(Dir, NewName & ".xls")
            Do While File.Exists(Path)
                N += 1
                NewName = "Book" & N
                Path = Global.System.IO.Path.Combine(Dir, NewName & ".xls")
            Loop
            SaveAs(Path)
            Application.Say("The workbook was saved as " & Path)
        End Sub

        ''' <summary>A copy of style St with one change; copies are shared so a sheet does not run out of styles.</summary>
        Friend Function Restyle(ByVal St As ICellStyle, ByVal Key As String, ByVal Change As Action(Of ICellStyle)) As ICellStyle
            If St Is Nothing Then St = Book.GetCellStyleAt(0)
            Dim K As String = St.Index & "|" & Key
            Dim NS As ICellStyle = Nothing
            If Not StyleCache.TryGetValue(K, NS) Then
                NS = Book.CreateCellStyle()
                NS.CloneStyleFrom(St)
                Change(NS)
                StyleCache(K) = NS
            End If
            Return NS
        End Function

        Friend Function BoldFont(ByVal St As ICellStyle, ByVal Bold As Boolean) As IFont
            Dim Old As IFont = St.GetFont(Book)
            Dim K As String = Old.Index & "|" & Bold
            Dim F As IFont = Nothing
            If Not FontCache.TryGetValue(K, F) Then
                F = Book.CreateFont()
                F.FontName = Old.FontName
                F.FontHeight = Old.FontHeight
                F.IsItalic = Old.IsItalic
                F.IsBold = Bold
                FontCache(K) = F
            End If
            Return F
        End Function
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly WB As Workbook

        Friend Sub New(ByVal B As Workbook)
            WB = B
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return WB.Book.NumberOfSheets
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Dim I As Integer = If(TypeOf Index Is String, WB.Book.GetSheetIndex(CStr(Index)), CInt(Index) - 1)
                Return New Worksheet(WB, WB.Book.GetSheetAt(I))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim L As New List(Of Worksheet)
            For I As Integer = 1 To Count
                L.Add(Item(I))
            Next
            Return L.GetEnumerator
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly WB As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(ByVal B As Workbook, ByVal S As ISheet)
            WB = B
            Sheet = S
        End Sub

        Friend ReadOnly Property MaxRows As Integer
            Get
                Return WB.Book.SpreadsheetVersion.MaxRows
            End Get
        End Property

        Friend ReadOnly Property MaxCols As Integer
            Get
                Return WB.Book.SpreadsheetVersion.MaxColumns
            End Get
        End Property

        Public Property Name As String
            Get
                Return Sheet.SheetName
            End Get
            Set(value As String)
                WB.Book.SetSheetName(WB.Book.GetSheetIndex(Sheet), value)
            End Set
        End Property

        Public Sub Activate()
            WB.ActiveSheet = WB.Book.GetSheetIndex(Sheet)
            WB.Book.SetActiveSheet(WB.ActiveSheet)
            WB.Application.ActiveWorkbook = WB
        End Sub

        Public Sub [Select]()
            Activate()
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, Excel.Range.RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, Excel.Range.RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, Excel.Range.RangeKind.Columns)
            End Get
        End Property

        ''' <summary>From A1 to the last row and column that hold a cell.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                ' Always starts at A1, whereas Excel's UsedRange starts at the first used cell.
                Return New Range(Me, 1, 1, Math.Max(1, LastRow), Math.Max(1, LastCol), Excel.Range.RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                ' Cell1 and Cell2 must be address strings here, whereas Excel also takes Range
                ' objects.
                Dim R As Range = Parse(CStr(Cell1))
                If Cell2 IsNot Nothing Then
                    Dim R2 As Range = Parse(CStr(Cell2))
                    R = New Range(Me, R.R1, R.C1, R2.R2, R2.C2, Excel.Range.RangeKind.Cells)
                End If
                Return R
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String, Optional ByVal FileFormat As Object = Nothing)
            Activate()
            WB.SaveAs(Filename, FileFormat)
        End Sub

        ''' <summary>1-based number of the last row that has a cell.</summary>
        Friend ReadOnly Property LastRow As Integer
            Get
                If Sheet.PhysicalNumberOfRows = 0 Then Return 0
                Return Sheet.LastRowNum + 1
            End Get
        End Property

        Friend ReadOnly Property LastCol As Integer
            Get
                Dim M As Integer = 0
                For I As Integer = 0 To Sheet.LastRowNum
                    Dim R As IRow = Sheet.GetRow(I)
                    If R IsNot Nothing Then M = Math.Max(M, CInt(R.LastCellNum))
                Next
                Return M
            End Get
        End Property

        Friend Function GetCell(ByVal Row As Integer, ByVal Col As Integer, ByVal Create As Boolean) As ICell
            Dim R As IRow = Sheet.GetRow(Row - 1)
            If R Is Nothing Then
                If Not Create Then Return Nothing
                R = Sheet.CreateRow(Row - 1)
            End If
            Dim C As ICell = R.GetCell(Col - 1)
            If C Is Nothing AndAlso Create Then
                C = R.CreateCell(Col - 1)
                Dim St As ICellStyle = Sheet.GetColumnStyle(Col - 1)
                If St Is Nothing AndAlso R.IsFormatted Then St = R.RowStyle
                If St IsNot Nothing Then C.CellStyle = St
            End If
            Return C
        End Function

        ''' <summary>"A1", "$C$5:$L$5", "A:D" (whole columns) or "5:5" (whole rows).</summary>
        Friend Function Parse(ByVal Ref As String) As Range
            Dim P() As String = Ref.Replace("$", "").ToUpperInvariant.Split(":"c)
            Dim A() As Integer = ParseCell(P(0))
            Dim B() As Integer = ParseCell(P(P.Length - 1))
            Dim R1 As Integer = A(0), R2 As Integer = B(0), C1 As Integer = A(1), C2 As Integer = B(1)
            If R1 = 0 Then R1 = 1 : R2 = MaxRows
            If C1 = 0 Then C1 = 1 : C2 = MaxCols
            Return New Range(Me, R1, C1, R2, C2, Excel.Range.RangeKind.Cells)
        End Function

        Private Shared Function ParseCell(ByVal S As String) As Integer()
            Dim C As Integer = 0, I As Integer = 0
            Do While I < S.Length AndAlso Char.IsLetter(S(I))
                C = C * 26 + (AscW(S(I)) - 64)
                I += 1
            Loop
            Dim R As Integer = If(I < S.Length, CInt(S.Substring(I)), 0)
            Return {R, C}
        End Function

        Friend Shared Function ColName(ByVal C As Integer) As String
            Dim S As String = ""
            Do While C > 0
                S = ChrW(65 + (C - 1) Mod 26) & S
                C = (C - 1) \ 26
            Loop
            Return S
        End Function

        ''' <summary>The sheet as Excel writes it for xlCSV: the shown text, comma separated, quoted where needed.</summary>
        Friend Sub WriteCSV(ByVal Path As String)
            Dim SB As New StringBuilder
            Dim NC As Integer = LastCol
            For R As Integer = 1 To LastRow
                Dim F(NC - 1) As String
                For C As Integer = 1 To NC
                    Dim T As String = New Range(Me, R, C, R, C, Excel.Range.RangeKind.Cells).Text
                    If T.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then T = """" & T.Replace("""", """""") & """"
                    F(C - 1) = T
                Next
                SB.Append(String.Join(",", F)).Append(vbCrLf)
            Next
            File.WriteAllText(Path, SB.ToString, New UTF8Encoding(False))
        End Sub
    End Class

    Public Class Range
        Friend Enum RangeKind
            Cells
            Rows
            Columns
        End Enum

        Friend ReadOnly Ws As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer
        Private ReadOnly Kind As RangeKind

        Friend Sub New(ByVal S As Worksheet, ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal K As RangeKind)
            Ws = S
            R1 = Row1 : C1 = Col1 : R2 = Row2 : C2 = Col2
            Kind = K
        End Sub

        Private ReadOnly Property WholeCols As Boolean
            Get
                Return R1 = 1 AndAlso R2 = Ws.MaxRows
            End Get
        End Property

        ''' <summary>Cells(row, col), Rows(n), Columns(n) or Columns("A:D"); assigning sets the value.</summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                If TypeOf RowIndex Is String AndAlso ColumnIndex Is Nothing Then
                    Dim P As Range = Ws.Parse(If(Kind = RangeKind.Columns AndAlso Not CStr(RowIndex).Contains(":"), RowIndex & ":" & RowIndex, CStr(RowIndex)))
                    Return P
                End If
                Dim N As Integer = CInt(RowIndex)
                If ColumnIndex Is Nothing Then
                    Select Case Kind
                        Case RangeKind.Rows
                            Return New Range(Ws, R1 + N - 1, C1, R1 + N - 1, C2, RangeKind.Cells)
                        Case RangeKind.Columns
                            Return New Range(Ws, R1, C1 + N - 1, R2, C1 + N - 1, RangeKind.Cells)
                        Case Else
                            Dim W As Integer = C2 - C1 + 1
                            Return New Range(Ws, R1 + (N - 1) \ W, C1 + (N - 1) Mod W, R1 + (N - 1) \ W, C1 + (N - 1) Mod W, RangeKind.Cells)
                    End Select
                End If
                Dim Row As Integer = R1 + N - 1, Col As Integer = C1 + CInt(ColumnIndex) - 1
                Return New Range(Ws, Row, Col, Row, Col, RangeKind.Cells)
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Ws, R1, C1, R2, C2, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Ws, R1, C1, R2, C2, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case Kind
                    Case RangeKind.Rows : Return R2 - R1 + 1
                    Case RangeKind.Columns : Return C2 - C1 + 1
                End Select
                Return (R2 - R1 + 1) * (C2 - C1 + 1)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Ws, 1, C1, Ws.MaxRows, C2, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Ws, R1, 1, R2, Ws.MaxCols, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                Dim A As String
                If WholeCols Then
                    A = "$" & Worksheet.ColName(C1) & ":$" & Worksheet.ColName(C2)
                ElseIf C1 = 1 AndAlso C2 = Ws.MaxCols Then
                    A = "$" & R1 & ":$" & R2
                Else
                    A = "$" & Worksheet.ColName(C1) & "$" & R1
                    If R2 <> R1 OrElse C2 <> C1 Then A &= ":$" & Worksheet.ColName(C2) & "$" & R2
                End If
                Return A
            End Get
        End Property

        ''' <summary>The first cell's value. Set on every cell: a leading apostrophe keeps text, numbers become numbers.</summary>
        Public Property Value As Object
            Get
                ' Only the first cell's value is returned, where Excel returns a two-dimensional
                ' array for a range of several cells.
                Dim C As ICell = Ws.GetCell(R1, C1, False)
                If C Is Nothing Then Return Nothing
                Dim T As CellType = If(C.CellType = CellType.Formula, C.CachedFormulaResultType, C.CellType)
                Select Case T
                    Case CellType.Numeric
                        If DateUtil.IsCellDateFormatted(C) Then Return C.DateCellValue
                        Return C.NumericCellValue
                    Case CellType.String : Return C.StringCellValue
                    Case CellType.Boolean : Return C.BooleanCellValue
                End Select
                Return Nothing
            End Get
            Set(value As Object)
                ' Every cell gets the same value, where Excel spreads an array value over the
                ' cells.
                For Each Cell As ICell In Each_(True)
                    SetCell(Cell, value)
                Next
            End Set
        End Property

        Public Property Value2 As Object
            Get
                ' Returns the same as Value, dates included, whereas Excel's Value2 gives dates as
                ' serial numbers.
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Private Sub SetCell(ByVal C As ICell, ByVal V As Object)
            Dim D As Double
            If V Is Nothing OrElse (TypeOf V Is String AndAlso CStr(V) = "") Then
                C.Row.RemoveCell(C)
            ElseIf TypeOf V Is Date Then
                C.SetCellValue(CDate(V))
                If C.CellStyle.DataFormat = 0 Then C.CellStyle = Ws.WB.Restyle(C.CellStyle, "F:dd/mm/yyyy", Sub(S) S.DataFormat = Ws.WB.Book.CreateDataFormat.GetFormat("dd/mm/yyyy"))
            ElseIf TypeOf V Is Boolean Then
                C.SetCellValue(CBool(V))
            ElseIf TypeOf V Is String Then
                Dim S As String = CStr(V)
                If S.StartsWith("'") Then
                    C.SetCellValue(S.Substring(1))
                ElseIf Double.TryParse(S, NumberStyles.Number, CultureInfo.CurrentCulture, D) Then
                    C.SetCellValue(D)
                Else
                    C.SetCellValue(S)
                End If
            ElseIf IsNumeric(V) Then
                C.SetCellValue(CDbl(V))
            Else
                C.SetCellValue(CStr(V))
            End If
        End Sub

        ''' <summary>The first cell as shown, in its number format.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim C As ICell = Ws.GetCell(R1, C1, False)
                If C Is Nothing Then Return ""
                Dim Ev As IFormulaEvaluator = Ws.WB.Book.GetCreationHelper.CreateFormulaEvaluator
                Return New DataFormatter(CultureInfo.CurrentCulture).FormatCellValue(C, Ev)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Borders(ByVal Index As XlBordersIndex) As Border
            Get
                Return New Border(Me, Index)
            End Get
        End Property

        Public WriteOnly Property MergeCells As Boolean
            Set(value As Boolean)
                ' Only merging is done: setting False leaves merged cells as they are, where Excel
                ' unmerges them.
                If value AndAlso (R2 > R1 OrElse C2 > C1) Then Ws.Sheet.AddMergedRegion(New CellRangeAddress(R1 - 1, R2 - 1, C1 - 1, C2 - 1))
            End Set
        End Property

        ''' <summary>Excel's constants: -4108 centre, -4152 right, -4131 left.</summary>
        Public WriteOnly Property HorizontalAlignment As Integer
            Set(value As Integer)
                Dim A As NPOI.SS.UserModel.HorizontalAlignment = NPOI.SS.UserModel.HorizontalAlignment.General
                ' Other Excel alignment constants fall back to General here.
                Select Case value
                    Case -4108 : A = NPOI.SS.UserModel.HorizontalAlignment.Center
                    Case -4152 : A = NPOI.SS.UserModel.HorizontalAlignment.Right
                    Case -4131 : A = NPOI.SS.UserModel.HorizontalAlignment.Left
                End Select
                ApplyStyle("A:" & A, Sub(S) S.Alignment = A)
            End Set
        End Property

        Public WriteOnly Property NumberFormat As String
            Set(value As String)
                Dim F As Short = Ws.WB.Book.CreateDataFormat.GetFormat(value)
                ApplyStyle("F:" & value, Sub(S) S.DataFormat = F)
            End Set
        End Property

        ''' <summary>
        ''' Widths are estimated from the shown text's length plus two, at least 8, over every row
        ''' of the sheet; for example, a longest text of 20 characters gives width 22, stored as 22
        ''' * 256. Excel measures the text in its font, and on rows AutoFit sets row heights, which
        ''' here sets column widths instead.
        ''' </summary>
        Public Sub AutoFit()
            For C As Integer = C1 To Math.Min(C2, Ws.LastCol)
                Dim W As Integer = 8
                For R As Integer = 1 To Ws.LastRow
                    W = Math.Max(W, New Range(Ws, R, C, R, C, RangeKind.Cells).Text.Length + 2)
                Next
                Ws.Sheet.SetColumnWidth(C - 1, Math.Min(255, W) * 256)
            Next
        End Sub

        ''' <summary>
        ''' Only the sheet is activated; no cell selection is kept, unlike in Excel.
        ''' </summary>
        Public Sub [Select]()
            Ws.Activate()
        End Sub

        Public Sub Activate()
            Ws.Activate()
        End Sub

        ''' <summary>The cells of the range: every one for a bounded range, the existing ones for whole rows or columns.</summary>
        Friend Function Each_(ByVal Create As Boolean) As List(Of ICell)
            Dim L As New List(Of ICell)
            Dim Bounded As Boolean = Not WholeCols AndAlso Not (C1 = 1 AndAlso C2 = Ws.MaxCols)
            Dim LR As Integer = If(Bounded, R2, Math.Min(R2, Ws.LastRow))
            Dim LC As Integer = If(Bounded, C2, Math.Min(C2, Ws.LastCol))
            For R As Integer = R1 To LR
                For C As Integer = C1 To LC
                    Dim Cell As ICell = Ws.GetCell(R, C, Create AndAlso Bounded)
                    If Cell IsNot Nothing Then L.Add(Cell)
                Next
            Next
            Return L
        End Function

        ''' <summary>Changes the style of the range's cells; whole columns and rows keep it for cells written later.</summary>
        Friend Sub ApplyStyle(ByVal Key As String, ByVal Change As Action(Of ICellStyle))
            For Each Cell As ICell In Each_(True)
                Cell.CellStyle = Ws.WB.Restyle(Cell.CellStyle, Key, Change)
            Next
            If WholeCols Then
                For C As Integer = C1 To C2
                    Ws.Sheet.SetDefaultColumnStyle(C - 1, Ws.WB.Restyle(Ws.Sheet.GetColumnStyle(C - 1), Key, Change))
                Next
            ElseIf C1 = 1 AndAlso C2 = Ws.MaxCols Then
                For R As Integer = R1 To R2
                    Dim Row As IRow = If(Ws.Sheet.GetRow(R - 1), Ws.Sheet.CreateRow(R - 1))
                    Row.RowStyle = Ws.WB.Restyle(If(Row.IsFormatted, Row.RowStyle, Nothing), Key, Change)
                Next
            End If
        End Sub
    End Class

    Public Class Font
        Private ReadOnly Rng As Range

        Friend Sub New(ByVal R As Range)
            Rng = R
        End Sub

        Public Property Bold As Boolean
            Get
                Dim C As ICell = Rng.Ws.GetCell(Rng.R1, Rng.C1, False)
                Return C IsNot Nothing AndAlso C.CellStyle.GetFont(Rng.Ws.WB.Book).IsBold
            End Get
            Set(value As Boolean)
                Dim WB As Workbook = Rng.Ws.WB
                Rng.ApplyStyle("B:" & value, Sub(S) S.SetFont(WB.BoldFont(S, value)))
            End Set
        End Property
    End Class

    Public Class Border
        Private ReadOnly Rng As Range
        Private ReadOnly Index As XlBordersIndex
        Private m_LineStyle As Integer = 1
        Private m_Weight As Integer = 2

        Friend Sub New(ByVal R As Range, ByVal I As XlBordersIndex)
            Rng = R
            Index = I
        End Sub

        ''' <summary>xlContinuous = 1, xlLineStyleNone = -4142.</summary>
        Public Property LineStyle As Integer
            Get
                ' Reports the last value set through this object, starting at 1 for LineStyle and
                ' 2 for Weight, not the border the cells actually have, which Excel would report.
                Return m_LineStyle
            End Get
            Set(value As Integer)
                m_LineStyle = value
                Apply()
            End Set
        End Property

        ''' <summary>xlHairline = 1, xlThin = 2, xlMedium = -4138, xlThick = 4.</summary>
        Public Property Weight As Integer
            Get
                Return m_Weight
            End Get
            Set(value As Integer)
                m_Weight = value
                Apply()
            End Set
        End Property

        Private Sub Apply()
            Dim B As BorderStyle = BorderStyle.Thin
            If m_LineStyle = -4142 Then
                B = BorderStyle.None
            ElseIf m_Weight = -4138 Then
                B = BorderStyle.Medium
            ElseIf m_Weight = 4 Then
                B = BorderStyle.Thick
            ElseIf m_Weight = 1 Then
                B = BorderStyle.Hair
            End If
            Dim Edge As XlBordersIndex = Index
            Rng.ApplyStyle("E:" & Edge & ":" & B, Sub(S)
                                                      Select Case Edge
                                                          Case XlBordersIndex.xlEdgeTop : S.BorderTop = B
                                                          Case XlBordersIndex.xlEdgeBottom : S.BorderBottom = B
                                                          Case XlBordersIndex.xlEdgeLeft : S.BorderLeft = B
                                                          Case XlBordersIndex.xlEdgeRight : S.BorderRight = B
                                                      End Select
                                                  End Sub)
        End Sub
    End Class

End Namespace
