Public Class PayslipsTests

    ''' <summary>
    ''' A payment saved by the data layer, issued from the Payslips screen to PDF: the print dialog
    ''' is answered with PDF into a folder of this test's own, and the PDF read back.
    ''' </summary>
    <Fact>
    Public Sub IssuingAPayslipToPDFWritesAPDFShowingIt()
        Assert.True(Start())
        Dim DC As AlveNia.DataConnection = RTIPayroll.My.MyProject.Application.DataCon
        Dim PR As New SolveTo.Payroll With {.payrollName = "Payslips"}
        DC.SavePayroll(PR)
        Dim E As New SolveTo.Employee With {.Fore1 = "Anne", .Sur = "Smith", .NINO = "AB123456C", .TaxCode = "1257L", .PayFreq = "M1", .NILetter = "A"}
        DC.SaveEmployee(E, PR.ID)
        Dim P As New SolveTo.Employment With {.PmtDate = "2026-04-30", .PayFreq = "M1", .MonthNo = "1", .PeriodsCovered = "1", .TaxCode = "1257L",
            .BasicPay = "2000.00", .GrossPay = "2000.00", .TaxablePay = "2000.00", .PayAfterStatDedns = "1653.80"}
        DC.SaveEmployment(P, PR.ID, E.ID)

        Dim Folder As String = Path.Combine(Path.GetTempPath(), "payslips-" & Guid.NewGuid.ToString("N"))
        Dim T As New Timer With {.Interval = 300}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                   Dim Dlg = TryCast(F, FensaVio.frmPrtDlg)
                                   If Dlg IsNot Nothing Then
                                       PrintToPDF(Dlg, Folder)
                                   ElseIf F.Modal Then
                                       F.Close()
                                   End If
                               Next
                           End Sub
        Using S As New RTIPayroll.Payslips
            S.LoadRec(PR.ID)
            S.Show()
            Application.DoEvents()
            S.lvFiltered.Items(0).Checked = True
            T.Start()
            S.IssueBtn.PerformClick()
            T.Dispose()
            ' Issued payslips leave the list of those not yet issued.
            Assert.Equal(0, S.lvFiltered.Items.Count)
            S.Close()
        End Using

        Dim Txt As String = PDFText(Folder)
        Assert.Contains("Anne", Txt)
        Assert.Contains("Smith", Txt)
        Assert.Contains("1,653.80", Txt)
    End Sub
End Class
