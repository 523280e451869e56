' Copies a ListView's headers and rows into a new single-sheet Excel workbook through COM interop,
' then leaves Excel open and visible for the user. Headers fill row 1 in bold, each item fills the
' row below, and columns A through the last header column are auto-fitted.
Imports Excel = Microsoft.Office.Interop.Excel
Public Module Exporting
    Public Sub exportToExcel(ByVal lstvw As ListView)
        Dim colNumber As Integer
        Dim rowNumber As Integer
        'Instantiate Excel and start a new workbook.
        Dim strSheet As String = ""
        Dim AxlApp As New Excel.Application()
        AxlApp.SheetsInNewWorkbook = 1
        Dim AxlBook As Excel.Workbook = AxlApp.Workbooks.Add(Type.Missing)
        Dim AxlSheet As Excel.Worksheet = CType(AxlBook.Worksheets(1), Excel.Worksheet)
        AxlSheet.Activate()
        For colNumber = 0 To lstvw.Columns.Count - 1
            ' The line-break replacement is written back into the ListView itself, not only into
            ' the sheet.
            lstvw.Columns(colNumber).Text = lstvw.Columns(colNumber).Text.Replace(vbCrLf, vbCr)
            AxlSheet.Cells(1, colNumber + 1) = lstvw.Columns(colNumber).Text
            ' Address gives for example "$C$1", and splitting on $ yields "", "C" and "1".
            ' strSheet therefore ends as the last header's column letter, used in the AutoFit
            ' range.
            strSheet = (Split(AxlSheet.Cells(1, colNumber + 1).Address, "$")(1))
        Next
        For rowNumber = 0 To lstvw.Items.Count - 1
            lstvw.Items(rowNumber).Text = lstvw.Items(rowNumber).Text.Replace(vbCrLf, vbCr)
            ' The leading apostrophe makes Excel keep first-column values as text instead of
            ' converting them to numbers or dates.
            AxlSheet.Cells(rowNumber + 2, 1) = "'" & lstvw.Items(rowNumber).Text
            ' Starts at 1 because SubItems(0) is the item's own text, already written to column 1.
            For colNumber = 1 To lstvw.Items(rowNumber).SubItems.Count - 1
                lstvw.Items(rowNumber).SubItems(colNumber).Text = lstvw.Items(rowNumber).SubItems(colNumber).Text.Replace(vbCrLf, vbCr)
                AxlSheet.Cells(rowNumber + 2, colNumber + 1) = lstvw.Items(rowNumber).SubItems(colNumber).Text
            Next
        Next
        AxlSheet.Rows(1).Font.Bold = True
        AxlSheet.Columns("A:" & strSheet).EntireColumn.AutoFit()
        AxlBook.Activate()
        AxlApp.Visible = True
    End Sub
End Module
