Option Strict Off
Option Explicit On

Imports VELROLIXBase

Friend Class frmExc
    Inherits System.Windows.Forms.Form
    Dim lvwColumnSorter As ListViewColumnSorter

	''' <summary>
	''' The list is anchored on all sides, so it stretches with the form width set here.
	''' </summary>
	Public Sub SetWid(Optional ByVal W As Boolean = False)
		If W Then
			Me.Width = 681
			lvExcs.Columns.Item(0).Width = 267
		Else
			Me.Width = 481
			lvExcs.Columns.Item(0).Width = 67
		End If
	End Sub

	Private Sub lvExcs_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvExcs.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        lvExcs.Sort()
    End Sub

	Private Sub ExportToExcelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExportToExcelBtn.Click
		exportToExcel(lvExcs)
	End Sub

	Sub exportToExcel(ByVal lstvw As System.Windows.Forms.ListView)

        Dim eApp As Microsoft.Office.Interop.Excel.Application
        Dim eWBk As Microsoft.Office.Interop.Excel.Workbook
        Dim eWS As Microsoft.Office.Interop.Excel.Worksheet
        Dim nCol, nLin As Integer
        Dim ssd As String = ""

        eApp = New Microsoft.Office.Interop.Excel.Application
        ' Set before Workbooks.Add so the new workbook holds one sheet, which Worksheets(1) then
        ' picks.
        eApp.SheetsInNewWorkbook = 1

        eWBk = eApp.Workbooks.Add
        eWS = eWBk.Worksheets(1)
        eWS.Activate()

        'Go to Excel and make new Workbook with One worksheet
        For nCol = 0 To lstvw.Columns.Count - 1 'For the columns of the column header... 
            ' This rewrites the header shown in the dialog itself, not only the exported copy.
            lstvw.Columns(nCol).Text = lstvw.Columns(nCol).Text.Replace(vbCrLf, Chr(13)) 'if there is vbCrLf, replace it with chr(13)
            eWS.Cells(1, nCol + 1) = lstvw.Columns(nCol).Text 'and put those value in the spreadsheet row 1, col + 1...
            ' Address returns a form such as "$B$1", and splitting on "$" gives "B". After the
            ' loop ssd holds the last header's column letter, which bounds the AutoFit range
            ' below.
            ssd = Split(eWS.Cells(1, nCol + 1).Address, "$")(1) '$H$ get Letter... Correct error when listView has too many columns
        Next

        ' Row 1 holds the headers, so item nLin goes to sheet row nLin + 2.
        For nLin = 0 To lstvw.Items.Count - 1 'For rows of ListView...
            lstvw.Items(nLin).Text = lstvw.Items(nLin).Text.Replace(vbCrLf, Chr(13))
            eWS.Cells(nLin + 2, 1) = "'" & lstvw.Items(nLin).Text 'put the value in Column1 (the listview item), with the apostrophe to define as text
            ' SubItems(0) is the item's own text, already written to column A, so this starts at 1
            ' and writes to column nCol + 1.
            For nCol = 1 To lstvw.Items(nLin).SubItems.Count - 1 'for that row column2...
                lstvw.Items(nLin).SubItems(nCol).Text = lstvw.Items(nLin).SubItems(nCol).Text.Replace(vbCrLf, Chr(13))
                eWS.Cells(nLin + 2, nCol + 1) = lstvw.Items(nLin).SubItems(nCol).Text 'put the values in the spreadsheet
            Next
        Next

        eWS.Rows(1).Font.Bold = (True) 'make column headers bold

        eWS.Columns("A:" & ssd).EntireColumn.AutoFit()

        eWBk.Activate()
        ' Excel stays open and visible for the user to save or close; clearing the references
        ' below does not close it.
        eApp.Visible = True
        eWS = Nothing
        eWBk = Nothing
        eApp = Nothing

    End Sub

    Private Shadows Function GetCol(ByRef i As Short) As String
        Select Case Math.Abs(i)
            Case 1 To 26 : Return Chr(64 + Math.Abs(i))
            Case Is > 26 : Dim b As Short = (Math.Abs(i) - 1) \ 26 : Return GetCol(b) & Chr(64 + (Math.Abs(i) - 1) Mod 26 + 1)
            Case Else : Return ""
        End Select
    End Function

    Private Sub OkBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkBtn.Click
        Me.Close()
    End Sub

    Private Sub frmExc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        lvwColumnSorter = New ListViewColumnSorter()
        ' This must run before any column click, since ColumnClick uses lvwColumnSorter directly.
        Me.lvExcs.ListViewItemSorter = lvwColumnSorter
    End Sub
End Class
