Imports VELROLIXBase

Public Class ImportExportTests
    ''' <summary>
    ''' The payment import's fields, matched against a sheet whose headings come in another order,
    ''' with spaces and case of their own, and one heading that names no field.
    ''' </summary>
    <Fact>
    Public Sub HeadingsInAnotherOrderMapToTheirFields()
        Dim DCols() As ColMatching.Frmts = Nothing
        Dim DC As Integer = 0
        Dim Keys As New Collection
        ColMatching.AddFrmt(DCols, DC, Keys, "NINO", {"NINO"})
        ColMatching.AddFrmt(DCols, DC, Keys, "WorksNo", {"Works No", "PayID"})
        ColMatching.AddDFrmt(DCols, DC, Keys, "PaymentDate", {"Payment Date"})
        ColMatching.AddFrmt(DCols, DC, Keys, "BasicPay", {"Basic Pay"})
        Dim Headings() As String = {"basic pay", "Shoe Size", "PaymentDate", "payid", "NINO"}
        Dim SCols(Headings.Length - 1) As SpreadsheetCols
        For I As Integer = 0 To Headings.Length - 1
            SCols(I) = New SpreadsheetCols With {.Nm = Headings(I), .ColId = I + 1, .FID = ColMatching.GetColID(DCols, Headings(I))}
            If SCols(I).FID >= 0 Then DCols(SCols(I).FID).SrcCol = I
        Next
        Assert.Equal(CLng(3), CLng(Keys("BASICPAY")))
        Assert.Equal({3, -1, 2, 1, 0}, SCols.Select(Function(S) S.FID).ToArray)
        ' The date field's sheet column is the one given the date format before the sheet is read.
        Assert.Equal({3}, ColMatching.GetDateCols(DCols, SCols))
    End Sub

    ''' <summary>
    ''' An EYU sheet whose columns are in an order of their own is read into the right fields; a row
    ''' without a surname is reported and the sheet is not accepted.
    ''' </summary>
    <Fact>
    Public Sub EYUSheetIsReadByItsHeadingsAndItsFaultsReported()
        Dim F As String = Path.Combine(Path.GetTempPath(), "eyu-" & Guid.NewGuid.ToString("N") & ".xls")
        Dim XA As New Microsoft.Office.Interop.Excel.Application
        Dim WS As Microsoft.Office.Interop.Excel.Worksheet = XA.Workbooks.Add.Worksheets(1)
        Dim Rows()() As Object = {New Object() {"Tax", "surname", "NINO", "Taxable Pay", "Forename", "NI Letter"},
                                  New Object() {"-120.50", "Smith", "AB123456C", "-600", "Anne", "a"},
                                  New Object() {"10", "", "CD654321A", "50", "Bob", "A"}}
        For R As Integer = 0 To 2
            For C As Integer = 0 To 5
                WS.Cells(R + 1, C + 1) = Rows(R)(C)
            Next
        Next
        WS.SaveAs(F)
        XA.Quit()
        Try
            Dim Imp As New VELROLIXGen.cEYUImport With {.UseTaxYearEnd = 2024}
            Dim Read As Boolean = True
            PayrollDb.Answered(Sub() Read = Imp.ProcessSheet2013(F, False, False))
            Assert.False(Read)
            Assert.Equal("3", Imp.Excs.Single.R)
            Assert.Contains("[Surname]", Imp.Excs.Single.Msg)
            Dim Smith As VELROLIXGen.EYURow = Imp.Rows.First
            Assert.Equal("AB123456C", Smith.NINO)
            Assert.Equal("Anne", Smith.Fore)
            Assert.Equal(-600D, Smith.TaxablePay)
            Assert.Equal(-120.5D, Smith.TotalTax)
            Assert.Equal("A", Smith.NILetter)
        Finally
            File.Delete(F)
        End Try
    End Sub

    ''' <summary>The pay run's list export makes a workbook file whose cells hold the list.</summary>
    <Fact>
    Public Sub PayRunExportMakesAWorkbookOfTheList()
        Dim Docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim Before As String() = If(Directory.Exists(Docs), Directory.GetFiles(Docs, "Book*.xls"), {})
        Dim Lv As New ListView
        Lv.Columns.Add("Employee")
        Lv.Columns.Add("Net Pay")
        Lv.Items.Add("007 Smith").SubItems.Add("1,234.50")
        Lv.Items.Add("Jones, A").SubItems.Add("99")
        TalviVio.Exporting.exportToExcel(Lv)
        Dim Made As String = Directory.GetFiles(Docs, "Book*.xls").Except(Before).Single
        Try
            Dim XA As New Microsoft.Office.Interop.Excel.Application
            Dim WS As Microsoft.Office.Interop.Excel.Worksheet = XA.Workbooks.Open(Made).Worksheets(1)
            Assert.Equal("Net Pay", WS.Cells(1, 2).Text)
            Assert.Equal("007 Smith", WS.Cells(2, 1).Text)
            Assert.Equal(1234.5, WS.Cells(2, 2).Value)
            Assert.Equal("Jones, A", WS.Cells(3, 1).Text)
            Assert.Equal(3, WS.UsedRange.Rows.Count)
            XA.Quit()
        Finally
            File.Delete(Made)
        End Try
    End Sub
End Class
