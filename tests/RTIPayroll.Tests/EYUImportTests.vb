''' <summary>
''' The Earlier Year Update's documents from EYUMenu: a file imported into its RefsCol, validated by
''' its Validate button.
''' </summary>
Public Class EYUImportTests
    ''' <summary>
    ''' Each test builds its own menu: Start must succeed first, and the menu gets a RefsCol of type
    ''' EYU before LoadList and Show.
    ''' </summary>
    Private Function Menu() As RTIPayroll.EYUMenu
        Assert.True(Start())
        Dim M As New RTIPayroll.EYUMenu With {.Refs = New RTIPayroll.RefsCol With {.Typ = "EYU"}}
        M.LoadList("")
        M.Show()
        Return M
    End Function

    <Fact>
    Public Sub AnEYUDocumentTheProgramWroteIsValidatedAndItsRowsGoToTheEYUScreen()
        Dim M As RTIPayroll.EYUMenu = Menu()
        ' The amounts are negative, and the asserts at the end expect each to come back with its
        ' sign and value unchanged.
        Dim Written As New VELROLIXGen.EYURow With {.NINO = "AB123456C", .Fore = "Ann", .Sur = "Smith", .BirthDate = "1980-05-01", .Gender = "F",
            .TaxablePay = -600, .TotalTax = -120.5D, .NILetter = "A", .GrossForNIC = -600, .TotalEmpNIC = -130, .EmpeeNIC = -48}
        Dim F As String = Path.Combine(Path.GetTempPath(), "eyu-" & Guid.NewGuid.ToString("N") & ".xml")
        Using Screen As New VELROLIXGen.EYU With {.UseTaxYearEnd = M.PTY}
            ' The document is built by the program's own EYU screen for the menu's tax year. The
            ' office number and PAYE reference given here come back on the row as the PAYERef
            ' "123/AB456".
            Screen.BuildEYU(New VELROLIXGen.EmployerDetails With {.OfficeNo = "123", .PayeRef = "AB456"}, {Written}).Save(F)
        End Using
        M.Refs.OpenXMLDoc(F)
        Dim Rows As List(Of VELROLIXGen.EYURow) = Nothing
        ' Submit Data's licence check refuses here; behind it the menu hands the document to RefsCol.
        Driving(Sub()
                    M.EYUValidateBtn.PerformClick()
                    M.Refs.SubmitData(M.ProgressBar1)
                End Sub,
                Sub(Fm As Form)
                    ' Every form the click opens is closed, but only the EYU screen's rows are
                    ' kept. If that screen never appears, Rows stays Nothing and Assert.Single
                    ' fails.
                    If TypeOf Fm Is VELROLIXGen.EYU Then Rows = CType(Fm, VELROLIXGen.EYU).Rows
                    Fm.Close()
                End Sub)
        M.Close()
        Dim Read As VELROLIXGen.EYURow = Assert.Single(Rows)
        Assert.Equal({"123/AB456", "AB123456C", "Smith", "1980-05-01", "A"}, {Read.PAYERef, Read.NINO, Read.Sur, Read.BirthDate, Read.NILetter})
        Assert.Equal({-600D, -120.5D, -600D, -130D, -48D}, {Read.TaxablePay, Read.TotalTax, Read.GrossForNIC, Read.TotalEmpNIC, Read.EmpeeNIC})
    End Sub

    <Fact>
    Public Sub AnEYUSheetRowWithNoSurnameIsReportedWithItsRowAndReason()
        Dim M As RTIPayroll.EYUMenu = Menu()
        ' Counting the header as row 1, the row with an empty surname is row 3, the number the
        ' expected fault carries.
        M.Refs.OpenDoc(Sheet(Path.Combine(Path.GetTempPath(), "eyu-" & Guid.NewGuid.ToString("N") & ".xls"),
                             {"NINO", "Forename", "Surname", "Taxable Pay", "Tax"},
                             {"AB123456C", "Ann", "Smith", "-600", "-120.50"},
                             {"CD654321A", "Bob", "", "50", "10"}))
        Dim Faults As New List(Of String)
        Driving(Sub() M.EYUValidateBtn.PerformClick(),
                Sub(Fm As Form)
                    If TypeOf Fm Is RTIPayroll.frmExc Then
                        For Each I As ListViewItem In CType(Fm, RTIPayroll.frmExc).lvExcs.Items
                            ' Each fault is recorded as the row number from the first column,
                            ' joined to the reason from the second.
                            Faults.Add(I.Text & ": " & I.SubItems(1).Text)
                        Next
                    End If
                    Fm.Close()
                End Sub)
        M.Close()
        Assert.Equal({"3: The [Surname] is required."}, Faults)
    End Sub
End Class
