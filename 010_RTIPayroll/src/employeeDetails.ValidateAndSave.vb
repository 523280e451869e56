Imports System.Text.RegularExpressions
Imports FensaVio.Lists
Imports FensaVio.NotesDialog
Imports RTIPayroll.WizardValidation

Partial Public Class employeeDetails
    Inherits Form

    Private Function ValidatePartnerDetails() As Boolean
        ValidatePartnerDetails = False
        If Not ValidTitle(_PDTtl, False) Then
            MsgBox("Please enter a valid [Partner Title]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf Not ValidFore(_PDFore1, False) Then
            MsgBox("Please enter a valid [Partner Forename 1]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf Not ValidFore(_PDFore2, False) Then
            MsgBox("Please enter a valid [Partner Forename 2]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf Not ValidInit(_PDInit, False) Then
            MsgBox("Please enter a valid [Partner Initials]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf Not ValidSur(_PDSur, False) Then
            MsgBox("Please enter a valid [Partner Surname]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf _PDFore1 = "" And _PDFore2 = "" And _PDInit = "" And _PDSur <> "" Then
            MsgBox("Either the [Partner Forenames] or the [Partner Initials] have to be entered", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Values")
        ElseIf _PDDOB <> "" AndAlso Not IsDate(_PDDOB) Then
            MsgBox("Please enter a valid [Partner Date of Birth]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf Not WizardValidation.ValidNINO(_PDNINO) Then
            MsgBox("Please enter a valid [Partner NI Number]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf _PDSur = "" And (_PDFore1 <> "" Or _PDFore2 <> "" Or _PDInit <> "" Or _PDDOB <> "" Or _PDNINO <> "") Then
            MsgBox("Please make sure that a [Partner Surname] has been entered if Partner Details have been entered", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Values")

        Else
            ValidatePartnerDetails = True
        End If
    End Function

    Private Function ValidatePartnerDetails(frm As PartnerDets) As Boolean
        ValidatePartnerDetails = False
        If Not ValidTitle(frm.PDTtl.Text, False) Then
            MsgBox("Please enter a valid [Partner Title]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.PDTtl.Focus()
        ElseIf Not ValidFore(frm.PDFore1.Text, False) Then
            MsgBox("Please enter a valid [Partner Forename 1]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.PDFore1.Focus()
        ElseIf Not ValidFore(frm.PDFore2.Text, False) Then
            MsgBox("Please enter a valid [Partner Forename 2]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.PDFore2.Focus()
        ElseIf Not ValidInit(frm.PDInit.Text, False) Then
            MsgBox("Please enter a valid [Partner Initials]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.PDInit.Focus()
        ElseIf Not ValidSur(frm.PDSur.Text, False) Then
            MsgBox("Please enter a valid [Partner Surname]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.PDSur.Focus()
        ElseIf frm.PDFore1.Text = "" And frm.PDFore2.Text = "" And frm.PDInit.Text = "" And frm.PDSur.Text <> "" Then
            MsgBox("Either the [Partner Forenames] or the [Partner Initials] have to be entered", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Values")
        ElseIf frm.PDDOB.Text <> "" AndAlso Not IsDate(frm.PDDOB.Text) Then
            MsgBox("Please enter a valid [Partner Date of Birth]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.PDDOB.Focus()
        ElseIf Not WizardValidation.ValidNINO(frm.PDNINO.Text) Then
            MsgBox("Please enter a valid [Partner NI Number]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.PDNINO.Focus()
        ElseIf frm.PDSur.Text = "" And (frm.PDFore1.Text <> "" Or frm.PDFore2.Text <> "" Or frm.PDInit.Text <> "" Or frm.PDDOB.Text <> "" Or frm.PDNINO.Text <> "") Then
            MsgBox("Please make sure that a [Partner Surname] has been entered if Partner Details have been entered", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Values")
        Else
            ValidatePartnerDetails = True
        End If
    End Function
    Private Function DateBirthAfter5thApr61() As Boolean
        Dim dtm As Date
        If DOB.Text = "" OrElse Not DateTime.TryParse(DOB.Text, dtm) OrElse dtm.Date > #04/05/1961# Then
            Return True
        End If
        Return False
    End Function
    Private Function ValidateSection2() As Boolean
        Dim dteTaxDate As Date
        ValidateSection2 = False

        dteTaxDate = Properties.GetPRTYED(Nothing, _prID)
        If Not Validation.ValidTaxCode(TaxCode.Text, dteTaxDate) Then
            MsgBox("Please enter a valid [Tax Code]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            TaxCode.Focus()
        ElseIf cboNIC.SelectedIndex = -1 Then
            MsgBox("Please select a [National Insurance Category]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            cboNIC.Focus()
        ElseIf optM.Checked And Regex.IsMatch(NIC, "^[BEIT]$") Then
            MsgBox("The [NI Category] cannot be B, E, I or T if the [Gender] is Male", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf DateBirthAfter5thApr61() And Regex.IsMatch(NIC, "^[BEIT]$") Then
            MsgBox("The [NI Category] cannot be B, E, I or T if the [Date Of Birth] is after 5th April 1961", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf Regex.IsMatch(NIC, "^[FILSNEDK]$") And WorkPlacePC.Text = "" Then
            MsgBox("The [Workplace Postcode] is required if the [NI Category] is F, I, L, S, N, E, D or k", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf WorkPlacePC.Text <> "" AndAlso Not PaymentValidation.ValidatePostCode(WorkPlacePC.Text) Then
            MsgBox("Please enter a valid [Workplace Postcode]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            WorkPlacePC.Focus()
        ElseIf (cboSLD.SelectedIndex = -1) Then
            MsgBox("Please select [Student Loan Deductions]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf RTI.SToB(GetCboYesText(cboSLD)) AndAlso cboPlanTyp.SelectedIndex = -1 Then
            MsgBox("Please select the [Plan Type].", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            cboPlanTyp.Focus()
        ElseIf cboEPP.SelectedIndex = -1 Then
            MsgBox("Please select an [Employee Pay Period]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf (cboIsDirecotr.SelectedIndex = -1) Then
            MsgBox("Please select [Employed as a director]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf _IsDirector AndAlso cboNICalcMeth.SelectedIndex = -1 Then
            MsgBox("Please select the [Directors NI Calc Method]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")

        ElseIf _IsDirector AndAlso Not IsDate(DirAppDate.Text) AndAlso (DirAppDate.Text <> "" Or Not cboIsDirecotr.SelectedIndex = oldIsDirSI) Then
            MsgBox("Please enter a valid [Director Appointment Date]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            DirAppDate.Focus()
        ElseIf StartDate.Text <> "" AndAlso Not IsDate(StartDate.Text) Then
            MsgBox("Please enter a valid [Start Date]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            StartDate.Focus()
        ElseIf LeavingDate.Text <> "" AndAlso Not IsDate(LeavingDate.Text) Then
            MsgBox("Please enter a valid [Leaving Date]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            LeavingDate.Focus()
        ElseIf IsDate(LeavingDate.Text) AndAlso CDate(LeavingDate.Text) < TalviVio.GeneralCalcs.GetTaxYrStartDate(Now.Date).AddYears(-6) Then
            MsgBox("Please enter a valid [Leaving Date] that is no more than 6 years before the start of current tax year.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            LeavingDate.Focus()
        ElseIf IsDate(LeavingDate.Text) AndAlso CDate(LeavingDate.Text) > Now.Date.AddDays(30) Then
            MsgBox("Please enter a valid [Leaving Date] that is no more than 30 days after the current date.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            LeavingDate.Focus()
        ElseIf RTI.SToB(GetCboYesText(cboDEA)) And cboDEARate.SelectedIndex = -1 Then
            MsgBox("Please select a [DEA Rate]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            cboDEARate.Focus()
        Else
            ValidateSection2 = True
        End If
    End Function
    Private Function SaveData() As Boolean
        SaveData = False
        If Not Validate_Info() Then Exit Function
        If My.Application.DataCon.HasNonSubmittedNonRefPayments(_prID, m_Emp.ID) AndAlso (_OldTaxCode <> TaxCode.Text OrElse _OldW1M1 <> IsW1M1.Checked) Then
            MsgBox("Please delete the current payment and add it again in order to use the updated tax code.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "   Employer Details")
        End If
        'STAGE 1 Save Personal Details
        m_Emp.NINO = NINO.Text
        m_Emp.Ttl = Ttl.Text
        m_Emp.Fore1 = Fore1.Text
        m_Emp.Fore2 = Fore2.Text
        m_Emp.Initials = Init.Text
        m_Emp.Sur = Surname.Text
        m_Emp.Line1 = Add1.Text
        m_Emp.Line2 = Add2.Text
        m_Emp.Line3 = Add3.Text
        m_Emp.Line4 = Add4.Text
        m_Emp.UKPostcode = PostCode.Text
        m_Emp.ForeignCountry = Country.Text
        m_Emp.BirthDate = toDBDt(DOB.Text)

        If optM.Checked Then
            m_Emp.Gender = "M"
        End If

        If optF.Checked Then
            m_Emp.Gender = "F"
        End If

        m_Emp.PassportNumber = PassportNo.Text

        ' Partner Details
        m_Emp.PrtnrTtl = _PDTtl
        m_Emp.PrtnrFore1 = _PDFore1
        m_Emp.PrtnrFore2 = _PDFore2
        m_Emp.PrtnrInitials = _PDInit
        m_Emp.PrtnrSur = _PDSur
        m_Emp.PrtnrBirthDate = toDBDt(_PDDOB)
        m_Emp.PrtnrNINO = _PDNINO

        'Employed as a director
        m_Emp.DirectorsNIC = GetCboText(cboNICalcMeth)
        m_Emp.TaxWkOfApptOfDirector = CalcTaxWk(DirAppDate.Text)

        'STAGE 2 Save Employment Details
        'save by deafult that the employee is not a starter 
        m_Emp.NoStarter = IIf(_NoStarter, "yes", "")
        'clear the following variables
        m_Emp.StartDate = ""
        m_Emp.StartDec = ""
        m_Emp.SrtrStudentLoan = ""
        m_Emp.Stay183DaysOrMore = ""
        m_Emp.StayLessThan183Days = ""
        m_Emp.InOutUK = ""
        m_Emp.EEACitizen = ""
        m_Emp.EPM6 = ""
        m_Emp.SrtrStudentLoan = IIf(RTI.SToB(m_StrSL), "yes", "")
        m_Emp.OffPRWrkr = GetCboYesText(cboOffPRWrkr)
        If StartDate.Text = "" AndAlso _StartDec = "" AndAlso Not _IsSeconded AndAlso Not _EEA AndAlso Not _EPM6 AndAlso IsOccBereaved.SelectedIndex < 0 AndAlso OccAnnPenAmt.Text = "" Then

        Else
            m_Emp.StartDate = toDBDt(StartDate.Text)
            Dim dtStr As String = m_Emp.Old_StartDate
            If m_Emp.StartDate <> "" And dtStr = "" Then m_Emp.NoStarter = ""
            m_Emp.StartDec = _StartDec

            m_Emp.SrtrStudentLoan = IIf(RTI.SToB(m_StrSL), "yes", "")
            m_Emp.StrPostGradLoan = IIf(RTI.SToB(m_StrPGL), "yes", "")

            If _IsSeconded Or _EPM6 Or _EEA Then
                'Employee is seconded to the UK temporarily from abroad
                Select Case _SecState
                    Case "OVER"
                        m_Emp.Stay183DaysOrMore = "yes"
                    Case "UNDER"
                        m_Emp.StayLessThan183Days = "yes"
                    Case "INOUT"
                        m_Emp.InOutUK = "yes"
                End Select
                If _EEA Then
                    m_Emp.EEACitizen = "yes"
                End If
                If _EPM6 Then
                    m_Emp.EPM6 = "yes"
                End If
            End If
        End If
        m_Emp.StudentLoan = GetCboYesText(cboSLD)
        If RTI.SToB(m_Emp.StudentLoan) Then m_Emp.slPlanType = GetCboText(cboPlanTyp) Else m_Emp.slPlanType = ""

        m_Emp.PostGradLoan = GetCboYesText(cboPGLD)

        m_Emp.PayId = WorkNo.Text
        m_Emp.LeavingDateSubmitted = IIf(_LeaverSubmitted, "yes", "")
        m_Emp.LeavingDate = toDBDt(LeavingDate.Text)
        If m_Emp.LeavingDate = "" And m_Emp.Touched_LeavingDate = True Then m_Emp.LeavingDateSubmitted = ""

        m_Emp.PayFreq = GetCboText(cboEPP) 'Payment Frequency
        m_Emp.HoursWorked = GetCboText(cboHoursWorked)
        m_Emp.TaxCode = TaxCode.Text
        m_Emp.BasisNonCumulative = IIf(IsW1M1.Checked, "yes", "")
        m_Emp.IncBHC = IIf(_IncBacs, "yes", "no")
        m_Emp.OrigSortCode = _OSortCode
        m_Emp.RecSortCode = _RSortCode
        m_Emp.NILetter = GetCboText(cboNIC)
        m_Emp.IsDirector = GetCboYesText(cboIsDirecotr)
        m_Emp.ApptOfDirector = toDBDt(DirAppDate.Text)
        m_Emp.StartingForm = _StartingForm
        '-----------------------------------------ADDED Properties to save the information from P45 or starter declaration------------------------------------
        If Not _BlankLeavingDate Then 'This is a flag whether empolyee has been leaver or not
            m_Emp.P45LeavingDate = Format(_P45LeavingDate, "yyyy-MM-dd")
        Else
            m_Emp.P45LeavingDate = ""

        End If
        m_Emp.P45TaxCode = _TaxCodeAtLeaving
        m_Emp.P45BasisNonCumulative = IIf(RTI.SToB(_W1M1AtLeaving), "yes", "")
        m_Emp.P45TotalPay = FormatCS(_TotalPayToDate)
        m_Emp.P45TotalTax = FormatCS(_TotalTaxToDate)


        '-----------------------------------------Save Regular Payments------------------------------------------------------
        m_Emp.IsRegHours = ""
        m_Emp.RegNoHours = ""
        m_Emp.RegHourRate = ""
        m_Emp.IsRegDays = ""
        m_Emp.RegNoDays = ""
        m_Emp.RegDayRate = ""

        m_Emp.IsRegHours = ""
        m_Emp.RegNoHours = ""
        m_Emp.RegHourRate = ""
        m_Emp.IsRegDays = ""
        m_Emp.RegNoDays = ""
        m_Emp.RegDayRate = ""

        If IsRHW Then
            m_Emp.IsRegHours = "yes"
            m_Emp.RegNoHours = FormatCS(RHW)
            m_Emp.RegHourRate = FormatCS(GPH)
        ElseIf IsRDW Then
            m_Emp.IsRegDays = "yes"
            m_Emp.RegNoDays = FormatCS(RDW)
            m_Emp.RegDayRate = FormatCS(GPD)
        End If

        '----------------------------Save Other Regular Payments with pay adjustment-----------------------------------
        If regPayAmount.Text <> "" Then
            m_Emp.regPayAmount = FormatCS(regPayAmount.Text)
        Else
            m_Emp.regPayAmount = ""
        End If

        m_Emp.Notes = Notes.Text

        m_Emp.AECat = _AECat
        m_Emp.AEStat = _AEStat
        If IsDate(_AEEnroleDate) Then
            m_Emp.AEEnrolementDate = toDBDt(_AEEnroleDate)
        Else
            m_Emp.AEEnrolementDate = ""
        End If
        If IsDate(_AEOptOutDate) Then
            m_Emp.AEOptOutDate = toDBDt(_AEOptOutDate)
        Else
            m_Emp.AEOptOutDate = ""
        End If
        m_Emp.AEOptOutFormSub = _AEOptOutFormSub
        m_Emp.AEOptOutRef = _AEOptOutRef
        m_Emp.AECalcBasis = _AECalcBasis
        m_Emp.AEEmployeeCont = Converters.FormatCP(_AEEmployeeCont)
        m_Emp.AEEmployeeContAmt = Converters.CRSDec(_AEEmployeeContAmt)

        m_Emp.AETaxRelief = _AETaxRelief

        m_Emp.AECalcBasisEmp = _AECalcBasisEmp
        m_Emp.AEEmployerCont = Converters.FormatCP(_AEEmployerCont)
        m_Emp.AEEmployerContAmt = Converters.CRSDec(_AEEmployerContAmt)

        '--------------------PFTD-------------------------------

        m_Emp.PFTDTaxYearEndDate = toDBDt(_PFTDTaxYearEndDate)
        '2. Total Taxable pay & Tax deducted (Fields 41-42)
        m_Emp.PFTDGross = Converters.CRSDec(_PFTDGross)
        m_Emp.PFTDTax = Converters.CRSDec(_PFTDTax)

        m_Emp.PFTDNILetter = _PFTDNILetter
        m_Emp.PFTDGrossForNI = Converters.CRSDec(_PFTDGrossForNI)
        m_Emp.PFTDLEL = Converters.CRSDec(_PFTDLEL)
        m_Emp.PFTDLELToPT = Converters.CRSDec(_PFTDLELToPT)
        m_Emp.PFTDPTToUEL = Converters.CRSDec(_PFTDPTToUEL)
        m_Emp.PFTDEmployerNI = Converters.CRSDec(_PFTDEmployerNI)
        m_Emp.PFTDEmployeeNI = Converters.CRSDec(_PFTDEmployeeNI)

        '7. SMP, SPP, SAP, ShPP and SL(recovered) (Fields 50-54)
        m_Emp.PFTDSMP = Converters.CRSDec(_PFTDSMP)
        m_Emp.PFTDSPP = Converters.CRSDec(_PFTDSPP)
        m_Emp.PFTDSAP = Converters.CRSDec(_PFTDSAP)
        m_Emp.PFTDShPP = Converters.CRSDec(_PFTDShPP)
        m_Emp.PFTDSL = Converters.CRSDec(_PFTDSL)

        '8. Benefits taxed via payroll (Field 55)
        m_Emp.PFTDBenTaxedViaPR = Converters.CRSDec(_PFTDBenTaxedViaPR)

        '9. Employees' pension contributions (Fields 56-57)
        m_Emp.PFTDEmpeePenContsUPNA = Converters.CRSDec(_PFTDEmpeePenContsUPNA)

        m_Emp.PFTDEmpeePenContsNUPNA = Converters.CRSDec(_PFTDEmpeePenContsNUPNA)

        '10. Postgraduate loan deductions (Field 58)
        m_Emp.PFTDPGLoan = Converters.CRSDec(_PFTDPGLoan)

        '11. TPD from settlement agreement (Field 118(old 59))
        m_Emp.PFTDDRIncome = Converters.CRSDec(_PFTDDRIncome)

        '12. Sports Related payments where tax has been withheld(Fields 60-62)
        m_Emp.PFTDSPBP = Converters.CRSDec(_PFTDSPBP)

        m_Emp.PNonNICTermPayt = Converters.CRSDec(_PNonNICTermPayt)

        '13. Specail NI Contributions Payable (field 147(previously68 ))
        m_Emp.PFTDSNCP = Converters.CRSDec(_PFTDSNCP)

        '======================Email Details=============================================================================================
        m_Emp.Email = Emailing.PrepEmail(Email.Text)
        m_Emp.EmailPaySlip = IIf(chkEmail.Checked, "yes", "no")

        If EmailPassword.Text = "" Then
            m_Emp.EmailPassword = ""
        Else
            m_Emp.EmailPassword = My.Application.AdvSetting.StringEnc(EmailPassword.Text)
        End If
        m_Emp.WorkPlacePC = WorkPlacePC.Text

        If _IsBenTaxedViaPR Then
            m_Emp.BenTaxedViaPR = "yes"
        Else
            m_Emp.BenTaxedViaPR = "no"
        End If
        m_Emp.DEA = GetCboYesText(cboDEA)
        If RTI.SToB(m_Emp.DEA) Then m_Emp.DEARate = GetCboText(cboDEARate) Else m_Emp.DEARate = ""

        My.Application.DataCon.SaveEmployee(m_Emp, _prID, Nothing)
        Return True

    End Function
    Private Function Delete() As Boolean
        Dim errMsg As String = String.Empty
        Delete = False
        If MsgBox("Are you sure that you want to delete this employee?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "   Delete Employee") = MsgBoxResult.Yes Then
            If My.Application.DataCon.GetEmpNoSubmitted(_prID, m_Emp.ID, RTI.CurrentTaxYearStartDate) > 0 Then
                errMsg = "Cannot delete this employee because a number of submissions have already been made for this tax year."
            Else
                My.Application.DataCon.DeleteEmployee(m_Emp, _prID)
            End If
            If errMsg <> "" Then
                MsgBox(errMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Delete Employee")
                Delete = False
            Else
                _Deleted = True
                Delete = True
            End If
        End If
    End Function
    Private Function GetCboText(ByVal cb As ComboBox) As String
        GetCboText = ""
        If cb.SelectedIndex > -1 Then
            GetCboText = CType(cb.SelectedItem, ListFld).Ref
        End If

    End Function
    Private Function GetCboYesText(ByVal cb As ComboBox) As String
        GetCboYesText = "" : Dim strVal As String = ""
        If cb.SelectedIndex > -1 Then
            strVal = CType(cb.SelectedItem, ListFld).Ref
        End If
        If RTI.SToB(strVal) Then
            GetCboYesText = "yes"
        Else
            GetCboYesText = ""
        End If
    End Function
    Private Sub VSDetBtn_Click(sender As Object, e As EventArgs) Handles VSDetBtn.Click
        Dim frm As New Starter
        frm.LoadSub = AddressOf LoadStarterDetails
        frm.SaveSub = AddressOf SaveStarterDetails
        frm.ValidateFunction = AddressOf ValidateStarter
        frm.IsMale = AddressOf IsMale
        frm.ShowDialog()
        frm.Dispose()
    End Sub
    Private Function IsMale() As Boolean
        Return optM.Checked
    End Function

End Class
