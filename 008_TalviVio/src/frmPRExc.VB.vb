' Shows a list of entries in a sortable ListView and can copy the list into a new Excel workbook
' through Office interop. The Load handler creates the column sorter and attaches it to the list,
' so column clicks depend on Load having run first. The export writes the column headers, then
' each item and its subitems, into the first sheet, and then shows Excel to the user. SetWid
' switches between a narrow layout and a wide layout by resizing the form and the first column.
Imports Microsoft.Office.Interop
Friend Class frmPRExc
	Inherits System.Windows.Forms.Form
    ' To set the form wider to show more information
    Public Sub SetWid(Optional ByVal W As Boolean = False)
        ' True gives a 681 px form with a 267 px first column, while False or omitted gives 481
        ' and 67, so the extra 200 px all goes to the first column.
        If W Then
            Me.Width = 681
            lvExcs.Columns(0).Width = 267
        Else
            Me.Width = 481
            lvExcs.Columns(0).Width = 67
        End If
    End Sub
    Dim lvwColumnSorter As VELROLIXBase.ListViewColumnSorter
    ''' <summary>
    ''' A repeated click on the current sort column flips its direction, and any other column
    ''' becomes the sort column in ascending order. Sort then re-applies the sorter assigned in
    ''' Load.
    ''' </summary>
    Private Sub lvExcs_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvExcs.ColumnClick

        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            If lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending Then
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending

        End If

        lvExcs.Sort()

    End Sub
    Private Sub ExportToExcelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExportToExcelBtn.Click
        exportToExcel(lvExcs)
    End Sub
    Public Sub exportToExcel(ByVal lstvw As ListView)
        Dim xlApp As Excel.Application
        Dim xlWbk As Excel.Workbook
        Dim xlWks As Excel.Worksheet

        Dim lngColumnCount As Integer

        Dim lngRowCount As Integer

        Dim strTemp As String = ""

        ' Creates a new instance of Excel

        xlApp = New Excel.Application

        xlApp.SheetsInNewWorkbook = 1

        xlWbk = xlApp.Workbooks.Add

        xlWks = xlWbk.Worksheets(1)

        xlWks.Activate()

        'Loop through ListView and extract Column Names to Excel Sheet

        Dim z As Integer = lstvw.Columns.Count - 1

        For lngColumnCount = 0 To z

            ' Headers, item text and subitems have CR LF replaced by CR in the ListView itself
            ' before being written, so the export also changes what the form shows.
            lstvw.Columns(lngColumnCount).Text = _
                lstvw.Columns(lngColumnCount).Text.Replace(vbCrLf, vbCr)

            xlWks.Cells(1, lngColumnCount + 1) = _
                lstvw.Columns(lngColumnCount).Text

            ' An address such as "$C$1" splits into "", "C" and "1", so index 1 keeps the letter
            ' of the last header column for the AutoFit range.
            strTemp = Split(xlWks.Cells(1, lngColumnCount + 1).Address, "$")(1)

        Next lngColumnCount

        'Loop through ListView and extract data to Excel Sheet

        For lngRowCount = 0 To lstvw.Items.Count - 1

            lstvw.Items(lngRowCount).Text = _
                lstvw.Items(lngRowCount).Text.Replace(vbCrLf, vbCr)

            ' The leading apostrophe makes Excel store the first column as text instead of
            ' converting it.
            xlWks.Cells(lngRowCount + 2, 1) = _
                "'" & lstvw.Items(lngRowCount).Text

            ' Subitem 0 is the item text, which is already written, so this loop starts at 1. Rows
            ' with fewer subitems leave their trailing cells empty.
            For lngColumnCount = 1 To lstvw.Items(lngRowCount).SubItems.Count - 1

                lstvw.Items(lngRowCount).SubItems(lngColumnCount).Text = _
                    lstvw.Items(lngRowCount).SubItems(lngColumnCount).Text.Replace(vbCrLf, vbCr)

                xlWks.Cells(lngRowCount + 2, lngColumnCount + 1) = _
                    lstvw.Items(lngRowCount).SubItems(lngColumnCount).Text

            Next lngColumnCount

        Next lngRowCount

        ' Format the header row bold

        xlWks.Rows(1).Font.Bold = True

        ' Sets the Column Width

        xlWks.Columns("A:" & strTemp).EntireColumn.AutoFit()

        ' Displays the Workbook

        xlWbk.Activate()

        xlApp.Visible = True


    End Sub
    ''' <summary>
    ''' Converts a 1-based column number to letters and ignores its sign, so 28 gives GetCol(1)
    ''' &amp; Chr(64 + 2) = "AB" and 0 gives an empty string.
    ''' </summary>
    Private Function GetCol(ByRef i As Short) As String
        Dim j As Short
        j = Math.Abs(i)
        Select Case j
            Case 1 To 26
                GetCol = Chr(64 + j)
            Case Is > 26
                GetCol = GetCol((j - 1) \ 26) & Chr(64 + ((j - 1) Mod 26 + 1))
            Case Else
                GetCol = "" ' Not supported
        End Select
    End Function

	Private Sub OkBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkBtn.Click
		Me.Close()
	End Sub

	Private Sub frmExc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvwColumnSorter = New VELROLIXBase.ListViewColumnSorter()
        ' Assign the new comparer to the ListView.
        lvExcs.ListViewItemSorter = lvwColumnSorter
    End Sub

End Class
