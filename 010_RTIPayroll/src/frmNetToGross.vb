Imports System.ComponentModel
Public Class frmNetToGross
    ''' <summary>
    ''' Inputs to the gross calculation, copied in by LoadRec and passed unchanged to
    ''' CalcGrossFromNet. NewGross stays an empty string unless OK accepts a result, so the caller
    ''' can tell an accepted gross from a cancelled form.
    ''' </summary>
    Public NewGross As String = "", Datacon As AlveNia.DataConnection, RatesFile As String, pr As Integer,
        pe As Integer, pp As Integer, TxCd As String, W1M1 As Boolean, SSP As Decimal, SMP As Decimal, SAP As Decimal,
        ASPP As Decimal, OSPP As Decimal, ShPP As Decimal, BenTaxViaPR As Decimal, EmpPenConts As Decimal,
        SubToClass1NIC As Decimal, PerNo As Integer, GTD As Decimal, TTD As Decimal, PymtDate As Date,
        PayPeriod As String, PC As Short, NIL As String, DirCumTaxMethod As Boolean, Period As String,
        StudentLoanFg As Boolean, DateAppt As Date, TaxWkOfApptOfDirector As String, SCON As String,
        CurrentTaxYearStartDate As Date, SLPlanType As String, PGLoanFg As Boolean, DRIncome As Decimal,
        SPBP As Decimal, PayNotSubjectToNic As Decimal, TermPayt As Decimal, SNCP As Decimal,
        AE As TalviVio.TaxAndNICalcs.AECalcDets
    ''' <summary>
    ''' Net amount behind the gross now shown. It starts at zero and is set only after a successful
    ''' calculation, so OK can detect a net figure that was edited after calculating.
    ''' </summary>
    Private CalcNet As Decimal
    Private Sub OKBtn_Click(sender As Object, e As EventArgs) Handles OKBtn.Click
        'Close form and accept replacement gross amount
        Dim Amt As Decimal
        ' The same check as in CalcBtn_Click, repeated because OK can be pressed without
        ' calculating.
        If netAmt.Text = "" OrElse Not Decimal.TryParse(netAmt.Text, Amt) Then
            MsgBox("Please enter a valid net amount", MsgBoxStyle.Exclamation, "Invalid Value") : Exit Sub
        End If
        ' This rejects a gross that no longer matches the typed net. For example, calculating with
        ' 500.00 sets CalcNet to 500. If the net is then changed to 600.00, Amt is 600, which
        ' differs from CalcNet, so a recalculation is demanded. An empty GrossAmt, left by a
        ' failed or never-run calculation, is also refused.
        If GrossAmt.Text = "" OrElse Amt <> CalcNet Then
            MsgBox("Please calculate the gross amount", MsgBoxStyle.Exclamation, "Invalid Value") : Exit Sub
        End If
        ' NewGross is set only here. Closing any other way leaves it empty.
        NewGross = GrossAmt.Text : Close()
    End Sub

    ''' <summary>
    ''' This must be called before the form is used. Otherwise CalcBtn_Click passes default field
    ''' values, including a Nothing connection, to the calculation.
    ''' </summary>
    Public Sub LoadRec(fDatacon As AlveNia.DataConnection, fRatesFile As String, fpr As Integer, fpe As Integer,
                       fpp As Integer, fTxCd As String, fW1M1 As Boolean, fSSP As Decimal, fSMP As Decimal,
                       fSAP As Decimal, fASPP As Decimal, fOSPP As Decimal, fShPP As Decimal, fBenTaxViaPR As Decimal,
                       fEmpPenConts As Decimal, fSubToClass1NIC As Decimal, fPerNo As Integer, fGTD As Decimal,
                       fTTD As Decimal, fPymtDate As Date, fPayPeriod As String, fPC As Short, fNIL As String,
                       fDirCumTaxMethod As Boolean, fPeriod As String, fStudentLoanFg As Boolean, fDateAppt As Date,
                       fTaxWkOfApptOfDirector As String, fSCON As String, fCurrentTaxYearStartDate As Date,
                       fSLPlanType As String, fPGLoanFg As Boolean, fDRIncome As Decimal, fSPBP As Decimal,
                       fPayNotSubjectToNic As Decimal, fTermPayt As Decimal, fSNCP As Decimal,
                       fAE As TalviVio.TaxAndNICalcs.AECalcDets)
        'Store variables required for gross calculation
        Datacon = fDatacon : RatesFile = fRatesFile : pr = fpr : pe = fpe : pp = fpp : TxCd = fTxCd : W1M1 = fW1M1
        SSP = fSSP : SMP = fSMP : SAP = fSAP : ASPP = fASPP : OSPP = fOSPP : ShPP = fShPP : BenTaxViaPR = fBenTaxViaPR
        EmpPenConts = fEmpPenConts : SubToClass1NIC = fSubToClass1NIC : PerNo = fPerNo : GTD = fGTD : TTD = fTTD
        PymtDate = fPymtDate : PayPeriod = fPayPeriod : PC = fPC : NIL = fNIL : DirCumTaxMethod = fDirCumTaxMethod
        Period = fPeriod : StudentLoanFg = fStudentLoanFg : DateAppt = fDateAppt : TaxWkOfApptOfDirector = fTaxWkOfApptOfDirector
        SCON = fSCON : CurrentTaxYearStartDate = fCurrentTaxYearStartDate : SLPlanType = fSLPlanType : PGLoanFg = fPGLoanFg
        DRIncome = fDRIncome : SPBP = fSPBP : PayNotSubjectToNic = fPayNotSubjectToNic : TermPayt = fTermPayt : SNCP = fSNCP : AE = fAE
    End Sub

    ''' <summary>
    ''' The shared validator sees each key before the Enter check, so pressing Enter runs the
    ''' calculation without clicking the button.
    ''' </summary>
    Private Sub Amt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles netAmt.KeyPress
        'Detect numeric value input
        WizardValidation.ValidateLDPAmountTB(DirectCast(sender, TextBox), e)
        'Calculate if 'Enter' pressed
        If e.KeyChar = Chr(13) Then CalcBtn_Click(Nothing, Nothing)
    End Sub

    Private Sub Amt_Validating(sender As Object, e As CancelEventArgs) Handles netAmt.Validating
        'Convert to currency format
        Dim aTB = DirectCast(sender, TextBox)
        ' Only numeric text is reformatted. Anything else stays as typed and is rejected later by
        ' Decimal.TryParse.
        If aTB.Text <> "" AndAlso WizardValidation.IsNumber(aTB.Text) Then
            aTB.Text = Converters.CFSDec(aTB.Text)
        End If
    End Sub

    ''' <summary>
    ''' Closing here leaves NewGross empty, which the caller sees as no replacement.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles CancelBtn.Click
        'Exit procedure
        Close()
    End Sub

    Private Sub CalcBtn_Click(sender As Object, e As EventArgs) Handles CalcBtn.Click
        ' The current cursor is saved so both the success and error paths can restore it.
        Dim aCursor As Cursor = Me.Cursor
        Try
            'Calculate gross amount from net amount
            Dim Amt As Decimal, FedTax As Decimal, SL As Decimal, PL As Decimal, EN As Decimal, NN As Decimal, EP As Decimal
            If netAmt.Text = "" OrElse Not Decimal.TryParse(netAmt.Text, Amt) Then
                MsgBox("Please enter a valid net amount", MsgBoxStyle.Exclamation, "Invalid Value") : Exit Sub
            End If
            ' DoEvents lets the wait cursor paint before the long call. The progress bar is reset
            ' because it is passed into the calculation.
            Cursor = Cursors.WaitCursor : Application.DoEvents() : ProgressBar1.Value = 0
            ' FedTax, SL, PL, EN, EP and NN are locals handed to this call. Their values after it
            ' are what the breakdown boxes below display.
            GrossAmt.Text = Format(TalviVio.Payments.CalcGrossFromNet(Datacon, RatesFile, pr, pe, pp, TxCd, W1M1, Amt, SSP, SMP, SAP, ASPP,
                OSPP, ShPP, BenTaxViaPR, EP, SubToClass1NIC, PerNo, GTD, TTD, PymtDate, PayPeriod, PC, NIL,
                DirCumTaxMethod, Period, StudentLoanFg, DateAppt, TaxWkOfApptOfDirector, SCON, CurrentTaxYearStartDate,
                SLPlanType, PGLoanFg, DRIncome, SPBP, PayNotSubjectToNic, TermPayt, SNCP, FedTax, SL, PL, EN, ProgressBar1, NN, AE), "#,##0.00")
            TaxAmt.Text = Format(FedTax, "#,##0.00")
            txtEmeConts.Text = Format(EN, "#,##0.00")
            EPC.Text = Format(EP, "#,##0.00")
            StudLoan.Text = Format(SL, "#,##0.00")
            txtPGLoan.Text = Format(PL, "#,##0.00")
            NonNIC.Text = Format(NN, "#,##0.00")
            ' CalcNet is recorded only after every field is filled. A failure partway leaves the
            ' previous value, and GrossAmt is cleared.
            CalcNet = Amt
            Cursor = aCursor : Application.DoEvents() : ProgressBar1.Value = 0
        Catch ex As Exception
            Cursor = aCursor : Application.DoEvents()
            ' Clearing the gross makes OK refuse until a calculation succeeds.
            GrossAmt.Text = ""
            MsgBox("Error occurred whilst trying to calculate gross amount")
        End Try
    End Sub
End Class
