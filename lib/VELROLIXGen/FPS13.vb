''' <summary>
''' The Full Payment Submission screen for one payroll: lists the payments the importer loaded
''' and sends them as one FPS.
''' </summary>
Public Class FPS13
    Inherits SubForm

    Public ExtImporter As cFPSImport
    Public FPSFolder As String
    Public MoveFPS As MoveDelegate

    Public Sub New()
        MyBase.New("Full Payment Submission")
        For Each C As String In {"Payroll", "Employee", "NINO", "Payment Date", "Taxable Pay", "Tax", "Taxable Pay TD", "Tax TD"}
            lvData.Columns.Add(C, 95)
        Next
    End Sub

    Private Sub FPS13_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopPayrolls(AutosetPR)
        ListRows()
    End Sub

    Private Sub cbPayroll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPayroll.SelectedIndexChanged
        If Not Visible OrElse ExtImporter Is Nothing Then Exit Sub
        ExtImporter.LoadPayrollFile(DataCon, SelectedPR)
        ListRows()
    End Sub

    Protected Sub ListRows()
        lvData.Items.Clear()
        If ExtImporter Is Nothing Then Exit Sub
        For Each R As cFPSImport.FPSRow In ExtImporter.Rows
            Dim Li As ListViewItem = lvData.Items.Add(CStr(R.prID))
            Li.SubItems.AddRange({R.Emp.Sur & ", " & R.Emp.Fore1, R.Emp.NINO, R.Payt.PmtDate, R.Payt.TaxablePay, R.Payt.TaxDeductedOrRefunded,
                                  RTIDoc.Amt(R.YTD(Function(P) P.TaxablePay)), RTIDoc.Amt(R.YTD(Function(P) P.TaxDeductedOrRefunded))})
        Next
        btnSubmit.Enabled = ExtImporter.Rows.Count > 0
    End Sub

    ''' <summary>
    ''' Builds and sends one FPS for each payroll the importer holds, dropping the rows of each one
    ''' accepted; True when all were accepted.
    ''' </summary>
    Public Function SubmitAll() As Boolean
        Dim All As Boolean = True
        If MoveFPS IsNot Nothing Then MoveFPS()
        For Each ID As Long In ExtImporter.Payrolls
            Dim E As EmployerDetails = EmployerDetails.Load(LoadPRData, CInt(ID))
            If SendDoc("FPS", CInt(ID), ExtImporter.BuildFPS(ID, E, Test), ExtImporter.Stats(ID)) Then ExtImporter.Rows.RemoveAll(Function(R) R.prID = ID) Else All = False
        Next
        Return All
    End Function

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        If SubmitAll() Then Close() Else ListRows()
    End Sub
End Class

''' <summary>The Full Payment Submission screen for all payrolls that have payments to submit.</summary>
Public Class MPFPS13
    Inherits FPS13

    Public Sub New()
        Text = "Full Payment Submission - All Payrolls"
        cbPayroll.Visible = False
        chkIncCeased.Visible = False
    End Sub
End Class
