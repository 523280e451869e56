' Loads one employee's stored record into the employee details form and checks the user's entries
' before they are accepted. LoadData fetches the record through My.Application.DataCon. It spreads
' the values over text boxes, combo boxes and radio buttons, and keeps in private fields the
' values the form does not show directly. The combo selections LoadData makes are matched against
' the items LoadLists puts into the same combo boxes. Most Set helpers copy the loaded value into
' the control's Tag, which keeps the original alongside any edit. Validate_Info runs the
' validation sections in order and stops at the first one that fails.
Imports System.Xml

Imports SolveTo
Partial Public Class employeeDetails
  Inherits Form

  Private Sub LoadData(ByVal peID As Long)

    ' Auto-enrolment defaults come from the payroll identified by _prID, not from the employee;
    ' only the calculation basis and tax relief are kept as defaults.
    Dim AENab As SolveTo.AutoEnrolement =
      My.Application.DataCon.GetAutoEnrolement(_prID)
    _DefECB = AENab.CalcBasis
    _DefTR = AENab.TaxRelief
    ' m_Emp keeps the whole record, so later code can reach fields that are not copied to controls
    ' here.
    m_Emp = My.Application.DataCon.GetEmployee(_prID, peID)
    _Deleted = False
    SetNodeText(Ttl, m_Emp.Ttl)
    SetNodeText(Fore1, m_Emp.Fore1)
    SetNodeText(Fore2, m_Emp.Fore2)
    SetNodeText(Init, m_Emp.Initials)
    SetNodeText(Surname, m_Emp.Sur)
    SetGender(optM, optF, m_Emp.Gender)
    SetNodeDate(DOB, m_Emp.BirthDate)
    SetNodeText(NINO, m_Emp.NINO)
    SetNodeText(WorkNo, m_Emp.PayId)
    SetNodeText(PassportNo, m_Emp.PassportNumber)
    SetNodeText(Add1, m_Emp.Line1)
    SetNodeText(Add2, m_Emp.Line2)
    SetNodeText(Add3, m_Emp.Line3)
    SetNodeText(Add4, m_Emp.Line4)
    SetNodeText(PostCode, m_Emp.UKPostcode)
    SetNodeText(Country, m_Emp.ForeignCountry)
    ' Partner details are held only in fields, and ValidatePartnerDetails later runs as its own
    ' step of Validate_Info.
    _PDTtl = m_Emp.PrtnrTtl
    _PDFore1 = m_Emp.PrtnrFore1
    _PDFore2 = m_Emp.PrtnrFore2
    _PDInit = m_Emp.PrtnrInitials
    _PDSur = m_Emp.PrtnrSur
    _PDDOB = m_Emp.PrtnrBirthDate
    _PDNINO = m_Emp.PrtnrNINO


    SetNodeText(TaxCode, m_Emp.TaxCode)

    SetNodeChck(IsW1M1, m_Emp.BasisNonCumulative)
    ' These are captured after SetNodeText and SetNodeChck have run, so they hold the values as
    ' displayed, which later code can compare against edits.
    _OldTaxCode = TaxCode.Text
    _OldW1M1 = IsW1M1.Checked
    _IncBacs = RTI.SToB(m_Emp.IncBHC)
    _OSortCode = m_Emp.OrigSortCode
    _RSortCode = m_Emp.RecSortCode

    SetNodeCbo(cboNIC, m_Emp.NILetter)
    SetNodeYNCbo(cboSLD, m_Emp.StudentLoan)
    SetNodeYNCbo(cboOffPRWrkr, m_Emp.OffPRWrkr)
    m_StrSL = m_Emp.SrtrStudentLoan
    ' An empty stored string student-loan value is treated as "no".
    If m_StrSL = "" Then m_StrSL = "no"
    ' The plan type is set only when the student-loan flag is true, and an empty stored plan type
    ' falls back to "1".
    If RTI.SToB(m_Emp.StudentLoan) Then
      If m_Emp.slPlanType = "" Then
        SetNodeCbo(cboPlanTyp, "1")
      Else
        SetNodeCbo(cboPlanTyp, m_Emp.slPlanType)
      End If
    End If
    SetNodeYNCbo(cboPGLD, m_Emp.PostGradLoan)
    m_StrPGL = m_Emp.StrPostGradLoan
    If m_StrPGL = "" Then m_StrPGL = "no"
    SetNodeCbo(cboEPP, m_Emp.PayFreq)
    SetNodeCbo(cboHoursWorked, m_Emp.HoursWorked)
    SetNodeYNCbo(cboIsDirecotr, m_Emp.IsDirector)
    SetNodeCbo(cboNICalcMeth, m_Emp.DirectorsNIC)
    SetNodeDate(DirAppDate, m_Emp.ApptOfDirector)
    _NoStarter = RTI.SToB(m_Emp.NoStarter)
    SetNodeDate(StartDate, m_Emp.StartDate)
    _LeaverSubmitted = RTI.SToB(m_Emp.LeavingDateSubmitted)
    SetNodeDate(LeavingDate, m_Emp.LeavingDate)
    SetNodeText(Notes, m_Emp.Notes)

    _StartDec = m_Emp.StartDec

    Dim IsSeconded1, IsSeconded2, IsSeconded3 As Boolean

    IsSeconded1 = RTI.SToB(m_Emp.Stay183DaysOrMore)
    IsSeconded2 = RTI.SToB(m_Emp.StayLessThan183Days)
    IsSeconded3 = RTI.SToB(m_Emp.InOutUK)

    ' Seconded is true when any one of the three stored flags is true.
    _IsSeconded = IsSeconded1 Or IsSeconded2 Or IsSeconded3

    ' Switch returns the value paired with the first true condition, so OVER outranks UNDER, which
    ' outranks INOUT. For example, flags False, True, True give "UNDER". When no flag is set,
    ' Switch returns Nothing.
    _SecState =
      Switch(IsSeconded1, "OVER",
              IsSeconded2, "UNDER",
              IsSeconded3, "INOUT",
              _IsSeconded, "")

    _EEA = RTI.SToB(m_Emp.EEACitizen)
    _EPM6 = RTI.SToB(m_Emp.EPM6)
    _TaxCodeAtLeaving = m_Emp.P45TaxCode
    _W1M1AtLeaving = m_Emp.P45BasisNonCumulative
    _TotalPayToDate = m_Emp.P45TotalPay
    _TotalTaxToDate = m_Emp.P45TotalTax

    ' On an unparseable P45 leaving date, SetDate leaves _P45LeavingDate unchanged and sets
    ' _BlankLeavingDate to True.
    SetDate(_P45LeavingDate, _BlankLeavingDate, m_Emp.P45LeavingDate)
    _StartingForm = m_Emp.StartingForm

    ' A non-empty regular pay amount is shown through FormatC2, and an empty one leaves the box
    ' blank.
    If m_Emp.regPayAmount <> "" Then
      regPayAmount.Text = Converters.FormatC2(m_Emp.regPayAmount)
    Else
      regPayAmount.Text = ""
    End If
    IsRHW = RTI.SToB(m_Emp.IsRegHours)
    RHW = Converters.CDecS(m_Emp.RegNoHours)
    GPH = Converters.CDecS(m_Emp.RegHourRate)
    IsRDW = RTI.SToB(m_Emp.IsRegDays)
    RDW = Converters.CDecS(m_Emp.RegNoDays)
    GPD = Converters.CDecS(m_Emp.RegDayRate)
    ClrDir()

    ' The director selection index and the selected NI letter's Ref are recorded as loaded; with
    ' no NI item selected, oldNIC is "".
    oldIsDirSI = cboIsDirecotr.SelectedIndex

    If cboNIC.SelectedItem Is Nothing Then
      oldNIC = ""
    Else
      oldNIC = cboNIC.SelectedItem.Ref
    End If
    _AECat = m_Emp.AECat
    _AEStat = m_Emp.AEStat
    _AEEnroleDate = m_Emp.AEEnrolementDate
    _AEOptOutDate = m_Emp.AEOptOutDate
    _AEOptOutFormSub = m_Emp.AEOptOutFormSub
    _AEOptOutRef = m_Emp.AEOptOutRef
    _AECalcBasis = m_Emp.AECalcBasis
    _AEEmployeeCont = m_Emp.AEEmployeeCont
    _AEEmployeeContAmt = m_Emp.AEEmployeeContAmt
    _AETaxRelief = m_Emp.AETaxRelief
    _AECalcBasisEmp = m_Emp.AECalcBasisEmp
    _AEEmployerCont = m_Emp.AEEmployerCont
    _AEEmployerContAmt = m_Emp.AEEmployerContAmt
    _PFTDTaxYearEndDate = m_Emp.PFTDTaxYearEndDate
    _PFTDGross = m_Emp.PFTDGross
    _PFTDTax = m_Emp.PFTDTax
    _PFTDNILetter = m_Emp.PFTDNILetter
    _PFTDGrossForNI = m_Emp.PFTDGrossForNI
    _PFTDLEL = m_Emp.PFTDLEL
    _PFTDLELToPT = m_Emp.PFTDLELToPT
    _PFTDPTToUEL = m_Emp.PFTDPTToUEL
    _PFTDEmployerNI = m_Emp.PFTDEmployerNI
    _PFTDEmployeeNI = m_Emp.PFTDEmployeeNI
    _PFTDSMP = m_Emp.PFTDSMP
    _PFTDSPP = m_Emp.PFTDSPP
    _PFTDSAP = m_Emp.PFTDSAP
    _PFTDShPP = m_Emp.PFTDShPP
    _PFTDSL = m_Emp.PFTDSL
    _PFTDBenTaxedViaPR = m_Emp.PFTDBenTaxedViaPR
    _PFTDEmpeePenContsUPNA = m_Emp.PFTDEmpeePenContsUPNA
    _PFTDEmpeePenContsNUPNA = m_Emp.PFTDEmpeePenContsNUPNA
    _PFTDSPBP = m_Emp.PFTDSPBP
    _PNonNICTermPayt = m_Emp.PNonNICTermPayt
    _PFTDSNCP = m_Emp.PFTDSNCP
    _PFTDPGLoan = m_Emp.PFTDPGLoan
    _PFTDDRIncome = m_Emp.PFTDDRIncome
    SetNodeCbo(cboDEARate, m_Emp.DEARate)
    SetNodeYNCbo(cboDEA, m_Emp.DEA)
    SetNodeYNCbo(cbBensTaxedVPR, m_Emp.BenTaxedViaPR)
    Email.Text = m_Emp.Email
    chkEmail.Checked = RTI.SToB(m_Emp.EmailPaySlip)

    ' The stored password is passed to StringDec only when it is non-empty.
    If m_Emp.EmailPassword = "" Then
      EmailPassword.Text = ""
    Else
      EmailPassword.Text = My.Application.AdvSetting.StringDec(m_Emp.EmailPassword)
    End If

    WorkPlacePC.Text = m_Emp.WorkPlacePC

  End Sub
  Private Sub LoadLists()
    ' The tax-year end date of the current payroll decides which hours-worked list applies; with
    ' no date, the fixed fallback is used.
    Dim ValidityDate As String =
             My.Application.DataCon.GetPayroll(_prID, Nothing).CurrTaxYrEndDate
    If ValidityDate = "" Then ValidityDate = "2014-04-05"

    Lists.InitList(cboNIC, _NICList)
    Lists.InitList(cboSLD, _YNList1)
    Lists.InitList(cboPGLD, _YNList6)
    Lists.InitList(cboEPP, _PPList)
    Lists.InitList(cboIsDirecotr, _YNList2)
    Lists.InitList(cboNICalcMeth, _NICalcList)
    Lists.InitList(IsOccBereaved, _YNList3)
    Lists.InitList(cboDEA, _YNList4)
    Lists.InitList(cboDEARate, _DEARateList)
    Lists.InitList(cboOffPRWrkr, _YNList7)

    'select hours worked list to use
    If CDate(ValidityDate) >= #4/5/2015# Then
      ' The VB literal #4/5/2015# is 5 April 2015. The fallback "2014-04-05" falls before it, so a
      ' payroll without a date gets _HWList.
      Lists.InitList(cboHoursWorked, _HWList2014)
    Else
      Lists.InitList(cboHoursWorked, _HWList)
    End If

    Lists.InitList(cboPlanTyp, _SLPTList)
    Lists.InitList(cbBensTaxedVPR, _YNList5)

  End Sub
  ''' <summary>
  ''' If assigning the text throws, the box is blanked. Either way Tag ends up equal to the
  ''' displayed text.
  ''' </summary>
  Private Sub SetNodeText(ByVal TB As TextBox,
                          ByVal V As String)

    Try
      TB.Text = V
    Catch ex As Exception
      TB.Text = ""
    End Try
    TB.Tag = TB.Text

  End Sub
  ''' <summary>
  ''' SelectSingleNode returns Nothing when XP matches no node, so a missing node or a failed CSDec
  ''' conversion both end in a blank box.
  ''' </summary>
  Private Sub SetNodeTextDec(ByVal TB As TextBox,
                          ByVal PRE As XmlNode,
                          ByVal XP As String)

    Try
      TB.Text = PRE.SelectSingleNode(XP).InnerText
      TB.Text = Converters.CSDec(TB.Text)
    Catch ex As Exception
      TB.Text = ""
    End Try
    TB.Tag = TB.Text
  End Sub

  Private Sub SetNodeText(ByVal TB As TextBox,
                          ByVal PRE As XmlNode,
                          ByVal XP As String,
                          ByVal i As Integer)
    ' i is a zero-based index into all matches of XP. For example, with three matches, i = 3 or i
    ' = -1 leaves the box blank.
    Dim xNL As XmlNodeList = PRE.SelectNodes(XP)

    If i < xNL.Count And i >= 0 Then
      TB.Text = xNL(i).InnerText
    Else
      TB.Text = ""
    End If
    TB.Tag = TB.Text
    xNL = Nothing

  End Sub
  Private Function GetNodeDec(ByVal PRE As XmlNode,
                              ByVal XP As String) As Decimal

    Try
      ' A missing node or an unconvertible text both return 0.
      Return Converters.CDecS(PRE.SelectSingleNode(XP).InnerText)
    Catch ex As Exception
      Return 0D
    End Try

  End Function
  Private Function GetNodeTextDec(ByVal PRE As XmlNode,
                                  ByVal XP As String) As String

    Try
      Return Converters.CSDec(PRE.SelectSingleNode(XP).InnerText)
    Catch ex As Exception
      Return ""
    End Try

  End Function
  Private Function GetNodeText(ByVal PRE As XmlNode,
                               ByVal XP As String) As String

    Try
      ' A missing node gives "" through the caught exception.
      Return PRE.SelectSingleNode(XP).InnerText
    Catch ex As Exception
      Return ""
    End Try
  End Function

  Private Function GetDatePart(ByVal T As String, ByVal P As String) As String

    Try
      Dim D As DateTime = CDate(T)
      ' Only the first letter of P counts, in any case, so "month" and "M" both return the
      ' two-digit month. An unparseable T or an unknown part gives "".
      Select Case Mid(UCase(P), 1, 1)
        Case "M" : Return Format(D.Month, "00")
        Case "D" : Return Format(D.Day, "00")
        Case "Y" : Return Format(D.Year, "0000")
        Case Else : Return ""
      End Select
    Catch ex As Exception
      Return ""
    End Try

  End Function
  Private Function GetNodeX(ByVal PRE As XmlNode,
                            ByVal XP As String) As String

    Try
      ' Gives "X" when SToB reads the node text as true, and "" for false or a missing node.
      Return IIf(RTI.SToB(PRE.SelectSingleNode(XP).InnerText), "X", "")
    Catch ex As Exception
      Return ""
    End Try

  End Function
  Private Function GetNodeTexts(ByVal PRE As XmlNode,
                                ByVal XP As String,
                                ByVal Sep As String) As String

    Dim T As String
    Try
      ' An empty separator is replaced by a single space.
      Dim s As String = IIf(Sep = "", " ", Sep)
      T = ""
      With PRE.SelectNodes(XP)

        For i = 0 To .Count - 1
          ' A separator is added only when text has already been collected and the current piece
          ' is non-empty. For example, pieces "A", "", "B" with ", " give "A, B", and pieces "",
          ' "B" give just "B".
          T = T & IIf(T <> "" And .Item(i).InnerText <> "", s, "") & .Item(i).InnerText
        Next

      End With
      Return T

    Catch ex As Exception
      Return ""
    End Try

  End Function
  Private Function GetAttribute(ByVal PRE As XmlNode,
                                ByVal XP As String) As String

    Try
      ' Value, not InnerText, is read, so XP is expected to point at a node such as an attribute;
      ' no match gives "".
      Return PRE.SelectSingleNode(XP).Value
    Catch ex As Exception
      Return ""
    End Try

  End Function
  Private Sub SetNodeChckIfExists(ByVal CB As CheckBox,
                            ByVal PRE As XmlNode,
                            ByVal XP As String)
    Dim xSN As XmlNodeList = PRE.SelectNodes(XP)
    ' The box is checked when at least one node matches, whatever the node holds.
    CB.Checked = xSN.Count > 0
  End Sub
  Private Sub SetNodeChck(ByVal CB As CheckBox,
                          ByVal T As String)
    CB.Checked = RTI.SToB(T)
  End Sub
  Private Sub SetNodeChckv2(ByVal CB As CheckBox,
                          ByVal PRE As XmlNode,
                          ByVal XP As String)

    Dim S As String
    Try
      ' A missing node is treated as "" before the SToB conversion.
      S = PRE.SelectSingleNode(XP).InnerText
    Catch ex As Exception
      S = ""
    End Try
    CB.Checked = RTI.SToB(S)

  End Sub
  Private Sub SetGender(ByVal optM As RadioButton,
                        ByVal optF As RadioButton,
                        ByVal T As String)
    ' Both buttons are cleared first, so any value other than M or F, in any case, leaves neither
    ' checked.
    optM.Checked = False
    optF.Checked = False

    Select Case UCase(T)
      Case "M" : optM.Checked = True
      Case "F" : optF.Checked = True
    End Select
    optF.Tag = optF.Checked
    optM.Tag = optM.Checked
  End Sub
  Private Sub SetNodeDate(ByVal TB As TextBox,
                          ByVal V As String)
    Try
      Dim D As Date = CDate(V)
      ' Any value CDate can parse is re-shown as dd/MM/yyyy, and anything else blanks the box.
      TB.Text = Format(D, "dd/MM/yyyy")
    Catch ex As Exception
      TB.Text = ""
    End Try
    TB.Tag = TB.Text

  End Sub
  Private Sub SetDate(ByRef D As Date,
                      ByRef IsBlk As Boolean,
                      ByVal T As String)
    Try
      ' D and IsBlk are ByRef, so the caller's fields are written directly. D is assigned only on
      ' a successful parse.
      D = CDate(T)
      IsBlk = False
    Catch ex As Exception
      IsBlk = True
    End Try

  End Sub
  Private Sub SetNodeCbo(ByVal cbo As ComboBox,
                         ByVal T As String)

    ' Empty text clears the selection. Otherwise SetLFList picks the matching entry.
    If T = "" Then
      cbo.SelectedIndex = -1
    Else
      Lists.SetLFList(cbo, T)
    End If

  End Sub
  Private Sub SetNodeYNCbo(ByVal cbo As ComboBox,
                           ByVal T As String)

    ' The value is normalised before selection, so empty or unrecognised text selects "no".
    If RTI.SToB(T) Then T = "yes" Else T = "no"

    If T = "" Then
      cbo.SelectedIndex = -1
    Else
      Lists.SetLFList(cbo, T)
    End If

  End Sub
  Private Function Validate_Info() As Boolean

    ' False is the result unless all three stages pass, and each stage shows its own message on
    ' failure.
    Validate_Info = False

    'Section 1 validation
    If Not ValidateSection1() Then Exit Function
    If Not ValidatePartnerDetails() Then Exit Function

    If ValidateSection2() Then Return True

  End Function
  Private Function ValidateSection1() As Boolean

    ValidateSection1 = False

    ' Each check below follows one pattern: on the first failure it shows a message, focuses the
    ' offending box where there is one, and returns False. Later checks are not reached.
    If Not WizardValidation.ValidTitle(Ttl.Text, True) Then
      MsgBox("Please enter a valid [Title]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Ttl.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidFore(Fore1.Text, True) Then
      MsgBox("Please enter a valid [Forename 1]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Fore1.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidFore(Fore2.Text, True) Then
      MsgBox("Please enter a valid [Forename 2]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Fore2.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidInit(Init.Text, True) Then
      MsgBox("Please enter a valid [Initials]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Init.Focus()
      Exit Function
    End If

    'add check for empty Forenames and Initials
    If Fore1.Text = "" And Fore2.Text = "" And Init.Text = "" Then
      MsgBox("Either the [Forenames] or the [Initials] have to be entered", MsgBoxStyle.Exclamation, "   Invalid Values")
      Exit Function
    End If

    If Not WizardValidation.ValidSur(Surname.Text, True) Then
      MsgBox("Please enter a valid [Surname]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Surname.Focus()
      Exit Function
    End If

    'DOB validation
    If Not IsDate(DOB.Text) Then
      MsgBox("Please enter a valid [Date of Birth]", MsgBoxStyle.Exclamation, "   Invalid Value")
      DOB.Focus()
      Exit Function

    Else

      'DOB must be no more than current date
      If Now < CDate(DOB.Text) Then
        MsgBox("Please enter a valid [Date of Birth] that is before the current date.", MsgBoxStyle.Exclamation, "   Invalid Value")
        DOB.Focus()
        Exit Function
      End If

      'DOB can be no more than 130 years before the current date
      If CDate(DOB.Text) <= Now.Date.AddYears(-130) Then
        MsgBox("Please enter a valid [Date of Birth] that is no more than 130 years before the current date.", MsgBoxStyle.Exclamation, "   Invalid Value")
        DOB.Focus()
        Exit Function
      End If

    End If

    If Not WizardValidation.ValidNINO(NINO.Text) Then
      MsgBox("Please enter a valid [NI Number]", MsgBoxStyle.Exclamation, "   Invalid Value")
      NINO.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidWorksNo(WorkNo.Text) Then
      MsgBox("Please enter a valid [Works Number]", MsgBoxStyle.Exclamation, "   Invalid Value")
      WorkNo.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidPPNo(PassportNo.Text) Then
      MsgBox("Please enter a valid [Passport Number]", MsgBoxStyle.Exclamation, "   Invalid Value")
      PassportNo.Focus()
      Exit Function
    End If

    'Address Lines validation
    If Not WizardValidation.ValidAdd(Add1.Text) Then
      MsgBox("Please enter a valid [Address Line 1]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Add1.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidAdd(Add2.Text) Then
      MsgBox("Please enter a valid [Address Line 2]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Add2.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidAdd(Add3.Text) Then
      MsgBox("Please enter a valid [Address Line 3]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Add3.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidAdd(Add4.Text) Then
      MsgBox("Please enter a valid [Address Line 4]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Add4.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidPC(PostCode.Text) Then
      MsgBox("Please enter a valid [UK Post code]", MsgBoxStyle.Exclamation, "   Invalid Value")
      PostCode.Focus()
      Exit Function
    End If

    If Not WizardValidation.ValidCountry(Country.Text) Then
      MsgBox("Please enter a valid [Non UK Country]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Country.Focus()
      Exit Function
    End If

    ' The UK post code and the non-UK country may not both be filled, though both may be empty at
    ' this point.
    If PostCode.Text <> "" And Country.Text <> "" Then
      MsgBox("Please supply either the [UK Post code] or the [Non UK Country]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Exit Function
    End If

    ' NoAddLine is compared against 2. Fewer lines are rejected when there is no NI number or when
    ' a non-UK country is given.
    If NoAddLine < 2 And NINO.Text = "" Then
      MsgBox("At least 2 [Address Lines] must be entered if [NI Number] has not been entered.", MsgBoxStyle.Exclamation, "   Invalid Value")
      Exit Function
    End If

    If NoAddLine < 2 And Country.Text <> "" Then
      MsgBox("At least 2 [Address Lines] must be entered if [Non UK Coutry] has been entered.", MsgBoxStyle.Exclamation, "   Invalid Value")
      Exit Function
    End If

    ' This message is generic: it covers both a malformed address and a ticked payslip box with no
    ' address.
    If Not ValidateEmailAddress() Then
      MsgBox("Please enter a valid [email]", MsgBoxStyle.Exclamation, "   Invalid Value")
      Exit Function
    End If

    Return True

  End Function
  Private Function ValidateEmailAddress() As Boolean

    ' The function-name assignment makes True the result unless a branch below returns False.
    ValidateEmailAddress = True

    If Email.Text <> "" Then
      If Not System.Text.RegularExpressions.Regex.IsMatch(Emailing.PrepEmail(Email.Text),
           "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then
        Return False
      End If
    Else
      ' An empty address is accepted unless emailed payslips are ticked.
      If chkEmail.Checked Then Return False
    End If

  End Function

End Class
