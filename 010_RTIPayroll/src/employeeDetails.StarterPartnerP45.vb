' These handlers and helpers for the employee details form move starter, P45, prior-employment and
' partner values between the form's private fields and separate dialogs. They also toggle director
' and NI-dependent controls and print a P45. Each Load routine fills a dialog from the fields and
' each Save routine writes the dialog back into them. LoadStarterDetails also snapshots the P45
' values, which SaveStarterDetails later compares against to decide whether to warn about existing
' payments. Printing saves the form first and then prints from records reread through DataCon.
Imports SolveTo
Imports TalviVio
Imports VELROLIXGen
Imports AlveNia
Imports HSDPayrollUser
Imports RTIPayroll.RTI

Partial Public Class employeeDetails
  Inherits Form

  Private Sub PDetsBtn_Click(sender As Object, e As EventArgs) Handles PDetsBtn.Click
    ' The dialog gets delegates for loading, saving and validating rather than reaching into this
    ' form's fields. It is shown modally and disposed once it closes.
    Dim NewFrm As New PartnerDets With {.LoadSub = New Delegates.LoadPartnerDetails(AddressOf LoadPartnerDetails),
                                        .SaveSub = New Delegates.SavePartnerDetails(AddressOf SavePartnerDetails),
                                        .ValidateFunction = New Delegates.ValidatePartnerDetails(AddressOf ValidatePartnerDetails)}
    NewFrm.ShowDialog()
    NewFrm.Dispose()
  End Sub

  ''' <summary>
  ''' All five options are cleared first so that only the one chosen by the Select ends up checked.
  ''' The match is case-insensitive, and an empty or unrecognised _StartingForm selects optNone.
  ''' </summary>
  Private Sub LoadStarterDetails(frm As Starter)
    frm.optP45P3.Checked = False
    frm.optP46.Checked = False
    frm.optP46Expat.Checked = False
    frm.optEE.Checked = False
    frm.optNone.Checked = False

    Select Case UCase(_StartingForm)
      Case "P45P3" : frm.optP45P3.Checked = True
      Case "P46" : frm.optP46.Checked = True
      Case "P46EXPAT" : frm.optP46Expat.Checked = True
      Case "EE" : frm.optEE.Checked = True
      Case Else : frm.optNone.Checked = True
    End Select

    frm.StartDate.Text = StartDate.Text
    Lists.SetLFListIB(frm.cboStartDec, _StartDec & "")

    frm.ReqSL = m_StrSL
    frm.ReqPGL = m_StrPGL

    frm.chkIsSec.Checked = _IsSeconded
    Lists.SetLFList(frm.cboSecState, _SecState & "")
    frm.chkEEA.Checked = _EEA
    frm.chkEPM6.Checked = _EPM6

    ' While _BlankLeavingDate is set, the box stays empty whatever _P45LeavingDate holds.
    frm.DateOfLeaving.Text = IIf(_BlankLeavingDate, "", Format(_P45LeavingDate, "dd/MM/yyyy"))
    frm.TaxCode.Text = _TaxCodeAtLeaving
    frm.IsW1M1.Checked = SToB(_W1M1AtLeaving)
    frm.TotalPay.Text = CSDec(_TotalPayToDate)
    frm.TotalTax.Text = CSDec(_TotalTaxToDate)

    ' Only the year of the stored date is shown. Day and month are always reset to 05 and 04, and
    ' SaveStarterDetails rebuilds the date from these three boxes, so any stored date reloads as 5
    ' April of its year.
    If IsDate(_PFTDTaxYearEndDate) Then frm.PFTDYear.Text = CDate(_PFTDTaxYearEndDate).Year
    frm.PFTDDay.Text = "05"
    frm.PFTDMonth.Text = "04"

    frm.PFTDGross.Text = CSDec(_PFTDGross)
    frm.PFTDTax.Text = CSDec(_PFTDTax)
    frm.PFTDNILetter = _PFTDNILetter
    frm.PFTDGrossForNI.Text = CSDec(_PFTDGrossForNI)
    frm.PFTDLEL.Text = CSDec(_PFTDLEL)
    frm.PFTDLELToPT.Text = CSDec(_PFTDLELToPT)
    frm.PFTDPTToUEL.Text = CSDec(_PFTDPTToUEL)
    frm.PFTDEmployerNI.Text = CSDec(_PFTDEmployerNI)
    frm.PFTDEmployeeNI.Text = CSDec(_PFTDEmployeeNI)
    frm.PFTDSMP.Text = CSDec(_PFTDSMP)
    frm.PFTDSPP.Text = CSDec(_PFTDSPP)
    frm.PFTDSAP.Text = CSDec(_PFTDSAP)
    frm.PFTDShPP.Text = CSDec(_PFTDShPP)
    frm.PFTDSL.Text = CSDec(_PFTDSL)
    frm.PFTDBenTaxedViaPR.Text = CSDec(_PFTDBenTaxedViaPR)
    frm.PFTDEmpeePenContsUPNA.Text = CSDec(_PFTDEmpeePenContsUPNA)
    frm.PFTDEmpeePenContsNUPNA.Text = CSDec(_PFTDEmpeePenContsNUPNA)
    frm.PFTDSPBP.Text = CSDec(_PFTDSPBP)
    frm.PNonNICTermPayt.Text = CSDec(_PNonNICTermPayt)
    frm.PFTDSNCP.Text = CSDec(_PFTDSNCP)
    frm.PFTDPGLoan.Text = CSDec(_PFTDPGLoan)
    frm.PFTDDRIncome.Text = CSDec(_PFTDDRIncome)

    ' These snapshots hold the values as displayed after formatting. SaveStarterDetails compares
    ' the date, pay and tax snapshots against the edited values.
    _OldP45Date = frm.DateOfLeaving.Text
    _OldP45TaxCode = frm.TaxCode.Text
    _OldP45W1M1 = frm.IsW1M1.Checked
    _OldP45TPTD = CDecS(frm.TotalPay.Text)
    _OldP45TTTD = CDecS(frm.TotalTax.Text)
  End Sub

  ''' <summary>
  ''' Returns False after showing a message and focusing the first failing field, so only one
  ''' problem is reported per call. When optEE is checked, only the prior-figures checks run and the
  ''' start, loan, seconded and leaving-date checks are skipped.
  ''' </summary>
  Private Function ValidateStarter(frm As Starter) As Boolean
    Dim Res As Boolean = False
    Dim TYED As Date = GetPRTYED(Nothing, _prID)

    If frm.optEE.Checked Then
      ' The NI letter is required as soon as any NI amount box has text.
      If (frm.PFTDGrossForNI.Text <> "" Or frm.PFTDLEL.Text <> "" Or
          frm.PFTDLELToPT.Text <> "" Or frm.PFTDPTToUEL.Text <> "" Or frm.PFTDEmployerNI.Text <> "" Or
          frm.PFTDEmployeeNI.Text <> "") And frm.PFTDNILetter = "" Then
        MsgBox("The [NI Letter] field is required if any of the other NI fields are present.", vbExclamation, Title:="   Invalid Value")
        frm.cboPFTDNILetter.Focus()
      ElseIf (frm.PFTDGross.Text <> "" Or frm.PFTDTax.Text <> "" Or frm.PFTDNILetter <> "" Or
          frm.PFTDGrossForNI.Text <> "" Or frm.PFTDLEL.Text <> "" Or
          frm.PFTDLELToPT.Text <> "" Or frm.PFTDPTToUEL.Text <> "" Or frm.PFTDEmployerNI.Text <> "" Or
          frm.PFTDEmployeeNI.Text <> "" Or frm.PFTDSMP.Text <> "" Or frm.PFTDSPP.Text <> "" Or
          frm.PFTDSAP.Text <> "" Or frm.PFTDShPP.Text <> "" Or frm.PFTDSL.Text <> "" Or
          frm.PFTDBenTaxedViaPR.Text <> "" Or
          frm.PFTDEmpeePenContsUPNA.Text <> "" Or frm.PFTDEmpeePenContsNUPNA.Text <> "" Or
          frm.PFTDDRIncome.Text <> "" Or frm.PFTDPGLoan.Text <> "") And
          frm.PFTDYear.Text = "" Then
        MsgBox("please enter a [Tax year end date].", vbExclamation, Title:="   Invalid Value")
        frm.PFTDYear.Focus()
      ElseIf frm.PFTDSL.Text <> "" AndAlso Not CSDec(frm.PFTDSL.Text).EndsWith(".00") Then
        MsgBox("[Student Loan Repayments] must be whole pounds only.", vbExclamation, Title:="   Invalid Value")
        frm.PFTDSL.Focus()
      ElseIf frm.PFTDPGLoan.Text <> "" AndAlso Not CSDec(frm.PFTDPGLoan.Text).EndsWith(".00") Then
        MsgBox("[Postgraduate Loan Repayments] must be whole pounds only.", vbExclamation, Title:="   Invalid Value")
        frm.PFTDPGLoan.Focus()
      Else
        Res = True
      End If
    ElseIf frm.StartDate.Text <> "" AndAlso Not IsDate(frm.StartDate.Text) Then
      MsgBox("Please enter a valid [Start Date]", vbExclamation, Title:="   Invalid Value")
      frm.StartDate.Focus()
    ElseIf frm.StartDate.Text <> "" AndAlso StartDecReq(frm) AndAlso
       frm.cboSecState.SelectedIndex = -1 AndAlso frm.cboStartDec.SelectedIndex = -1 Then
      MsgBox("Please select a [Start Declaration]", vbExclamation, Title:="   Invalid Value")
      frm.cboStartDec.Focus()
    ElseIf frm.cboSLD.SelectedIndex = -1 Then
      MsgBox("Please select [Student Loan]", vbExclamation, Title:="   Invalid Value")
      frm.cboSLD.Focus()
    ElseIf frm.cboPGLD.SelectedIndex = -1 Then
      MsgBox("Please select [Postgraduate Loan]", vbExclamation, Title:="   Invalid Value")
      frm.cboPGLD.Focus()
    ElseIf frm.chkIsSec.Checked And frm.cboSecState.SelectedIndex = -1 Then
      MsgBox("Please select a [Seconded Statement]", vbExclamation, Title:="   Invalid Value")
      frm.cboSecState.Focus()
    ElseIf frm.DateOfLeaving.Text <> "" AndAlso Not IsDate(frm.DateOfLeaving.Text) Then
      MsgBox("Please enter a valid [Date of leaving]", vbExclamation, Title:="   Invalid Value")
      frm.DateOfLeaving.Focus()
    ElseIf frm.DateOfLeaving.Text = "" AndAlso
                (frm.TotalPay.Text <> "" And frm.TotalPay.Text <> "0.00" Or
                frm.TotalTax.Text <> "" And frm.TotalTax.Text <> "0.00" Or
                frm.TaxCode.Text <> "") Then
      MsgBox("Please enter a valid [Date of leaving]", vbExclamation, Title:="   Invalid Value")
      frm.DateOfLeaving.Focus()
    Else
      If frm.TaxCode.Text <> "" Then
        ' The tax code is checked against the payroll's tax year end date. Returning here leaves
        ' Res False.
        If ValidTaxCode(frm.TaxCode.Text, TYED) = False Then
          MsgBox("Please enter a valid [Tax code at date of leaving]", vbExclamation, Title:="   Invalid Value")
          frm.TaxCode.Focus()
          Return Res
        End If
      End If

      Res = True
    End If
    Return Res
  End Function

  ''' <summary>
  ''' Returns False when there is no start date, or when the employee is seconded with a statement
  ''' chosen. It also returns False when the main form's IsOccBereaved has a selection and
  ''' OccAnnPenAmt is filled, and True otherwise. Note that those last two controls belong to this
  ''' form, not to frm.
  ''' </summary>
  Private Function StartDecReq(frm As Starter) As Boolean
    Dim Res As Boolean = False
    If frm.StartDate.Text <> "" Then
      If frm.chkIsSec.Checked And frm.cboSecState.SelectedIndex > -1 Then
        Res = False
      Else
        If IsOccBereaved.SelectedIndex > -1 And OccAnnPenAmt.Text <> "" Then
          Res = False
        Else
          Res = True
        End If
      End If
    End If
    Return Res
  End Function

  Private Sub SaveStarterDetails(frm As Starter)
    ' For every option except EE, the dialog's start date is copied back. With EE, the main form's
    ' StartDate is left unchanged.
    If frm.optP45P3.Checked Then
      _StartingForm = "P45P3"
      StartDate.Text = frm.StartDate.Text
    ElseIf frm.optP46.Checked Then
      _StartingForm = "P46"
      StartDate.Text = frm.StartDate.Text
    ElseIf frm.optP46Expat.Checked Then
      _StartingForm = "P46EXPAT"
      StartDate.Text = frm.StartDate.Text
    ElseIf frm.optEE.Checked Then
      _StartingForm = "EE"
    Else
      _StartingForm = ""
      StartDate.Text = frm.StartDate.Text
    End If

    _StartDec = Lists.GetLFList(frm.cboStartDec)
    m_StrSL = frm.ReqSL
    m_StrPGL = frm.ReqPGL

    _IsSeconded = frm.chkIsSec.Checked
    _SecState = Lists.GetLFList(frm.cboSecState)
    _EEA = frm.chkEEA.Checked
    _EPM6 = frm.chkEPM6.Checked

    ' An empty or unparseable leaving date only sets the blank flag and leaves _P45LeavingDate
    ' holding its old value, which loading then ignores.
    If IsDate(frm.DateOfLeaving.Text) Then
      _BlankLeavingDate = False
      _P45LeavingDate = CDate(frm.DateOfLeaving.Text)
    Else
      _BlankLeavingDate = True
    End If
    _TaxCodeAtLeaving = frm.TaxCode.Text
    ' The flag is stored as "yes" or "no" and read back through SToB in LoadStarterDetails.
    _W1M1AtLeaving = IIf(frm.IsW1M1.Checked, "yes", "no")
    _TotalPayToDate = CSDec(frm.TotalPay.Text)
    _TotalTaxToDate = CSDec(frm.TotalTax.Text)
    ' The warning appears only when there are payments not yet submitted and the leaving date
    ' text, total pay or total tax differs from the loaded snapshot. A change to the tax code or
    ' W1M1 alone gives no warning. The save goes ahead either way.
    If My.Application.DataCon.HasNonSubmittedNonRefPayments(CInt(_prID), CInt(m_Emp.ID)) Then
      If _OldP45Date <> frm.DateOfLeaving.Text OrElse
         _OldP45TPTD <> CDecS(frm.TotalPay.Text) OrElse
         _OldP45TTTD <> CDecS(frm.TotalTax.Text) Then
        MsgBox("Please delete the current payment and add it again in order to use the updated P45 details in the tax calculation.", vbInformation, Title:="   Employer Details")
      End If
    End If

    ' A non-numeric, empty or out-of-range year stores an empty date, which matches the IsDate check used when
    ' loading.
    If IsNumeric(frm.PFTDYear.Text) AndAlso CDbl(frm.PFTDYear.Text) >= Date.MinValue.Year AndAlso CDbl(frm.PFTDYear.Text) <= Date.MaxValue.Year Then
      ' Day and month are parsed with CInt from boxes that LoadStarterDetails sets to 05 and 04.
      _PFTDTaxYearEndDate = toDBDt(New Date(CInt(frm.PFTDYear.Text), CInt(frm.PFTDMonth.Text), CInt(frm.PFTDDay.Text)))
    Else
      _PFTDTaxYearEndDate = ""
    End If

    ' Every amount box is stored as CSDec text, mirroring the CSDec formatting applied when
    ' loading.
    _PFTDGross = CSDec(frm.PFTDGross.Text)
    _PFTDTax = CSDec(frm.PFTDTax.Text)
    _PFTDNILetter = frm.PFTDNILetter
    _PFTDGrossForNI = CSDec(frm.PFTDGrossForNI.Text)
    _PFTDLEL = CSDec(frm.PFTDLEL.Text)
    _PFTDLELToPT = CSDec(frm.PFTDLELToPT.Text)
    _PFTDPTToUEL = CSDec(frm.PFTDPTToUEL.Text)
    _PFTDEmployerNI = CSDec(frm.PFTDEmployerNI.Text)
    _PFTDEmployeeNI = CSDec(frm.PFTDEmployeeNI.Text)
    _PFTDSMP = CSDec(frm.PFTDSMP.Text)
    _PFTDSPP = CSDec(frm.PFTDSPP.Text)
    _PFTDSAP = CSDec(frm.PFTDSAP.Text)
    _PFTDShPP = CSDec(frm.PFTDShPP.Text)
    _PFTDSL = CSDec(frm.PFTDSL.Text)
    _PFTDBenTaxedViaPR = CSDec(frm.PFTDBenTaxedViaPR.Text)
    _PFTDEmpeePenContsUPNA = CSDec(frm.PFTDEmpeePenContsUPNA.Text)
    _PFTDEmpeePenContsNUPNA = CSDec(frm.PFTDEmpeePenContsNUPNA.Text)
    _PFTDPGLoan = CSDec(frm.PFTDPGLoan.Text)
    _PFTDDRIncome = CSDec(frm.PFTDDRIncome.Text)
    _PFTDSPBP = CSDec(frm.PFTDSPBP.Text)
    _PFTDSNCP = CSDec(frm.PFTDSNCP.Text)
    _PNonNICTermPayt = CSDec(frm.PNonNICTermPayt.Text)
  End Sub

  Private Sub LoadPartnerDetails(frm As PartnerDets)
    frm.PDTtl.Text = _PDTtl
    frm.PDFore1.Text = _PDFore1
    frm.PDFore2.Text = _PDFore2
    frm.PDInit.Text = _PDInit
    frm.PDSur.Text = _PDSur
    ' The date of birth is shown formatted only when it parses as a date, otherwise the box is
    ' blank. SavePartnerDetails applies the matching rule in reverse.
    If IsDate(_PDDOB) Then
      frm.PDDOB.Text = FormatD(_PDDOB)
    Else
      frm.PDDOB.Text = ""
    End If
    frm.PDNINO.Text = _PDNINO
  End Sub

  Private Sub SavePartnerDetails(frm As PartnerDets)
    _PDTtl = frm.PDTtl.Text
    _PDFore1 = frm.PDFore1.Text
    _PDFore2 = frm.PDFore2.Text
    _PDInit = frm.PDInit.Text
    _PDSur = frm.PDSur.Text
    If IsDate(frm.PDDOB.Text) Then
      ' Stored through toDBDt. Text that is not a date is stored as an empty string, which loads
      ' back as a blank box.
      _PDDOB = toDBDt(frm.PDDOB.Text)
    Else
      _PDDOB = ""
    End If
    _PDNINO = frm.PDNINO.Text
  End Sub

  Private Sub cboIsDirecotr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIsDirecotr.SelectedIndexChanged
    ClrDir()
  End Sub

  ''' <summary>
  ''' The director flag comes from the Ref of the selected list item via SToB, and no selection
  ''' counts as not a director. For non-directors the NI calculation method and appointment date are
  ''' cleared before being locked, so no stale director values remain.
  ''' </summary>
  Private Sub ClrDir()
    Dim isDir As Boolean = False
    Dim LFld As Lists.ListFld = CType(cboIsDirecotr.SelectedItem, Lists.ListFld)
    If LFld IsNot Nothing Then isDir = SToB(LFld.Ref)

    If isDir = False Then
      cboNICalcMeth.SelectedIndex = -1
      DirAppDate.Text = ""
    End If

    DirAppDate.ReadOnly = Not isDir
    cboNICalcMeth.Enabled = isDir
  End Sub

  ''' <summary>
  ''' Returns True only when the selected NI letter, compared case-insensitively, is one of the
  ''' eight listed. No selection gives an empty string and so False.
  ''' </summary>
  Private Function RequWPPostCode() As Boolean
    Dim lStr As String = ""
    Dim LFld As Lists.ListFld = CType(cboNIC.SelectedItem, Lists.ListFld)
    If LFld IsNot Nothing Then lStr = LFld.Text

    Select Case UCase(lStr)
      Case "F", "I", "L", "S", "N", "E", "D", "K"
        Return True
      Case Else
        Return False
    End Select
  End Function

  Private Sub cboNIC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNIC.SelectedIndexChanged
    Dim Cont As Boolean = RequWPPostCode()
    ' When the NI letter needs no workplace postcode, the box is disabled and emptied so that a
    ' hidden value is not kept.
    EnabTB(WorkPlacePC, Cont)
    If Cont = False Then WorkPlacePC.Text = ""
  End Sub

  Private Sub regPayAmount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles regPayAmount.KeyPress
    ' Keystrokes are filtered by the shared amount validator. regPayAmount_Validating then handles
    ' pasted or otherwise unchecked text.
    WizardValidation.ValidateAmountTB(regPayAmount, e)
  End Sub

  Private Sub regPayAmount_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles regPayAmount.Validating
    ' Empty text is left alone. Numeric text is reformatted with CFSDec and anything else is
    ' cleared. The event is never cancelled, so focus can always leave.
    If regPayAmount.Text <> "" Then
      If WizardValidation.IsNumber(regPayAmount.Text) Then
        regPayAmount.Text = CFSDec(regPayAmount.Text)
      Else
        regPayAmount.Text = ""
      End If
    End If
  End Sub

  Private Sub PrintP45Btn_Click(sender As Object, e As EventArgs) Handles PrintP45Btn.Click
    ' Only emptiness is checked here, not whether the text is a valid date.
    If LeavingDate.Text = "" Then
      MsgBox("Please enter a leaving date", vbExclamation, Title:="   Print P45")
      LeavingDate.Focus()
    Else
      PrintP45()
    End If
  End Sub

  Private Sub PrintP45()
    Dim P45Printer As FensaVio.TemplatePrinter = Nothing
    ' Printing happens only if SaveData succeeds, because the overload below rereads the payroll
    ' and employee through DataCon rather than from the form.
    If SaveData() Then
      Try
        P45Printer = New FensaVio.TemplatePrinter()

        P45Printer.CurrentTaxYearStartDate = CurrentTaxYearStartDate
        P45Printer.AppDataPathString = AppDataPath

        ' PrePrintedP45 picks the "P45" template, which fits a pre-printed form, or "P45FULL",
        ' which prints the whole form. Offsets are always looked up under "P45".
        Dim TemplateName As String = IIf(PrePrintedP45, "P45", "P45FULL")
        If P45Printer.PrepPrinter(PRINTPAYSLIPSASSINLGEDOCUMENT, 1, True) Then
          If P45Printer.LoadTemplate(TemplateName, XOffSet("P45"), YOffSet("P45")) Then PrintP45(P45Printer, _prID, m_Emp.ID)
          ' ResetProg runs after a successful prepare whether or not the template loaded, and also
          ' in the Catch path when a printer exists. Any exception is shown to the user instead of
          ' being rethrown.
          P45Printer.ResetProg()
        End If
      Catch ex As Exception
        If P45Printer IsNot Nothing Then P45Printer.ResetProg()
        MsgBox(ex.Message, vbExclamation, Title:="   Print P45")
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Loads the payroll and employee by ID and passes their fields, formatted for the template, to
  ''' the printer. Gender becomes an "X" in the Male or Female slot, and the issue date is today's
  ''' date.
  ''' </summary>
  Private Sub PrintP45(Prt As FensaVio.TemplatePrinter, ByVal pID As Long, ByVal eID As Long)
    Dim Week1Month1 As String = ""
    Dim Week53Month12 As String = ""
    Dim TotalPay As Decimal = 0
    Dim TotalNIC As Decimal = 0
    Dim TotalPayTD As Decimal = 0
    Dim TotalNICTD As Decimal = 0

    Dim Male As String = ""
    Dim Female As String = ""

    Dim MyPayrollP As Payroll = My.Application.DataCon.GetPayroll(pID, Nothing)
    Dim MyEmployee As Employee = My.Application.DataCon.GetEmployee(pID, eID)

    Male = IIf(MyEmployee.Gender = "M", "X", "")
    Female = IIf(MyEmployee.Gender = "F", "X", "")

    Dim LastDate As Date
    ' If the leaving date does not convert or GetWeekMonthNo throws, the error is swallowed. The
    ' week and month fields then stay empty and the totals stay zero, but the P45 still prints.
    Try
      LastDate = CDate(MyEmployee.LeavingDate)
      My.Application.DataCon.GetWeekMonthNo(pID, eID, LastDate, Week1Month1, Week53Month12, TotalPay, TotalNIC, TotalPayTD, TotalNICTD)
    Catch ex As Exception
    End Try

    Prt.PrintP45(MyPayrollP.HMRCOfficeNo, MyPayrollP.HMRCOfficeRef,
                 MyEmployee.PayId, MyEmployee.NINO, MyEmployee.Ttl,
                 MyEmployee.Sur, MyEmployee.Fores, MyEmployee.Initials, SToB(MyEmployee.PaymentToNonInd),
                 GetDatePart(MyEmployee.LeavingDate, "d"), GetDatePart(MyEmployee.LeavingDate, "m"), GetDatePart(MyEmployee.LeavingDate, "y"),
                 IIf(SToB(MyEmployee.StudentLoan), "X", ""), MyEmployee.TaxCode, IIf(SToB(MyEmployee.BasisNonCumulative), "X", ""),
                 Week1Month1, Week53Month12, FormatC(TotalPay), FormatC(TotalNIC),
                 FormatC(TotalPayTD), FormatC(TotalNICTD), MyEmployee.PayId, Male, Female, GetDatePart(MyEmployee.BirthDate, "d"),
                 GetDatePart(MyEmployee.BirthDate, "m"), GetDatePart(MyEmployee.BirthDate, "y"), MyEmployee.Address4, MyEmployee.UKPostcode, MyPayrollP.Address, MyPayrollP.empPostcode,
                 Format(Now.Day, "00"), Format(Now.Month, "00"), Format(Now.Year, "0000"), "")
  End Sub

  ''' <summary>
  ''' The separator is added only when both parts are non-empty. For example, AddS("a", "b", ", ")
  ''' gives "a, b" and AddS("", "b", ", ") gives "b".
  ''' </summary>
  Private Function AddS(ByVal S1 As String, ByVal S2 As String, ByVal SP As String) As String
    Return S1 & IIf(S1 <> "" And S2 <> "", SP, "") & S2
  End Function

  Private Sub GPCBtn_Click(sender As Object, e As EventArgs) Handles GPCBtn.Click
    ' This follows the same delegate pattern as PDetsBtn_Click, letting the dialog load, validate
    ' and save through this form's routines.
    Dim NewFrm As New RegAmount With {.LoadData = New Delegates.LoadGPCalc(AddressOf LoadGPCalc),
                                      .SaveData = New Delegates.SaveGPCalc(AddressOf SaveGPCalc),
                                      .ValidateData = New Delegates.ValidateGPCalc(AddressOf ValidateGPCalc)}
    NewFrm.ShowDialog()
    NewFrm.Dispose()
  End Sub
End Class
