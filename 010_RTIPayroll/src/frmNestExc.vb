' Shows entries in the lvExcs list, lets the user sort them by clicking column headers, and can
' copy the whole list into a new Excel workbook. Load creates the column sorter and attaches it to
' the list, so it must run before any header click. Each header click then changes the sorter's
' column or direction and re-sorts. The export button writes the headers to row 1 and each list
' row below them.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports VELROLIXBase
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmNestExc
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the current sort column and direction between header clicks.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter

	Private Sub lvExcs_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvExcs.ColumnClick
        'Determine if clicked column is already the column that is being sorted.
        If e.Column = lvwColumnSorter.SortColumn Then
            'Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            'Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If
        'Perform the sort with these new sort options.
        Me.lvExcs.Sort()
    End Sub

    Private Sub ExportToExcelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExportToExcelBtn.Click
        exportToExcel(Me.lvExcs)

	End Sub


    ''' <summary>
    ''' Also rewrites the list's own header and cell text, turning each CRLF into a lone CR before
    ''' writing it to Excel.
    ''' </summary>
    Public Sub exportToExcel(ByVal lstvw As ListView)
        Dim xls As New Excel.Application
        Dim xlWb As Excel.Workbook
        Dim xlSht2 As Excel.Worksheet
        Dim i As Integer, s As Integer
        Dim er As String = ""

        xls.SheetsInNewWorkbook = 1
        xlWb = xls.Workbooks.Add
        xlSht2 = xlWb.Worksheets(1)
	
        xlSht2.Activate()
        For i = 0 To lstvw.Columns.Count - 1
            lstvw.Columns.Item(i).Text = lstvw.Columns.Item(i).Text.Replace(vbCrLf, vbCr)
            xlSht2.Cells(1, i + 1) = lstvw.Columns.Item(i).Text
            ' Keeps the column letter of the last header for the AutoFit range below. For example,
            ' the third header's address "$C$1" split on "$" gives "C".
            er = Split(xlSht2.Cells(1, i + 1).Address, "$")(1)
        Next

        For s = 0 To lstvw.Items.Count - 1
            lstvw.Items.Item(s).Text = lstvw.Items.Item(s).Text.Replace(vbCrLf, vbCr)
            ' The leading apostrophe makes Excel keep the first column as text, so values such as
            ' "007" are not turned into numbers.
            xlSht2.Cells(s + 2, 1) = "'" & lstvw.Items.Item(s).Text
            ' Sub-item 0 repeats the item text written above, so copying starts at 1 and goes to
            ' column i+1.
            For i = 1 To lstvw.Items.Item(s).SubItems.Count - 1
                lstvw.Items.Item(s).SubItems.Item(i).Text = lstvw.Items.Item(s).SubItems.Item(i).Text.Replace(vbCrLf, vbCr)
                xlSht2.Cells(s + 2, i + 1) = lstvw.Items.Item(s).SubItems.Item(i).Text
            Next i
        Next s

        xlSht2.Rows(1).Font.Bold = True
        xlSht2.Columns("A:" & er).EntireColumn.AutoFit()
        xlWb.Activate()

        ' Leaves Excel open and visible for the user and only drops this reference; Excel is not
        ' quit here.
        xls.Visible = True
        xls = Nothing
    End Sub

    ''' <summary>
    ''' Converts a column number to letters, using its absolute value. For example, 28 gives
    ''' (27)\26=1 → "A", then Chr(64+27 Mod 26+1) → "B", making "AB". Zero gives "".
    ''' </summary>
    Private Function GetCol(ByRef i As Short) As String
        Dim ColName As String
        Dim abi As Short

        abi = Math.Abs(i)
        Select Case abi
            Case 1 To 26
                ColName = Chr(64 + abi)
                Return ColName
            Case Is > 26
                Dim x As Short = (abi - 1) \ 26
                ColName = GetCol(x) & Chr(64 + (((abi - 1) Mod 26) + 1))
                Return ColName
            Case Else
                ColName = ""
                Return ColName
        End Select

    End Function

    Private Sub OkBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkBtn.Click
        Me.Close()
    End Sub

    Private Sub frmNestExc_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.lvwColumnSorter = New ListViewColumnSorter()
        Me.lvExcs.ListViewItemSorter = Me.lvwColumnSorter
    End Sub
End Class
