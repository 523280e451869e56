Imports FensaVio
Imports SolveTo
Imports UglyToad.PdfPig

''' <summary>
''' Prints through TemplatePrinter to PDF as the program does (PrepPrinter, LoadTemplate, print)
''' with the shipped templates, and reads the PDF's text back.
''' </summary>
Public Class PrintToPdfTests

    ''' <summary>
    ''' A data folder whose Settings\templates holds the templates the build ships.
    ''' </summary>
    Friend Shared Function NewAppData() As String
        ' A new GUID folder under the temp path for each call keeps tests apart, and deleting it
        ' removes everything a test wrote there.
        Dim D As String = Path.Combine(Path.GetTempPath(), "FensaVioTests", Guid.NewGuid().ToString("N"))
        Dim T As String = Path.Combine(D, "Settings", "templates")
        Directory.CreateDirectory(T)
        ' Copies every file from the build output's templates folder, because LoadTemplate looks
        ' for templates under the data folder's Settings\templates.
        For Each F As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates"))
            File.Copy(F, Path.Combine(T, Path.GetFileName(F)))
        Next
        Return D
    End Function

    Private Shared Function PdfText(F As String) As String
        ' Joins the text of every page with spaces; the Using closes the document before callers
        ' delete the file.
        Using Doc = PdfDocument.Open(F)
            Return String.Join(" ", Doc.GetPages().Select(Function(P) P.Text))
        End Using
    End Function

    <Fact>
    Public Sub EmailedPayslipIsAPdfShowingNameAndNetPay()
        Dim P As PayslipData = Nothing
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Acme Monthly")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Example")
            ' Gross 2500 less 300, the 40 loan and 120 employee NI leaves the 2,040.00 asserted
            ' below.
            Dim PayID As Long = Db.NewPayment(PrID, EmpID, "14/12/2026", 2500D, 300D, Loan:=40D, EmeNI:=120D)
            ' The payslip data is read before the Using ends and the database is disposed.
            PayrollDb.Within(Sub() P = Db.Data.GetPaySlips(PrID, EmpID, PayID))
        End Using
        Dim TP As New TemplatePrinter With {.AppDataPathString = NewAppData()}
        Assert.True(TP.PrepPrinter(False, 1, False))
        Assert.True(TP.LoadTemplate("PAYSLIP2023", 0D, 0D))
        ' The payment date is read in the UK form, as the program's users enter it.
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Set only around the e-mail call and restored in Finally, so a failure there still leaves
        ' the thread's culture as it was.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            TP.EmailPaySlip(TP.PSettings, P)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
        TP.ResetProg()

        ' E-mailed payslips go to the temporary folder, named by employee and payment date.
        Assert.StartsWith(Path.Combine(Path.GetTempPath(), "Payslip - " & P.Name & " 2026-12-14"), TP.LastPDFFile)
        Dim Txt As String = PdfText(TP.LastPDFFile)
        ' Files are removed before the assertions, so a failing assertion leaves nothing behind.
        File.Delete(TP.LastPDFFile)
        Directory.Delete(TP.AppDataPathString, True)
        Assert.Contains("Anne", Txt)
        Assert.Contains("Example", Txt)
        Assert.Contains("2,040.00", Txt)
        Assert.Contains("Student Loan", Txt)
        ' Placeholders are written in brackets, so a stray bracket would mean one was left
        ' unfilled.
        Assert.DoesNotContain("[", Txt)
    End Sub

    <Fact>
    Public Sub P60PrintsToItsFolderAndANewFileEachTime()
        Dim TP As New TemplatePrinter With {.AppDataPathString = NewAppData()}
        ' With the P60 folder inside the data folder, the final Delete removes both P60s.
        TP.P60Fldr = Path.Combine(TP.AppDataPathString, "P60s")
        Assert.True(TP.PrepPrinter(False, 2, False))
        Assert.True(TP.LoadTemplate("P60 25-26", 0D, 0D))
        Dim Files As New List(Of String)
        ' The same P60 is printed twice: the second file gets " (2)" instead of replacing the
        ' first.
        For i As Integer = 1 To 2
            TP.PrintP60("2026", "Example", "Jane", "ab123456c", "E7", "0", "0", "30000", "4486.2", "30000", "4486.2", "", "1257L",
                        "A", "6396", "6174", "37430", "0", "43604", "2994", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                        "0", "0", "0", "0", "0", "450", "1 High Street", "Acme Ltd", "123/AB456", "", False, False, "0", "0", "0")
            Files.Add(TP.LastPDFFile)
        Next
        TP.ResetProg()

        Assert.Equal(Path.Combine(TP.P60Fldr, "P60 - Jane Example.pdf"), Files(0))
        Assert.Equal(Path.Combine(TP.P60Fldr, "P60 - Jane Example (2).pdf"), Files(1))
        Dim Txt As String = PdfText(Files(1))
        Directory.Delete(TP.AppDataPathString, True)
        Assert.Contains("Example", Txt)
        ' The NI number is passed in lowercase and printed in uppercase. The year 2026 prints as
        ' the tax year 2025-26 that ends in it, and 4486.2 prints as 4,486.
        Assert.Contains("AB123456C", Txt)
        Assert.Contains("2025-26", Txt)
        Assert.Contains("4,486", Txt)
        Assert.DoesNotContain("[", Txt)
    End Sub
    <Fact>
    Public Sub P11SpreadsItsPaymentsOverTheNIAndTaxPages()
        Dim Rec As New P11HdrData With {.TAXYR = "2025-26", .EMPNAME = "Acme Ltd", .SUR = "Example", .FORES = "Jane", .NINO = "AB123456C", .PAYID = "E7"}
        ' Added out of order: SortData puts them in payment-date order.
        For Each M As Integer In {2, 1, 3}
            ' For M = 2, 1, 3 the dates are 2025-05-25, 2025-04-25 and 2025-06-25, built by string
            ' joining, which holds only while M + 3 is one digit. The last figure, 100·M + 0.5,
            ' gives 200.50, 100.50 and 300.50.
            Rec.SetData("2025-0" & (M + 3) & "-25", "", CStr(M), 2500, 542, 0, 0, 506, 1452, 0, 300, 116, 200, 0, 0, 0, 0, 0, 0, 2500, 2500 * M, 100 * M + 0.5D, 0)
        Next
        Rec.SortData()
        Dim TP As TemplatePrinter = PdfPrinter("P11")
        TP.PrintP11(Rec, False, "E7", "AB123456C", "Ms", "Example", "Jane", "J", False)
        TP.ResetProg()

        ' The file is named for the employee and today's date, in the folder that PdfPrinter set.
        Assert.Equal(Path.Combine(TP.AppDataPathString, "P11 - Jane Example " & Format(Now, "yyyyMMdd") & ".pdf"), TP.LastPDFFile)
        Using Doc = PdfDocument.Open(TP.LastPDFFile)
            Assert.Equal(2, Doc.NumberOfPages)
            Assert.Contains("1,452.00", Doc.GetPage(1).Text)
            Dim Tax As String = Doc.GetPage(2).Text
            ' 100.50 before 200.50 before 300.50 shows the rows follow SortData's date order, not
            ' the order they were added.
            Assert.True(Tax.IndexOf("100.50") < Tax.IndexOf("200.50") AndAlso Tax.IndexOf("200.50") < Tax.IndexOf("300.50"))
            Assert.Contains("Example, Jane", Tax)
        End Using
        Directory.Delete(TP.AppDataPathString, True)
    End Sub
    ''' <summary>
    ''' A printer set up for PDF whose files go to its data folder.
    ''' </summary>
    Private Shared Function PdfPrinter(Typ As String) As TemplatePrinter
        Dim TP As New TemplatePrinter With {.AppDataPathString = NewAppData()}
        Assert.True(TP.PrepPrinter(False, 1, False))
        ' PSettings is cast to cPrintSettings to set PDFFolder, so the PDF lands in the data
        ' folder that the test deletes.
        CType(TP.PSettings, cPrintSettings).PDFFolder = TP.AppDataPathString
        Assert.True(TP.LoadTemplate(Typ, 0D, 0D))
        Return TP
    End Function

    <Fact>
    Public Sub P32ShowsEachMonthQuarterAndTheYear()
        ' Twelve months, with a quarter total after every third month, then the year total GT: 17
        ' entries, matching V's bounds 0 to 16.
        Dim T() As String = {"1", "2", "3", "Q1", "4", "5", "6", "Q2", "7", "8", "9", "Q3", "10", "11", "12", "Q4", "GT"}
        Dim V(16) As TemplatePrinter.P32Vals
        For i As Integer = 0 To 16
            ' Entry i gets 1000 + i and 2000 + i, so GT at i = 16 holds the 1,016.00 and 2,016.00
            ' asserted below.
            V(i) = New TemplatePrinter.P32Vals(T(i)) With {.FullIncTax = FormatNumber(1000 + i, 2), .AmountDue = FormatNumber(2000 + i, 2)}
        Next
        Dim TP As TemplatePrinter = PdfPrinter("P32NOSSP")
        ' A date of 6 April 2025 puts the return in tax year 2025-26.
        TP.PrintP32(#4/6/2025#, "Acme Monthly", "123PA00012345", "123/AB456", "Acme Ltd", V)
        TP.ResetProg()

        Dim Txt As String = PdfText(TP.LastPDFFile)
        Assert.Contains("2025-26", Txt)
        Assert.Contains("Employer: Acme Ltd", Txt)
        Assert.Contains("1,016.00", Txt)
        Assert.Contains("2,016.00", Txt)
        Assert.DoesNotContain("[", Txt)
        Directory.Delete(TP.AppDataPathString, True)
    End Sub

    <Fact>
    Public Sub EmployerPaymentScheduleEndsWithTheAmountDue()
        Dim TP As TemplatePrinter = PdfPrinter("EPSCHED")
        ' The schedule covers 2026-04-06 to 2026-05-05, and its start is printed day-first as
        ' 06/04/2026.
        TP.PrintEPSched(TP.PSettings, New EmpPaytSchedRpt("2026-04-06", "2026-05-05"))
        TP.ResetProg()

        Dim Txt As String = PdfText(TP.LastPDFFile)
        Assert.Contains("06/04/2026", Txt)
        Assert.Contains("Payment to Pension Provider", Txt)
        Assert.Contains("Net Payment Due to HMRC", Txt)
        Assert.DoesNotContain("[", Txt)
        Directory.Delete(TP.AppDataPathString, True)
    End Sub
End Class
