Imports FensaVio
Imports SolveTo
Imports UglyToad.PdfPig

Partial Public Class PrintToPdfTests
    ''' <summary>
    ''' The P11 header's tax code carries the week 1 / month 1 mark only for such a code; the
    ''' employee's flag is handed over as the program reads it ("True" or "False").
    ''' </summary>
    <Fact>
    Public Sub P11HeaderMarksAWeek1Month1Code()
        For Each Flag As String In {"True", "False"}
            Dim Rec As New P11HdrData With {.TAXYR = "2025-26", .SUR = "Example", .FORES = "Jane", .TAXCD = "1257L", .W1M1 = Flag}
            Rec.SetData("2025-04-25", "", "1", 2500, 542, 0, 0, 506, 1452, 0, 300, 116, 200, 0, 0, 0, 0, 0, 0, 2500, 2500, 100, 0)
            Dim TP As TemplatePrinter = PdfPrinter("P11")
            TP.PrintP11(Rec, False, "E7", "AB123456C", "Ms", "Example", "Jane", "J", False)
            TP.ResetProg()
            Using Doc = PdfDocument.Open(TP.LastPDFFile)
                Dim T As String = Doc.GetPage(1).Text
                Assert.Equal(Flag = "True", T.Contains("Tax code: 1257L X"))
                Assert.DoesNotContain("1257L " & Flag, T)
            End Using
            Directory.Delete(TP.AppDataPathString, True)
        Next
    End Sub
End Class
