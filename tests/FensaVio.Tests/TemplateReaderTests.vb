Imports FensaVio

''' <summary>
''' The rules by which templates are found, read and filled.
''' </summary>
Public Class TemplateReaderTests

    <Fact>
    Public Sub LoadTemplateMapsNamesToFilesAndRefusesOthers()
        Dim TP As New TemplatePrinter With {.AppDataPathString = Path.Combine(Path.GetTempPath(), "FensaVioTests", Guid.NewGuid().ToString("N"))}
        Assert.True(TP.PrepPrinter(False, 1, False))
        TP.ResetProg()
        Assert.Equal("Invalid Template", Assert.Throws(Of InvalidTemplateException)(Function() TP.LoadTemplate("P61", 0D, 0D)).Message)
        ' Names match without regard to case; for PDF output a P60 takes the full form of the year
        ' in which the tax year ends.
        Dim Ex = Assert.Throws(Of InvalidTemplateException)(Function() TP.LoadTemplate("p60 24-25", 0D, 0D))
        Assert.EndsWith("\Settings\templates\P60 Full 2025 PDF.xml] is missing", Ex.Message)
        Ex = Assert.Throws(Of InvalidTemplateException)(Function() TP.LoadTemplate("P45", 0D, 0D))
        Assert.EndsWith("\P45 Full.xml] is missing", Ex.Message)
    End Sub

    <Fact>
    Public Sub ShippedTemplatesAreReadForEveryNameTheProgramAsks()
        Dim TP As New TemplatePrinter With {.AppDataPathString = PrintToPdfTests.NewAppData()}
        Assert.True(TP.PrepPrinter(False, 1, False))
        TP.ResetProg()
        For Each N As String In {"PAYSLIP", "PAYSLIP2023", "P11", "P32", "P32NOSSP", "P45", "P45FULL", "P60", "P60FULL", "P60 16-17", "P60 25-26", "P60FULL 25-26", "RPTTXNI", "RPTNEST", "EPSCHED"}
            Assert.True(TP.LoadTemplate(N, 0D, 0D), N)
        Next
        Directory.Delete(TP.AppDataPathString, True)
    End Sub

    <Fact>
    Public Sub PagesTablesAndPlaceholders()
        Dim T As New Template
        T.AddItem(New TemplateDataItem With {.Page = 0, .Type = "TEXT", .Text = "Header"})
        T.AddItem(New TemplateDataItem With {.Page = 2, .Type = "TEXT", .Text = "[name] owes [Amt]"})
        ' Page 0 items belong to every page; the count is the highest page.
        Assert.Equal(2, T.PageCount)
        Assert.Single(T(1))
        Assert.Equal(2, T(2).Length)

        ' A table of 12 mm at 5 mm rows holds 2 rows a page (rounded), so 5 rows take 3 pages;
        ' its cells become placeholders numbered from the first row given.
        Dim Tbl As New TemplateDataItem With {.Page = 1, .Type = "TABLE", .Y1 = 10, .Y2 = 22, .RowHeight = 5,
            .Col = {New TemplateDataItemCol With {.X1 = 0, .X2 = 20, .Value = "WK"}, New TemplateDataItemCol With {.X1 = 20, .X2 = 40, .Value = "TAX"}}}
        Assert.Equal(2UI, Tbl.RowsPerPage)
        Assert.Equal(3UI, Tbl(5UI))
        Dim Alt As New Template
        Alt.AddTableItem(Tbl, 3, 2, 4)
        Assert.Equal({"[WK4]", "[TAX4]", "[WK5]", "[TAX5]"}, Alt(3).Select(Function(D) D.Text).ToArray())
        Assert.Equal(15D, Alt(3)(2).Y1)

        ' Filling ignores the case of the reference and leaves unknown placeholders as they are.
        Dim Doc As New DocData
        Doc.AddDataItem("NAME", "Jane")
        Assert.Equal("Jane owes [Amt]", Doc.ProcessTemplateItem(T(2)(1)).Text)
        Assert.Equal("[name] owes [Amt]", T(2)(1).Text)
    End Sub
End Class
