' Runs a chain of modal dialog screens that collect a new employee's personal, pay, starter, tax,
' previous-pay and director details for one payroll, then stores them as a single employee record.
' BeginWizard reads the payroll's tax year end and starts Process_Wizard. Process_Wizard loops
' over the Stages values, and each ProcScreen method shows one form wired to this class's Save,
' Validate and Load methods. DecideNextStage then picks the next stage from the button pressed and
' from earlier answers. Every answer lives in the private m_ fields, so moving back and forth
' keeps it. After Save stores the record, ProcessAutoErolement may reload it to edit its pension
' settings.
Imports SolveTo
Imports AlveNia
Imports TalviVio

Public Class cNewEmp

    ''' <summary>
    ''' Wizard positions. Process_Wizard keeps looping until Stage becomes Cancelled or Completed.
    ''' Screen1 is 0 and each later member counts up by one, so Cancelled (-1) never collides with a
    ''' screen value.
    ''' </summary>
    Private Enum Stages
        Cancelled = -1
        Screen1 = 0
        Screen2
        Screen3a
        Screen3b
        Screen4
        Screen4b
        Screen5
        Save
        Completed
    End Enum

    ''' <summary>
    ''' Payroll id passed to BeginWizard. It keys every data call here, including the auto-enrolment
    ''' reads and both employee saves.
    ''' </summary>
    Private m_prID As Long
    ''' <summary>
    ''' Id of the stored employee, read from m_Employee.ID right after SaveEmployee. BeginWizard
    ''' returns it on completion, and the auto-enrolment callbacks use it to fetch the record again.
    ''' </summary>
    Private m_peID As Long
    'Screen 1
    'Payroll
    'Var
    Dim m_Employee As New Employee
    ''' <summary>
    ''' Set once by BeginWizard. It is handed to the screen 2 form and passed to
    ''' Validation.ValidTaxCode on screens 3a and 4.
    ''' </summary>
    Dim Payroll_currentTaxYearEndDate As Date
    'Form data
    Private m_Ttl As String
    Private m_Fore1 As String
    Private m_Fore2 As String
    Private m_Init As String
    Private m_Sur As String
    Private m_gender As String
    Private m_DOB As Date
    ''' <summary>
    ''' A Date field cannot be empty, so each date answer has a companion Blank flag. The flag
    ''' starts True and only an entry that IsDate accepts clears it; Load and Save ignore the date
    ''' while the flag is set.
    ''' </summary>
    Private m_BlankDOB As Boolean = True
    Private m_NINO As String
    Private m_WorksNo As String
    Private m_PassportNumber As String
    Private m_Add1 As String
    Private m_Add2 As String
    Private m_Add3 As String
    Private m_Add4 As String
    Private m_Postcode As String
    Private m_Country As String


    'Screen2
    'Form Data
    Private m_PayPeriod As String
    Private m_HoursWorked As String
    Private m_StartingDate As Date
    Private m_BlankStartDate As Boolean = True
    Private m_StartingForm As String
    Private m_regPayAmount As String
    ''' <summary>
    ''' Regular hours and regular days options: their check states plus the figures typed beside
    ''' them, stored as strings after Converters.CDecS.
    ''' </summary>
    Private IsRHW As Boolean
    Private IsRDW As Boolean
    Private RHW As String
    Private GPH As String
    Private RDW As String
    Private GPD As String
    'Screen 3a
    'From data
    Private m_StartingDec As String
    ''' <summary>
    ''' Leaving details are kept only while the starting form is P45P3; SaveWizEmp3aData blanks them
    ''' for any other form.
    ''' </summary>
    Private m_LeavingDate As Date
    Private m_BlankLeavingDate As Boolean = True
    Private m_TaxCodeAtLeaving As String
    Private m_W1M1AtLeaving As String
    Private m_TotalPayToDate As String
    Private m_TotalTaxToDate As String
    'Screen3b
    'From data
    Private m_EEACit As String
    Private m_EPM6 As String
    Private m_Over183 As String
    Private m_Under183 As String
    Private m_InOut As String
    Private m_Seconded As String

    'Screen4
    'From data
    Private m_Screen4Met As Boolean = False
    ''' <summary>
    ''' Screen 4's tax code and week 1/month 1 answer. SaveWizEmp3aData can also overwrite them from
    ''' the P45 leaving values, and m_Screen4Met decides which pair LoadWizEmp4Data shows.
    ''' </summary>
    Private m_TaxCode As String
    Private m_W1M1 As String
    Private m_NIC As String
    Private m_SLDedApp As String
    Private m_PGLDedApp As String
    Private m_slPlanType As String
    Private m_IsDirector As String
    Private m_SCON As String
    Private m_WPPC As String


    'Screen4b
    'Form data
    Private m_Screen4bMet As Boolean = False
    ''' <summary>
    ''' Previous-pay fields are kept as raw form text, where "" means not supplied; the screen 4b
    ''' checks depend on that. The year end is pre-set by BeginWizard from the payroll so the year
    ''' box starts filled.
    ''' </summary>
    Protected m_PFTDTaxYearEndDate As String = ""
    Protected m_PFTDGross As String = ""
    Protected m_PFTDTax As String = ""
    Protected m_PFTDNILetter As String = ""
    Protected m_PFTDGrossForNI As String = ""
    Protected m_PFTDLEL As String = ""
    Protected m_PFTDLELToPT As String = ""
    Protected m_PFTDPTToUEL As String = ""
    Protected m_PFTDEmployerNI As String = ""
    Protected m_PFTDEmployeeNI As String = ""
    Protected m_PFTDSMP As String = ""
    Protected m_PFTDSPP As String = ""
    Protected m_PFTDSAP As String = ""
    Protected m_PFTDShPP As String = ""
    Protected m_PFTDSL As String = ""
    Protected m_PFTDBenTaxedViaPR As String = ""
    Protected m_PFTDEmpeePenContsUPNA As String = ""
    Protected m_PFTDEmpeePenContsNUPNA As String = ""
    Protected m_PFTDPGLoan As String = ""
    Protected m_PFTDDRIncome As String = ""
    Protected m_PNonNICTermPayt As String = ""
    Protected m_PFTDSPBP As String = ""
    Protected m_PFTDSNCP As String = ""

    'Screen 5
    Private m_NICalcMeth As String
    ''' <summary>
    ''' Appointment date with its Blank flag. Save uses it only when the director answer reads as
    ''' true.
    ''' </summary>
    Private m_AppDate As Date
    Private m_BlankAppDate As Boolean = True

    ''' <summary>
    ''' Counts address lines that are still non-blank after trimming, from 0 to 4. Only the count
    ''' matters, not the position: Add1 and Add3 filled with the others blank gives 2. Screen 1 and
    ''' Need2AddressLines both test it against 2.
    ''' </summary>
    Private ReadOnly Property NoAddLine As UShort
        Get
            Dim i As UShort
            If Trim(m_Add1) <> "" Then
                i += 1
            End If
            If Trim(m_Add2) <> "" Then
                i += 1
            End If
            If Trim(m_Add3) <> "" Then
                i += 1
            End If
            If Trim(m_Add4) <> "" Then
                i += 1
            End If
            Return i
        End Get
    End Property

    ' screen 1
    Private Sub SaveWizEmp1Data(ByVal frm As WizEmp1)
        '//11.0.0.9
        m_Ttl = frm.Ttl.Text
        m_Fore1 = frm.Fore1.Text
        m_Fore2 = frm.Fore2.Text
        m_Init = frm.Init.Text
        m_Sur = frm.Surname.Text
        m_gender = frm.Gender
        ' Only text that IsDate accepts is converted. Anything else, including an empty box, just
        ' sets the Blank flag and leaves the old m_DOB, which is then ignored.
        If IsDate(frm.DOB.Text) Then
            m_DOB = frm.DOB.Text
            m_BlankDOB = False
        Else
            m_BlankDOB = True
        End If
        m_NINO = frm.NINO.Text
        m_WorksNo = frm.WorkNo.Text
        m_PassportNumber = frm.PassportNo.Text
        m_Add1 = frm.Add1.Text
        m_Add2 = frm.Add2.Text
        m_Add3 = frm.Add3.Text
        m_Add4 = frm.Add4.Text
        m_Postcode = frm.PostCode.Text
        m_Country = frm.Country.Text
    End Sub
    ''' <summary>
    ''' Copies the form into the fields first, then checks them in a fixed order and stops at the
    ''' first failure. Each failure shows a message and, where one box is at fault, moves focus to
    ''' it. The copied values stay in the fields even when False is returned.
    ''' </summary>
    Private Function ValidateWizEmp1Data(ByVal frm As WizEmp1) As Boolean
        '//11.0.0.9
        SaveWizEmp1Data(frm)
        ValidateWizEmp1Data = False
        If WizardValidation.ValidTitle(m_Ttl, True) = False Then
            MsgBox("Please enter a valid [Title]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Ttl.Focus()
            Return False
        End If
        If WizardValidation.ValidFore(m_Fore1, True) = False Then
            MsgBox("Please enter a valid [Forename 1]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Fore1.Focus()
            Return False
        End If
        If WizardValidation.ValidFore(m_Fore2, True) = False Then
            MsgBox("Please enter a valid [Forename 2]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Fore2.Focus()
            Return False
        End If
        If WizardValidation.ValidInit(m_Init, True) = False Then
            MsgBox("Please enter a valid [Initials]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Init.Focus()
            Return False
        End If
        ' Each name part was already checked on its own above. This step also requires at least
        ' one of forename 1, forename 2 or initials to be non-empty.
        If m_Fore1 = "" And m_Fore2 = "" And m_Init = "" Then
            MsgBox("Either the [Forenames] or the [Initials] have to be entered", MsgBoxStyle.Exclamation, "   Invalid Values")
            Return False
        End If
        If WizardValidation.ValidSur(m_Sur, True) = False Then
            MsgBox("Please enter a valid [Surname]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Surname.Focus()
            Return False
        End If
        If m_gender = "" Then
            MsgBox("Please select a [Gender]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If m_BlankDOB = True Then
            MsgBox("Please enter a valid [Date of Birth]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.DOB.Focus()
            Return False
        End If
        ' The date of birth must not be later than the current moment and must be strictly after
        ' the date 130 years before today. A birth date exactly 130 years back is rejected because
        ' that test uses <=.
        If m_BlankDOB = False Then
            If m_DOB > Now Then
                MsgBox("Please enter a valid [Date of Birth] that is before the current date.", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.DOB.Focus()
                Return False
            End If
        End If
        If m_BlankDOB = False Then
            If m_DOB <= Now.Date.AddYears(-130) Then
                MsgBox("Please enter a valid [Date of Birth] that is no more than 130 years before the current date.", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.DOB.Focus()
                Return False
            End If
        End If
        If WizardValidation.ValidNINO(m_NINO) = False Then
            MsgBox("Please enter a valid [NI Number]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.NINO.Focus()
            Return False
        End If
        If WizardValidation.ValidWorksNo(m_WorksNo) = False Then
            MsgBox("Please enter a valid [Works Number]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.WorkNo.Focus()
            Return False
        End If
        If WizardValidation.ValidPPNo(m_PassportNumber) = False Then
            MsgBox("Please enter a valid [Passport Number]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.PassportNo.Focus()
            Return False
        End If
        If WizardValidation.ValidAdd(m_Add1) = False Then
            MsgBox("Please enter a valid [Address Line 1]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Add1.Focus()
            Return False
        End If
        If WizardValidation.ValidAdd(m_Add2) = False Then
            MsgBox("Please enter a valid [Address Line 2]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Add2.Focus()
            Return False
        End If
        If WizardValidation.ValidAdd(m_Add3) = False Then
            MsgBox("Please enter a valid [Address Line 3]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Add3.Focus()
            Return False
        End If
        If WizardValidation.ValidAdd(m_Add4) = False Then
            MsgBox("Please enter a valid [Address Line 4]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Add4.Focus()
            Return False
        End If
        If WizardValidation.ValidPC(m_Postcode) = False Then
            MsgBox("Please enter a valid [UK Post code]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.PostCode.Focus()
            Return False
        End If
        If WizardValidation.ValidCountry(m_Country) = False Then
            MsgBox("Please enter a valid [Non UK Country]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.Country.Focus()
            Return False
        End If
        ' Postcode and country are alternatives. Both filled is rejected, while both empty passes
        ' this step.
        If m_Postcode <> "" And m_Country <> "" Then
            MsgBox("Please supply either the [UK Post code] or the [Non UK Country]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        ' Fewer than two address lines is accepted only when an NI number is present and no
        ' foreign country is given. Example: NI number blank with only Add1 filled gives NoAddLine
        ' 1, so the check rejects.
        If NoAddLine < 2 And m_NINO = "" Then
            MsgBox("At least 2 [Address Lines] must be entered if [NI Number] has not been entered.", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If NoAddLine < 2 And m_Country <> "" Then
            MsgBox("At least 2 [Address Lines] must be entered if [Non UK Coutry] has been entered.", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Reverses the SaveWizEmp1Data mapping. The date of birth is written back as dd/MM/yyyy text,
    ''' or as an empty box while m_BlankDOB is set.
    ''' </summary>
    Private Sub LoadWizEmp1Data(ByVal frm As WizEmp1)
        '//11.0.0.9
        frm.Ttl.Text = m_Ttl
        frm.Fore1.Text = m_Fore1
        frm.Fore2.Text = m_Fore2
        frm.Init.Text = m_Init
        frm.Surname.Text = m_Sur
        frm.Gender = m_gender
        If m_BlankDOB = True Then
            frm.DOB.Text = ""
        Else
            frm.DOB.Text = Format(m_DOB, "dd/MM/yyyy")
        End If
        frm.NINO.Text = m_NINO
        frm.WorkNo.Text = m_WorksNo
        frm.PassportNo.Text = m_PassportNumber
        frm.Add1.Text = m_Add1
        frm.Add2.Text = m_Add2
        frm.Add3.Text = m_Add3
        frm.Add4.Text = m_Add4
        frm.PostCode.Text = m_Postcode
        frm.Country.Text = m_Country
    End Sub
    'screen 2
    Private Sub SaveWizEmp2Data(ByVal frm As WizEmp2)
        '//11.0.0.9
        If IsDate(frm.StartingDate.Text) Then
            m_StartingDate = frm.StartingDate.Text
            m_BlankStartDate = False
        Else
            m_BlankStartDate = True
        End If

        m_StartingForm = frm.StartForm
        m_PayPeriod = frm.PayPeriod
        m_HoursWorked = frm.HoursWorked
        m_regPayAmount = frm.regPayAmount.Text
        IsRHW = frm.chkRHW.Checked
        ' Hours and days figures go through Converters.CDecS when saved. On load, RHW and RDW are
        ' shown as stored while GPH and GPD go through Converters.FormatC.
        RHW = Converters.CDecS(frm.RHW.Text)
        GPH = Converters.CDecS(frm.GPH.Text)
        IsRDW = frm.chkRDW.Checked
        RDW = Converters.CDecS(frm.RDW.Text)
        GPD = Converters.CDecS(frm.GPD.Text)
    End Sub

    ''' <summary>
    ''' Checks screen 2 in order: pay period, hours worked, regular pay amount, start date presence
    ''' and range, starting form, then the address rule in Need2AddressLines. The first failure
    ''' returns False.
    ''' </summary>
    Private Function ValidateWizEmp2Data(ByVal frm As WizEmp2) As Boolean
        '//11.0.0.9
        ValidateWizEmp2Data = False
        SaveWizEmp2Data(frm)
        If m_PayPeriod = "" Then
            MsgBox("Please select an [Employee Pay Period]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If m_HoursWorked = "" Then
            MsgBox("Please select an [Standard hours worked per week]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        ' Commas are stripped before the numeric check, so "1,250.00" is checked as "1250.00".
        If WizardValidation.ValidNumber(Replace(m_regPayAmount, ",", ""), 9, 2, False, True) = False Then
            MsgBox("Please enter a valid [Regular Pay Amount]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        ' A missing start date is accepted only with the "EE" starting form. If the starting form
        ' is still empty, "" <> "EE" holds, so the start date message appears before the starting
        ' form one.
        If m_BlankStartDate And m_StartingForm <> "EE" Then
            MsgBox("Please enter a valid [Starting Date]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        ' The start date must lie between today minus 75 years and today plus 30 days, with both
        ' ends included.
        If m_BlankStartDate = False Then
            If m_StartingDate < Now.Date.AddYears(-75) Then
                MsgBox("Please enter a valid [Starting Date] that is no more than 75 years before the current date.", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.StartingDate.Focus()
                Return False
            End If
        End If
        If m_BlankStartDate = False Then
            If m_StartingDate > Now.Date.AddDays(30) Then
                MsgBox("Please enter a valid [starting Date] that is no more than 30 days after the current date.", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.StartingDate.Focus()
                Return False
            End If
        End If
        If m_StartingForm = "" Then
            MsgBox("Please select a [Starting Form]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If Need2AddressLines() = True Then
            MsgBox("At least 2 [Address Lines] should be entered if the [Starting Date] is supplied", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns True when fewer than two address lines are entered and the start date makes more
    ''' necessary. For "EE" that happens only when the start date lies between the two dates
    ''' GeneralCalcs.GetTaxYrDate returns for today, ends included. For any other form, any supplied
    ''' start date triggers it; for example P46 with one address line and a start date returns True.
    ''' </summary>
    Private Function Need2AddressLines() As Boolean
        '//11.0.0.9
        Need2AddressLines = False
        If NoAddLine < 2 Then
            If m_StartingForm = "EE" Then
                If m_BlankStartDate = False Then
                    Dim ET As Date = Nothing
                    Dim ED As Date = Nothing
                    GeneralCalcs.GetTaxYrDate(Now, ET, ED)
                    If m_StartingDate >= ET And m_StartingDate <= ED Then
                        Need2AddressLines = True
                    End If
                End If
            Else
                If m_BlankStartDate = False Then
                    Need2AddressLines = True
                End If
            End If

        End If
        Return Need2AddressLines
    End Function
    Private Sub LoadWizEmp2Data(ByVal frm As WizEmp2)
        '//11.0.0.9
        If m_BlankStartDate = True Then
            frm.StartingDate.Text = ""
        Else
            frm.StartingDate.Text = Format(m_StartingDate, "dd/MM/yyyy")
        End If
        frm.regPayAmount.Text = m_regPayAmount
        ' RGA shows the same stored amount as regPayAmount. chkRGA is ticked only when neither the
        ' hours option nor the days option is.
        frm.RGA.Text = m_regPayAmount
        frm.StartForm = m_StartingForm
        frm.PayPeriod = m_PayPeriod
        frm.HoursWorked = m_HoursWorked
        frm.chkRHW.Checked = IsRHW
        frm.RHW.Text = RHW
        frm.GPH.Text = Converters.FormatC(GPH)
        frm.chkRDW.Checked = IsRDW
        frm.RDW.Text = RDW
        frm.GPD.Text = Converters.FormatC(GPD)
        frm.chkRGA.Checked = Not IsRHW And Not IsRDW
    End Sub
    'screen 3a
    Private Sub SaveWizEmp3aData(ByVal frm As WizEmp3a)
        '//11.0.0.9
        m_StartingDec = frm.StartingDec
        ' Leaving details are read from the form only for P45P3. Any other form clears them, so an
        ' earlier choice of P45P3 leaves nothing behind for Save or LoadWizEmp3aData.
        If m_StartingForm = "P45P3" Then
            If IsDate(frm.DateOfLeaving.Text) Then
                m_LeavingDate = frm.DateOfLeaving.Text
                m_BlankLeavingDate = False
            Else
                m_BlankLeavingDate = True
            End If
            ' Screen 4's tax code and basis follow the P45 values only while they still match the
            ' previous P45 values, i.e. screen 4 has not set them differently. On the first visit
            ' both pairs are unset and compare equal, so screen 4 gets seeded. Once screen 4
            ' changes the tax code, a new P45 entry no longer overwrites it.
            If m_TaxCode = m_TaxCodeAtLeaving And m_W1M1 = m_W1M1AtLeaving Then
                m_TaxCode = frm.TaxCode.Text
                m_W1M1 = frm.IsW1M1
            End If
            m_TaxCodeAtLeaving = frm.TaxCode.Text
            m_W1M1AtLeaving = frm.IsW1M1
            ' Totals are stored through Converters.CRSDec and shown again through
            ' Converters.CSDec.
            m_TotalPayToDate = Converters.CRSDec(frm.TotalPay.Text)
            m_TotalTaxToDate = Converters.CRSDec(frm.TotalTax.Text)
        Else
            m_BlankLeavingDate = True
            m_TaxCodeAtLeaving = ""
            m_W1M1AtLeaving = ""
            m_TotalPayToDate = ""
            m_TotalTaxToDate = ""
        End If
    End Sub
    ''' <summary>
    ''' Every form routed to this screen needs a starting declaration; the leaving checks run only
    ''' for P45P3. Total tax is checked with the fourth ValidNumber argument True, where total pay
    ''' passes False, so the two amounts are checked under different settings.
    ''' </summary>
    Private Function ValidateWizEmp3aData(ByVal frm As WizEmp3a) As Boolean
        '//11.0.0.9
        ValidateWizEmp3aData = False
        SaveWizEmp3aData(frm)
        If m_StartingDec = "" Then
            MsgBox("Please select a [Starting Declaration]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If m_StartingForm = "P45P3" Then
            If m_BlankLeavingDate = True Then
                MsgBox("Please enter a valid [Date of leaving]", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.DateOfLeaving.Focus()
                Return False
            End If
            If Validation.ValidTaxCode(m_TaxCodeAtLeaving, Payroll_currentTaxYearEndDate) = False Then
                MsgBox("Please enter a valid [Tax code at date of leaving]", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.TaxCode.Focus()
                Return False
            End If
            If m_W1M1AtLeaving = "" Then
                MsgBox("Please answer the question [Was this on a week 1 / month 1 basis?]", MsgBoxStyle.Exclamation, "   Invalid Value")
                Return False
            End If
            If WizardValidation.ValidNumber(Replace(m_TotalPayToDate, ",", ""), 9, 2, False, True) = False Then
                MsgBox("Please enter a valid [Total pay to date]", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.TotalPay.Focus()
                Return False
            End If
            If WizardValidation.ValidNumber(Replace(m_TotalTaxToDate, ",", ""), 9, 2, True, True) = False Then
                MsgBox("Please enter a valid [Total tax to date]", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.TotalTax.Focus()
                Return False
            End If
        Else
            Return True
        End If
        Return True
    End Function
    Private Sub LoadWizEmp3aData(ByVal frm As WizEmp3a)
        '//11.0.0.9
        frm.StartingDec = m_StartingDec
        ' The P45 frame is visible only for P45P3. For any other form its boxes are emptied as
        ' well as hidden.
        If m_StartingForm = "P45P3" Then
            frm.P45Frame.Visible = True
            If m_BlankLeavingDate = True Then
                frm.DateOfLeaving.Text = ""
            Else
                frm.DateOfLeaving.Text = Format(m_LeavingDate, "dd/MM/yyyy")
            End If
            frm.TaxCode.Text = m_TaxCodeAtLeaving
            frm.IsW1M1 = m_W1M1AtLeaving
            frm.TotalPay.Text = Converters.CSDec(m_TotalPayToDate)
            frm.TotalTax.Text = Converters.CSDec(m_TotalTaxToDate)
        Else
            frm.P45Frame.Visible = False
            frm.DateOfLeaving.Text = ""
            frm.IsW1M1 = ""
            frm.TaxCode.Text = ""
            frm.TotalPay.Text = ""
            frm.TotalTax.Text = ""
        End If
    End Sub
    'screen 3b
    Private Sub SaveWizEmp3bData(ByVal frm As WizEmp3b)
        '//11.0.0.9
        m_EEACit = frm.EEACit
        m_EPM6 = frm.EPM6
        m_Over183 = frm.Over183
        m_Under183 = frm.Under183
        m_InOut = frm.InOut
        m_Seconded = frm.Seconded
    End Sub
    Private Function ValidateWizEmp3bData(ByVal frm As WizEmp3b) As Boolean
        '//11.0.0.9
        SaveWizEmp3bData(frm)
        ' Only the EEA citizen, EPM6 and seconded answers are required. Over183, Under183 and
        ' InOut are stored without checks, and Save turns these answers into flags only for
        ' P46EXPAT.
        If m_EEACit = "" Then
            MsgBox("Please select [Is the employee a European Economic Area Citizen] option", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If m_EPM6 = "" Then
            MsgBox("Please select [Is this an EPM6 (Modified) scheme] option", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If m_Seconded = "" Then
            MsgBox("Please select [Seconded Employee Statement] option", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        Return True
    End Function
    Private Sub LoadWizEmp3bData(ByVal frm As WizEmp3b)
        '//11.0.0.9
        frm.EEACit = m_EEACit
        frm.EPM6 = m_EPM6
        frm.Over183 = m_Over183
        frm.Under183 = m_Under183
        frm.InOut = m_InOut
        frm.Seconded = m_Seconded
    End Sub

    'screen 4
    Private Sub SaveWizEmp4Data(ByVal frm As WizEmp4)
        '//11.0.0.9
        m_TaxCode = frm.TaxCode.Text
        m_W1M1 = frm.IsW1M1
        m_NIC = frm.NIC
        m_SLDedApp = frm.IsSLDA
        m_slPlanType = frm.SLPT
        m_IsDirector = frm.IsED
        m_PGLDedApp = frm.IsPGLDA
        m_WPPC = frm.WorkPlacePC.Text
        ' Marks screen 4 as saved, so later loads show m_TaxCode and m_W1M1 instead of the P45
        ' leaving values.
        m_Screen4Met = True
    End Sub
    ''' <summary>
    ''' Checks screen 4 in order: tax code against the payroll year end, the week 1/month 1 answer,
    ''' NI category, workplace postcode, the two loan answers with the plan type, then the director
    ''' answer.
    ''' </summary>
    Private Function ValidateWizEmp4Data(ByVal frm As WizEmp4) As Boolean
        '//11.0.0.9
        SaveWizEmp4Data(frm)
        ValidateWizEmp4Data = False
        If Validation.ValidTaxCode(m_TaxCode, Payroll_currentTaxYearEndDate) = False Then
            MsgBox("Please enter a valid [Tax Code]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.TaxCode.Focus()
            Return False
        End If
        If m_W1M1 = "" Then
            MsgBox("Please answer the question [Is this on a week 1 / month 1 basis?]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If m_NIC = "" Then
            MsgBox("Please select a [National Insurance Category]", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.cboNILetters.Focus()
            Return False
        End If
        ' A workplace postcode is required when the NI category is exactly one letter from F, I,
        ' L, S, N, E, D or K. Otherwise it is optional but still format-checked if typed. Example:
        ' category "A" with no postcode passes, while "F" with no postcode fails.
        If System.Text.RegularExpressions.Regex.IsMatch(m_NIC, "^[FILSNEDK]$") And m_WPPC = "" Then
            MsgBox("The [Workplace Postcode] is required if the [NI Category] is F, I, L, S, N, E, D or k", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If m_WPPC <> "" Then
            If PaymentValidation.ValidatePostCode(m_WPPC) = False Then
                MsgBox("Please enter a valid [Workplace Postcode]", MsgBoxStyle.Exclamation, "   Invalid Value")
                Return False
            End If
        End If
        If m_SLDedApp = "" Then
            MsgBox("Please answer the question [Student Loan Deductions Apply?]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        ' The plan type is needed only when RTI.SToB reads the student loan answer as true.
        If RTI.SToB(m_SLDedApp) AndAlso m_slPlanType = "" Then
            MsgBox("Please select the [Plan Type].", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.cboPlanTyp.Focus()
            Return False
        End If
        If m_PGLDedApp = "" Then
            MsgBox("Please answer the question [Postgraduate Loan Deductions Apply?]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        If m_IsDirector = "" Then
            MsgBox("Please answer the question [Is this employee a director?]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Return False
        End If
        Return True
    End Function
    Private Function DateBirthAfter5thApr61() As Boolean
        '//11.0.0.9
        If m_BlankDOB Or m_DOB.Date <= #4/5/1961# Then
            DateBirthAfter5thApr61 = True
        Else
            DateBirthAfter5thApr61 = False
        End If
    End Function
    ''' <summary>
    ''' Until screen 4 has been saved once, the tax code and basis are pre-filled from the P45
    ''' leaving values; after that they show what screen 4 saved.
    ''' </summary>
    Private Sub LoadWizEmp4Data(ByVal frm As WizEmp4)
        '//11.0.0.9

        If m_Screen4Met Then
            frm.TaxCode.Text = m_TaxCode
            frm.IsW1M1 = m_W1M1
        Else
            frm.TaxCode.Text = m_TaxCodeAtLeaving
            frm.IsW1M1 = m_W1M1AtLeaving
        End If

        frm.NIC = m_NIC
        frm.IsSLDA = m_SLDedApp
        frm.SLPT = m_slPlanType
        frm.IsED = m_IsDirector
        frm.IsPGLDA = m_PGLDedApp
        frm.WorkPlacePC.Text = m_WPPC
    End Sub

    'screen 4b
    Private Function IsMale() As Boolean
        '//11.0.0.9
        If UCase(m_gender) = "M" Then
            ' True only for gender "M" in either case. Screens 4 and 4b receive this as a
            ' callback.
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' A date is built only when the year text is numeric and within the year range Date supports.
    ''' It uses the year, month and day boxes, and LoadWizEmp4bData always fills day and month with
    ''' 05 and 04. Converters.toDBDt turns the result into the stored string. Otherwise the end date
    ''' becomes "", and every amount is kept as raw text.
    ''' </summary>
    Private Sub SaveWizEmp4bData(ByVal frm As WizEmp4b)
        '//11.0.0.9

        If IsNumeric(frm.PFTDYear.Text) AndAlso CDbl(frm.PFTDYear.Text) >= Date.MinValue.Year AndAlso CDbl(frm.PFTDYear.Text) <= Date.MaxValue.Year Then
            m_PFTDTaxYearEndDate = Converters.toDBDt(New Date(CInt(frm.PFTDYear.Text), CInt(frm.PFTDMonth.Text), CInt(frm.PFTDDay.Text)))
        Else
            m_PFTDTaxYearEndDate = ""
        End If
        m_PFTDGross = frm.PFTDGross.Text
        m_PFTDTax = frm.PFTDTax.Text
        m_PFTDNILetter = frm.PFTDNILetter
        m_PFTDGrossForNI = frm.PFTDGrossForNI.Text
        m_PFTDLEL = frm.PFTDLEL.Text
        m_PFTDLELToPT = frm.PFTDLELToPT.Text
        m_PFTDPTToUEL = frm.PFTDPTToUEL.Text
        m_PFTDEmployerNI = frm.PFTDEmployerNI.Text
        m_PFTDEmployeeNI = frm.PFTDEmployeeNI.Text
        m_PFTDSMP = frm.PFTDSMP.Text
        m_PFTDSPP = frm.PFTDSPP.Text
        m_PFTDSAP = frm.PFTDSAP.Text
        m_PFTDShPP = frm.PFTDShPP.Text
        m_PFTDSL = frm.PFTDSL.Text
        m_PFTDBenTaxedViaPR = frm.PFTDBenTaxedViaPR.Text
        m_PFTDEmpeePenContsUPNA = frm.PFTDEmpeePenContsUPNA.Text
        m_PFTDEmpeePenContsNUPNA = frm.PFTDEmpeePenContsNUPNA.Text
        m_PFTDPGLoan = frm.PFTDPGLoan.Text
        m_PFTDDRIncome = frm.PFTDDRIncome.Text
        m_PNonNICTermPayt = frm.PNonNICTermPayt.Text
        m_PFTDSPBP = frm.PFTDSPBP.Text
        m_PFTDSNCP = frm.PFTDSNCP.Text
        ' Marks screen 4b as saved.
        m_Screen4bMet = True

    End Sub
    Private Function ValidateWizEmp4bData(ByVal frm As WizEmp4b) As Boolean
        '//11.0.0.9
        SaveWizEmp4bData(frm)
        ValidateWizEmp4bData = False
        ' The NI letter is required as soon as any of the six NI amount fields has text.
        If (m_PFTDGrossForNI <> "" Or m_PFTDLEL <> "" Or m_PFTDLELToPT <> "" Or m_PFTDPTToUEL <> "" Or m_PFTDEmployerNI <> "" Or m_PFTDEmployeeNI <> "") _
        And m_PFTDNILetter = "" Then
            MsgBox("The [NI Letter] field is required if any of the other NI fields are present.", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.cboPFTDNILetter.Focus()
            Return False
        End If

        ' Any previous-pay entry, the NI letter included, needs a tax year end date. When every
        ' field is empty the date may be blank.
        If (m_PFTDGross <> "" Or m_PFTDTax <> "" Or m_PFTDNILetter <> "" Or m_PFTDGrossForNI <> "" Or m_PFTDLEL <> "" Or m_PFTDLELToPT <> "" _
            Or m_PFTDPTToUEL <> "" Or m_PFTDEmployerNI <> "" Or m_PFTDEmployeeNI <> "" Or m_PFTDSMP <> "" Or m_PFTDSPP <> "" Or m_PFTDSAP <> "" _
            Or m_PFTDShPP <> "" Or m_PFTDSL <> "" Or m_PFTDBenTaxedViaPR <> "" Or m_PFTDEmpeePenContsUPNA <> "" Or m_PFTDEmpeePenContsNUPNA <> "" _
            Or m_PFTDDRIncome <> "" Or m_PFTDPGLoan <> "" Or m_PFTDSPBP <> "" Or m_PNonNICTermPayt <> "" Or m_PFTDSNCP <> "") And m_PFTDTaxYearEndDate = "" Then

            MsgBox("please enter a [Tax year end date].", MsgBoxStyle.Exclamation, "   Invalid Value")
            frm.PFTDYear.Focus()
            Return False
        End If
        ' Loan repayments are checked on the raw text: "150.00" passes, while "150" and "150.50"
        ' fail because they do not end in ".00".
        If m_PFTDSL <> "" Then
            If Not m_PFTDSL.EndsWith(".00") Then
                MsgBox("[Student Loan Repayments] must be whole pounds only.", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.PFTDSL.Focus()
                Return False
            End If
        End If
        If m_PFTDPGLoan <> "" Then
            If Not m_PFTDPGLoan.EndsWith(".00") Then
                MsgBox("[Postgraduate Loan Repayments] must be whole pounds only.", MsgBoxStyle.Exclamation, "   Invalid Value")
                frm.PFTDPGLoan.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' The year box is filled only when the stored end date parses as a date. Day and month are
    ''' always reset to 05 and 04, and every amount is shown through Converters.CSDec.
    ''' </summary>
    Private Sub LoadWizEmp4bData(ByVal frm As WizEmp4b)
        '//11.0.0.9
        frm.gbPTFD.Visible = True
        If IsDate(m_PFTDTaxYearEndDate) Then
            ' Only the year part of the stored end date is shown.
            frm.PFTDYear.Text = CDate(m_PFTDTaxYearEndDate).Year
        End If

        frm.PFTDDay.Text = "05"
        frm.PFTDMonth.Text = "04"
        frm.PFTDGross.Text = Converters.CSDec(m_PFTDGross)
        frm.PFTDTax.Text = Converters.CSDec(m_PFTDTax)
        frm.PFTDNILetter = m_PFTDNILetter
        frm.PFTDGrossForNI.Text = Converters.CSDec(m_PFTDGrossForNI)
        frm.PFTDLEL.Text = Converters.CSDec(m_PFTDLEL)
        frm.PFTDLELToPT.Text = Converters.CSDec(m_PFTDLELToPT)
        frm.PFTDPTToUEL.Text = Converters.CSDec(m_PFTDPTToUEL)
        frm.PFTDEmployerNI.Text = Converters.CSDec(m_PFTDEmployerNI)
        frm.PFTDEmployeeNI.Text = Converters.CSDec(m_PFTDEmployeeNI)
        frm.PFTDSMP.Text = Converters.CSDec(m_PFTDSMP)
        frm.PFTDSPP.Text = Converters.CSDec(m_PFTDSPP)
        frm.PFTDSAP.Text = Converters.CSDec(m_PFTDSAP)
        frm.PFTDShPP.Text = Converters.CSDec(m_PFTDShPP)
        frm.PFTDSL.Text = Converters.CSDec(m_PFTDSL)
        frm.PFTDBenTaxedViaPR.Text = Converters.CSDec(m_PFTDBenTaxedViaPR)
        frm.PFTDEmpeePenContsUPNA.Text = Converters.CSDec(m_PFTDEmpeePenContsUPNA)
        frm.PFTDEmpeePenContsNUPNA.Text = Converters.CSDec(m_PFTDEmpeePenContsNUPNA)
        frm.PFTDPGLoan.Text = Converters.CSDec(m_PFTDPGLoan)
        frm.PFTDDRIncome.Text = Converters.CSDec(m_PFTDDRIncome)
        frm.PNonNICTermPayt.Text = Converters.CSDec(m_PNonNICTermPayt)
        frm.PFTDSPBP.Text = Converters.CSDec(m_PFTDSPBP)
        frm.PFTDSNCP.Text = Converters.CSDec(m_PFTDSNCP)

    End Sub
    ' screen 5
    Private Sub SaveWizEmp5Data(ByVal frm As WizEmp5)
        '//11.0.0.9
        If IsDate(frm.DateAppointed.Text) Then
            m_AppDate = frm.DateAppointed.Text
            m_BlankAppDate = False
        Else
            m_BlankAppDate = True
        End If

        m_NICalcMeth = frm.NICalcMeth
    End Sub
    ''' <summary>
    ''' Screen 5 has no rules of its own: the answers are copied, the appointment date using the
    ''' Blank-flag pattern, and True is always returned.
    ''' </summary>
    Private Function ValidateWizEmp5Data(ByVal frm As WizEmp5) As Boolean
        '//11.0.0.9
        SaveWizEmp5Data(frm)

        Return True
    End Function
    Private Sub LoadWizEmp5Data(ByVal frm As WizEmp5)
        '//11.0.0.9
        frm.NICalcMeth = m_NICalcMeth
        If m_BlankAppDate = False Then
            frm.DateAppointed.Text = Format(m_AppDate, "dd/MM/yyyy")
        Else
            frm.DateAppointed.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Entry point. Reads the payroll's current tax year end and falls back to a fixed date when
    ''' the stored value is empty. It seeds the screen 4b year end from that date, then runs the
    ''' screens. Returns the new employee id when the wizard reaches Completed, or -1 when it is
    ''' cancelled.
    ''' </summary>
    Public Function BeginWizard(ByVal prID As Long) As Long
        '//11.0.0.9
        m_prID = prID
        'Get the payroll year end date
        Dim CurrTaxYrEndDate As String = My.Application.DataCon.GetPayroll(prID, Nothing).CurrTaxYrEndDate
        If CurrTaxYrEndDate = "" Then
            Payroll_currentTaxYearEndDate = #4/5/2014#
        Else
            Payroll_currentTaxYearEndDate = CDate(CurrTaxYrEndDate)
        End If
        ' Pre-fills the previous-pay year end with the payroll year end, formatted by
        ' SolveTo.GlobalProcs.FormatXD.
        m_PFTDTaxYearEndDate = SolveTo.GlobalProcs.FormatXD(Payroll_currentTaxYearEndDate)

        If Process_Wizard() = True Then
            Return m_peID
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Each ProcScreen call shows one modal form and changes Stage in place through ByRef. The loop
    ''' ends once Stage is Cancelled or Completed, and True is returned only for Completed.
    ''' </summary>
    Private Function Process_Wizard() As Boolean
        '//11.0.0.9
        Dim Stage As Stages = Stages.Screen1
        Do While True
            Select Case Stage
                Case Stages.Screen1
                    ProcScreen1(Stage)
                Case Stages.Screen2
                    ProcScreen2(Stage)
                Case Stages.Screen3a
                    ProcScreen3a(Stage)
                Case Stages.Screen3b
                    ProcScreen3b(Stage)
                Case Stages.Screen4
                    ProcScreen4(Stage)
                Case Stages.Screen4b
                    ProcScreen4b(Stage)
                Case Stages.Screen5
                    ProcScreen5(Stage)
                ' Save stores the employee and advances Stage to Completed. The auto-enrolment
                ' dialog runs in the same pass, after the record and m_peID exist and before the
                ' loop exits.
                Case Stages.Save
                    Save(Stage)
                    ProcessAutoErolement()
                ' Cancelled and Completed already end the loop, so this branch only catches any
                ' other value.
                Case Else
                    Stage = Stages.Completed
            End Select
            If Stage = Stages.Cancelled Or Stage = Stages.Completed Then
                Exit Do
            End If
        Loop
        Return Stage = Stages.Completed
    End Function
    'Process Screen1
    Private Sub ProcScreen1(ByRef Stage As Stages)
        '//11.0.0.9
        Dim frm As New WizEmp1
        ' Each screen gets a new form instance wired to this class's save, validate and load
        ' methods, so its boxes are filled from the m_ fields. Direction is read after ShowDialog
        ' returns and before Dispose.
        frm.SaveData = AddressOf SaveWizEmp1Data
        frm.ValidateData = AddressOf ValidateWizEmp1Data
        frm.LoadData = AddressOf LoadWizEmp1Data
        frm.ShowDialog()
        DecideNextStage(Stage, frm.Direction)
        frm.Dispose()
    End Sub
    Private Sub ProcScreen2(ByRef Stage As Stages)
        '//11.0.0.9
        Dim frm As New WizEmp2
        ' The screen 2 form also receives the payroll year end.
        frm.Payroll_currentTaxYearEndDate = Payroll_currentTaxYearEndDate
        frm.SaveData = AddressOf SaveWizEmp2Data
        frm.ValidateData = AddressOf ValidateWizEmp2Data
        frm.LoadData = AddressOf LoadWizEmp2Data
        frm.ShowDialog()
        DecideNextStage(Stage, frm.Direction)
        frm.Dispose()
    End Sub
    'screen 3a
    Private Sub ProcScreen3a(ByRef Stage As Stages)
        '//11.0.0.9
        Dim frm As New WizEmp3a
        frm.SaveData = AddressOf SaveWizEmp3aData
        frm.ValidateData = AddressOf ValidateWizEmp3aData
        frm.LoadData = AddressOf LoadWizEmp3aData
        frm.ShowDialog()
        DecideNextStage(Stage, frm.Direction)
        frm.Dispose()
    End Sub
    'screen 3b
    Private Sub ProcScreen3b(ByRef Stage As Stages)
        '//11.0.0.9
        Dim frm As New WizEmp3b
        frm.SaveData = AddressOf SaveWizEmp3bData
        frm.ValidateData = AddressOf ValidateWizEmp3bData
        frm.LoadData = AddressOf LoadWizEmp3bData
        frm.ShowDialog()
        DecideNextStage(Stage, frm.Direction)
        frm.Dispose()
    End Sub
    Private Sub ProcScreen4(ByRef Stage As Stages)
        '//11.0.0.9
        Dim frm As New WizEmp4
        frm.SaveData = AddressOf SaveWizEmp4Data
        frm.ValidateData = AddressOf ValidateWizEmp4Data
        frm.LoadData = AddressOf LoadWizEmp4Data
        ' Screens 4 and 4b also get IsMale as a callback.
        frm.IsMale = AddressOf IsMale
        frm.ShowDialog()
        DecideNextStage(Stage, frm.Direction)
        frm.Dispose()
    End Sub
    'Procedure Screen 4b
    Private Sub ProcScreen4b(ByRef Stage As Stages)
        '//11.0.0.9
        Dim frm As New WizEmp4b
        frm.SaveData = AddressOf SaveWizEmp4bData
        frm.ValidateData = AddressOf ValidateWizEmp4bData
        frm.LoadData = AddressOf LoadWizEmp4bData
        frm.IsMale = AddressOf IsMale
        frm.ShowDialog()
        DecideNextStage(Stage, frm.Direction)
        frm.Dispose()
    End Sub
    Private Sub ProcScreen5(ByRef Stage As Stages)
        '//11.0.0.9
        Dim frm As New WizEmp5
        frm.SaveData = AddressOf SaveWizEmp5Data
        frm.ValidateData = AddressOf ValidateWizEmp5Data
        frm.LoadData = AddressOf LoadWizEmp5Data
        frm.ShowDialog()
        DecideNextStage(Stage, frm.Direction)
        frm.Dispose()
    End Sub
    ''' <summary>
    ''' Moves Stage for the button chosen: Cancel always gives Cancelled, Prev steps back and Next
    ''' steps forward. The branches depend on the upper-cased starting form and on RTI.SToB of the
    ''' director answer. Prev therefore returns to whichever screen Next came from. Example:
    ''' P46EXPAT runs Screen2, Screen3b, Screen4 on Next and Screen4, Screen3b, Screen2 on Prev.
    ''' </summary>
    Private Sub DecideNextStage(ByRef Stage As Stages, ByVal NS As Enums.NextStep)
        '//11.0.0.9
        If NS = Enums.NextStep.Cancel Then
            Stage = Stages.Cancelled
            Exit Sub
        End If

        If NS = Enums.NextStep.Prev Then
            Select Case Stage
                ' Prev on the first screen cancels the whole wizard.
                Case Stages.Screen1
                    Stage = Stages.Cancelled

                Case Stages.Screen2
                    Stage = Stages.Screen1

                Case Stages.Screen3a
                    Stage = Stages.Screen2

                Case Stages.Screen3b
                    Stage = Stages.Screen2

                Case Stages.Screen4
                    ' Mirrors the Screen2 Next routing below.
                    Select Case UCase(m_StartingForm)
                        Case "P45P3", "P46"
                            Stage = Stages.Screen3a
                        Case "P46EXPAT"
                            Stage = Stages.Screen3b
                        Case Else
                            Stage = Stages.Screen2
                    End Select
                Case Stages.Screen4b
                    Stage = Stages.Screen4
                Case Stages.Screen5
                    ' Mirrors the Screen4 Next routing: only the "EE" starting form passes through
                    ' screen 4b.
                    Select Case UCase(m_StartingForm)
                        Case "EE"
                            Stage = Stages.Screen4b
                        Case Else
                            Stage = Stages.Screen4
                    End Select
                Case Stages.Save
                    Stage = IIf(RTI.SToB(m_IsDirector), Stages.Screen5, Stages.Screen4)
                Case Else
            End Select
            Exit Sub
        End If

        If NS = Enums.NextStep.Next Then
            Select Case Stage
                Case Stages.Screen1
                    Stage = Stages.Screen2
                Case Stages.Screen2
                    ' P45P3 and P46 go to screen 3a and P46EXPAT goes to screen 3b. Any other
                    ' form, "EE" included, skips straight to screen 4.
                    Select Case UCase(m_StartingForm)
                        Case "P45P3", "P46"
                            Stage = Stages.Screen3a
                        Case "P46EXPAT"
                            Stage = Stages.Screen3b
                        Case Else
                            Stage = Stages.Screen4
                    End Select
                Case Stages.Screen3a
                    Stage = Stages.Screen4
                Case Stages.Screen3b
                    Stage = Stages.Screen4
                Case Stages.Screen4
                    Select Case UCase(m_StartingForm)
                        Case "EE"
                            Stage = Stages.Screen4b
                        Case Else
                            ' Screen 5 is shown only when the director answer reads as true;
                            ' otherwise the wizard goes straight to Save.
                            Stage = IIf(RTI.SToB(m_IsDirector), Stages.Screen5, Stages.Save)
                    End Select
                Case Stages.Screen4b
                    Stage = IIf(RTI.SToB(m_IsDirector), Stages.Screen5, Stages.Save)
                Case Stages.Screen5
                    Stage = Stages.Save
                ' Save calls this with Next after storing the record, which yields Completed.
                Case Stages.Save
                    Stage = Stages.Completed
            End Select
            Exit Sub
        End If
    End Sub
    'Process Save
    Private Sub Save(ByRef Stage As Stages)
        '//11.0.0.9
        Dim AE As AutoEnrolement = My.Application.DataCon.GetAutoEnrolement(m_prID)
        m_Employee.NINO = m_NINO
        m_Employee.Ttl = m_Ttl
        m_Employee.Fore1 = m_Fore1
        m_Employee.Fore2 = m_Fore2
        m_Employee.Initials = m_Init
        m_Employee.Sur = m_Sur
        m_Employee.Line1 = m_Add1
        m_Employee.Line2 = m_Add2
        m_Employee.Line3 = m_Add3
        m_Employee.Line4 = m_Add4
        m_Employee.UKPostcode = m_Postcode
        m_Employee.ForeignCountry = m_Country
        ' Dates are written as yyyy-MM-dd, and only when their Blank flag is clear.
        If m_BlankDOB = False Then
            m_Employee.BirthDate = Format(m_DOB, "yyyy-MM-dd")
        End If
        m_Employee.Gender = m_gender
        m_Employee.PassportNumber = m_PassportNumber

        ' Director NIC code comes from screen 5: "EMP" gives "AL" and "DIR" gives "AN", while any
        ' other value leaves it unset. The appointment tax week is taken from XMLData.CalcTaxWk.
        If RTI.SToB(m_IsDirector) Then
            Select Case m_NICalcMeth
                Case "EMP"
                    m_Employee.DirectorsNIC = "AL"
                Case "DIR"
                    m_Employee.DirectorsNIC = "AN"
            End Select


            If m_BlankAppDate = False Then
                m_Employee.TaxWkOfApptOfDirector = XMLData.CalcTaxWk(m_AppDate)
            End If
        End If

        If RTI.SToB(m_SLDedApp) Then
            m_Employee.StudentLoan = "yes"
        End If
        If RTI.SToB(m_PGLDedApp) Then
            m_Employee.PostGradLoan = "yes"
        End If

        ' Only the "EE" starting form sets NoStarter.
        If m_StartingForm = "EE" Then
            m_Employee.NoStarter = "yes"
        End If
        If m_BlankStartDate = False Then
            m_Employee.StartDate = Format(m_StartingDate, "yyyy-MM-dd")
        End If
        ' The pattern reads as "starts with P45P3" or "ends with P46". So P45P3 and P46 store the
        ' starting declaration, while P46EXPAT and EE do not.
        If System.Text.RegularExpressions.Regex.IsMatch(UCase(m_StartingForm), "^P45P3|P46$") Then
            m_Employee.StartDec = m_StartingDec
        End If
        ' Each loan answer sets two flags, the one written above and this starter one; student
        ' loans also store the plan type.
        If RTI.SToB(m_SLDedApp) Then
            m_Employee.SrtrStudentLoan = "yes"
            m_Employee.slPlanType = m_slPlanType
        End If
        If RTI.SToB(m_PGLDedApp) Then
            m_Employee.StrPostGradLoan = "yes"
        End If
        'On Expat 
        If System.Text.RegularExpressions.Regex.IsMatch(UCase(m_StartingForm), "^P46EXPAT$") Then
            ' Expat flags are written only for P46EXPAT and only when the seconded answer is
            ' non-empty or EEA citizen or EPM6 reads as true. A seconded value of "OVER", "UNDER"
            ' or "INOUT" sets one matching stay flag; any other value sets none.
            If m_Seconded <> "" Or RTI.SToB(m_EEACit) Or RTI.SToB(m_EPM6) Then
                'seconded
                Select Case UCase(m_Seconded)
                    Case "OVER"
                        m_Employee.Stay183DaysOrMore = "yes"
                    Case "UNDER"
                        m_Employee.StayLessThan183Days = "yes"
                    Case "INOUT"
                        m_Employee.InOutUK = "yes"
                End Select
                If RTI.SToB(m_EEACit) Then
                    m_Employee.EEACitizen = "yes"
                End If
                If RTI.SToB(m_EPM6) Then
                    m_Employee.EPM6 = "yes"
                End If
            End If
        End If
        m_Employee.PayId = m_WorksNo
        m_Employee.PayFreq = m_PayPeriod
        m_Employee.HoursWorked = m_HoursWorked
        m_Employee.TaxCode = m_TaxCode
        If RTI.SToB(m_W1M1) Then
            m_Employee.BasisNonCumulative = "yes"
        End If
        m_Employee.NILetter = m_NIC
        m_Employee.SCON = m_SCON
        m_Employee.IsDirector = m_IsDirector
        If RTI.SToB(m_IsDirector) Then
            If m_BlankAppDate = False Then
                m_Employee.ApptOfDirector = Format(m_AppDate, "yyyy-MM-dd")
            End If
        End If

        m_Employee.StartingForm = m_StartingForm
        ' P45 details are copied only for P45P3. Afterwards both totals default to "0.00" for
        ' every form when still empty.
        If System.Text.RegularExpressions.Regex.IsMatch(UCase(m_StartingForm), "^P45P3$") Then
            If m_BlankLeavingDate = False Then
                m_Employee.P45LeavingDate = Format(m_LeavingDate, "yyyy-MM-dd")
            End If
            m_Employee.P45TaxCode = m_TaxCodeAtLeaving
            If RTI.SToB(m_W1M1AtLeaving) Then
                m_Employee.P45BasisNonCumulative = "yes"
            End If
            m_Employee.P45TotalPay = m_TotalPayToDate
            m_Employee.P45TotalTax = m_TotalTaxToDate
        End If
        If m_Employee.P45TotalPay = "" Then
            m_Employee.P45TotalPay = "0.00"
        End If
        If m_Employee.P45TotalTax = "" Then
            m_Employee.P45TotalTax = "0.00"
        End If

        ' If both options are checked, the hours option wins because of the ElseIf.
        If IsRHW Then
            m_Employee.IsRegHours = "yes"
            m_Employee.RegNoHours = Converters.CDecS(RHW)
            m_Employee.RegHourRate = Converters.CDecS(GPH)
        ElseIf IsRDW Then
            m_Employee.IsRegDays = "yes"
            m_Employee.RegNoDays = Converters.CDecS(RDW)
            m_Employee.RegDayRate = Converters.CDecS(GPD)
        End If
        m_Employee.WorkPlacePC = m_WPPC
        ' An empty regular pay amount stays empty; otherwise it is formatted through FormatCS.
        If m_regPayAmount <> "" Then
            m_Employee.regPayAmount = FormatCS(m_regPayAmount)
        Else
            m_Employee.regPayAmount = ""
        End If
        m_Employee.PFTDGross = m_PFTDGross
        m_Employee.PFTDTax = m_PFTDTax
        m_Employee.PFTDTaxYearEndDate = m_PFTDTaxYearEndDate
        m_Employee.PFTDNILetter = m_PFTDNILetter
        m_Employee.PFTDGrossForNI = m_PFTDGrossForNI
        m_Employee.PFTDLEL = m_PFTDLEL
        m_Employee.PFTDLELToPT = m_PFTDLELToPT
        m_Employee.PFTDPTToUEL = m_PFTDPTToUEL
        m_Employee.PFTDEmployerNI = m_PFTDEmployerNI
        m_Employee.PFTDEmployeeNI = m_PFTDEmployeeNI
        m_Employee.PFTDSMP = m_PFTDSMP
        m_Employee.PFTDSPP = m_PFTDSPP
        m_Employee.PFTDSAP = m_PFTDSAP
        m_Employee.PFTDShPP = m_PFTDShPP
        m_Employee.PFTDSL = m_PFTDSL
        m_Employee.PFTDSPBP = m_PFTDSPBP
        m_Employee.PFTDSNCP = m_PFTDSNCP
        m_Employee.PFTDBenTaxedViaPR = m_PFTDBenTaxedViaPR
        m_Employee.PFTDEmpeePenContsUPNA = m_PFTDEmpeePenContsUPNA
        m_Employee.PFTDEmpeePenContsNUPNA = m_PFTDEmpeePenContsNUPNA
        m_Employee.PNonNICTermPayt = m_PNonNICTermPayt
        m_Employee.PFTDPGLoan = m_PFTDPGLoan
        m_Employee.PFTDDRIncome = m_PFTDDRIncome

        'Auto Enrolement default settings
        m_Employee.AECalcBasis = "NA"
        ' Pension fields start as "NA", with tax relief taken from the payroll settings.
        ' ProcessAutoErolement may replace them later.
        m_Employee.AECalcBasisEmp = "NA"
        m_Employee.AETaxRelief = AE.TaxRelief
        m_Employee.AEStat = "NA"

        ' m_peID is read from m_Employee.ID straight after this call. It is the key the
        ' auto-enrolment callbacks use to fetch the record again.
        My.Application.DataCon.SaveEmployee(m_Employee, m_prID, Nothing)
        m_peID = m_Employee.ID

        DecideNextStage(Stage, Enums.NextStep.Next)
    End Sub
    ''' <summary>
    ''' Opens the auto-enrolment dialog only when the payroll's provider type is "NEST" or "OTHER";
    ''' for any other type the "NA" defaults from Save remain. The dialog's result is not read here;
    ''' writing is done by SaveAutoEnroleDetails.
    ''' </summary>
    Public Sub ProcessAutoErolement()
        '//11.0.0.9
        Dim AE As AutoEnrolement = My.Application.DataCon.GetAutoEnrolement(m_prID)
        If AE.ProviderType = "NEST" Or AE.ProviderType = "OTHER" Then
            Dim frm As New AutoEnrole
            frm.LoadSub = AddressOf LoadAutoEnroleDetails
            frm.SaveSub = AddressOf SaveAutoEnroleDetails
            frm.ValidateFunction = AddressOf ValidatAutoEnrole
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Fills the dialog from the employee record, fetched again by payroll id and employee id. The
    ''' payroll's default calculation basis and tax relief are passed as DefECB and DefTR. Loading
    ''' stays True while the boxes are being set.
    ''' </summary>
    Private Sub LoadAutoEnroleDetails(ByVal frm As AutoEnrole)
        '//11.0.0.9
        Dim AE As AutoEnrolement = My.Application.DataCon.GetAutoEnrolement(m_prID)
        Dim tmpAEECB As String = AE.CalcBasis
        Dim tmpAETR As String = AE.TaxRelief
        m_Employee = My.Application.DataCon.GetEmployee(m_prID, m_peID)
        frm.Loading = True
        frm._AEWorkerCat = m_Employee.AECat

        frm._AEStatus = m_Employee.AEStat

        frm._AECalcBasisEmp = m_Employee.AECalcBasis
        frm._AECalcBasisEmpr = m_Employee.AECalcBasisEmp
        SetNodeDate(frm.ESEnroleDate, m_Employee.AEEnrolementDate)
        ' Opt-out details are shown only when the status is "OUT".
        If m_Employee.AEStat = "OUT" Then
            SetNodeDate(frm.ESOptOutDate, m_Employee.AEOptOutDate)
            frm.OORef.Text = m_Employee.AEOptOutRef
            frm.chkOOFS.Checked = RTI.SToB(m_Employee.AEOptOutFormSub)
        End If
        frm._AETaxRelief = m_Employee.AETaxRelief
        frm.CBEmployerPC.Text = Converters.FormatCP(m_Employee.AEEmployerCont)
        frm.CBEmployerAmt.Text = Converters.CRSDec(m_Employee.AEEmployerContAmt)
        frm.CBEmployeePC.Text = Converters.FormatCP(m_Employee.AEEmployeeCont)
        frm.CBEmployeeAmt.Text = Converters.CRSDec(m_Employee.AEEmployeeContAmt)
        frm.DefECB = tmpAEECB
        frm.DefTR = tmpAETR
        ' For NEST, tax relief is forced to "SOURCE" and the three tax relief options are
        ' disabled. For any other provider they stay enabled.
        If AE.ProviderType = "NEST" Then
            frm._AETaxRelief = "SOURCE"
            frm.optTR_NPA.Enabled = False
            frm.optTR_NTR.Enabled = False
            frm.optTR_RAS.Enabled = False
        Else
            frm.optTR_NPA.Enabled = True
            frm.optTR_NTR.Enabled = True
            frm.optTR_RAS.Enabled = True
        End If

        frm.Loading = False
    End Sub
    ''' <summary>
    ''' Status rules come first, and each failure exits with False. "IN" needs an enrolment date
    ''' plus non-empty and equal employee and employer bases. "OUT" needs an opt-out date, the
    ''' submitted-form box ticked and a reference. Status "NA" passes all of these.
    ''' </summary>
    Private Function ValidatAutoEnrole(ByVal frm As AutoEnrole) As Boolean
        '//11.0.0.9

        ValidatAutoEnrole = False

        If frm._AEStatus = "" Then
            MsgBox("Please select [Enrolment status].", MsgBoxStyle.Exclamation, "   Invalid Value")
            Exit Function
        End If
        If frm._AEStatus = "IN" And IsDate(frm.ESEnroleDate.Text) = False Then
            MsgBox("Please enter a valid [Enrolment date].", MsgBoxStyle.Exclamation, "   Invalid Value")
            Exit Function
        End If
        If frm._AEStatus = "IN" And frm._AECalcBasisEmp = "" Then
            MsgBox("Please make sure that the employee calculation basis has been selected.", MsgBoxStyle.Exclamation, "   Invalid Details")
            Exit Function
        End If
        If frm._AEStatus = "IN" And frm._AECalcBasisEmpr = "" Then
            MsgBox("Please make sure that the employer calculation basis has been selected.", MsgBoxStyle.Exclamation, "   Invalid Details")
            Exit Function
        End If

        If frm._AEStatus = "IN" Then
            If frm._AECalcBasisEmp <> frm._AECalcBasisEmpr Then
                MsgBox("Please make sure that the employer and employee calculation basis are the same.", MsgBoxStyle.Exclamation, "   Invalid Details")
                Exit Function
            End If
        End If

        If frm._AEStatus = "OUT" Then
            If IsDate(frm.ESOptOutDate.Text) = False Then
                MsgBox("Please enter a valid [Opt out date].", MsgBoxStyle.Exclamation, "   Invalid Details")
                Exit Function
            End If
            If frm.chkOOFS.Checked = False Then
                MsgBox("Please make sure that [Notice to opt out of pension saving form submitted by member within allowed opt-out period] has been checked", MsgBoxStyle.Exclamation, "   Invalid Details")
                Exit Function
            End If
            If frm.OORef.Text = "" Then
                MsgBox("Please enter a valid [Notice to opt out reference number]", MsgBoxStyle.Exclamation, "   Invalid Value")
                Exit Function

            End If
        End If
        ' From here the result starts True and later checks clear it instead of exiting at once.
        ValidatAutoEnrole = True

        ' Basis "FI" needs an amount, and "AL", "BA" and "QE" need a percentage; any other basis
        ' needs neither. The employer side is checked only when the employee side passed, so at
        ' most one message appears.
        Select Case frm._AECalcBasisEmp
            Case "FI"
                If frm.CBEmployeeAmt.Text = "" Then
                    MsgBox("Please enter a [Employee Contribution Amount]", MsgBoxStyle.Exclamation, "   Invalid Value")
                    ValidatAutoEnrole = False

                End If
            Case "AL", "BA", "QE"
                If frm.CBEmployeePC.Text = "" Then
                    MsgBox("Please enter a [Employee Contribution Percent]", MsgBoxStyle.Exclamation, "   Invalid Value")
                    ValidatAutoEnrole = False

                End If
        End Select
        If ValidatAutoEnrole = True Then
            Select Case frm._AECalcBasisEmpr
                Case "FI"
                    If frm.CBEmployerAmt.Text = "" Then
                        MsgBox("Please enter a [Employer Contribution Amount]", MsgBoxStyle.Exclamation, "   Invalid Value")
                        ValidatAutoEnrole = False

                    End If
                Case "AL", "BA", "QE"
                    If frm.CBEmployerPC.Text = "" Then
                        MsgBox("Please enter a [Employer Contribution Percent]", MsgBoxStyle.Exclamation, "   Invalid Value")
                        ValidatAutoEnrole = False

                    End If
            End Select
        End If
        '//allow validat Tax relief only status is in 
        If ValidatAutoEnrole Then
            ' Tax relief must be chosen when the status is not "NA" and the employee basis is
            ' neither empty nor "NA". Example: status "OUT" with basis "AL" and no tax relief
            ' fails here.
            If frm._AEStatus <> "NA" Then
                If frm._AECalcBasisEmp <> "" And frm._AECalcBasisEmp <> "NA" Then
                    If frm._AETaxRelief = "" Then
                        MsgBox("Please select a [Tax Relief] Option", MsgBoxStyle.Exclamation, "   Invalid Value")
                        ValidatAutoEnrole = False
                        Exit Function

                    End If
                End If
            End If

        End If
    End Function
    ''' <summary>
    ''' Fetches the stored employee again, overwrites only its pension fields from the dialog and
    ''' saves it. Opt-out fields are cleared unless the status is "OUT", and the submitted-form box
    ''' is stored as "yes" or "no".
    ''' </summary>
    Private Sub SaveAutoEnroleDetails(ByVal frm As AutoEnrole)
        '//11.0.0.9
        m_Employee = My.Application.DataCon.GetEmployee(m_prID, m_peID)
        m_Employee.AECat = frm._AEWorkerCat
        m_Employee.AEStat = frm._AEStatus
        m_Employee.AECalcBasis = frm._AECalcBasisEmp
        m_Employee.AECalcBasisEmp = frm._AECalcBasisEmpr
        ' The enrolment date is converted whatever the status is.
        m_Employee.AEEnrolementDate = Converters.toDBDt(frm.ESEnroleDate.Text)
        If m_Employee.AEStat = "OUT" Then
            m_Employee.AEOptOutDate = Converters.toDBDt(frm.ESOptOutDate.Text)
            m_Employee.AEOptOutRef = frm.OORef.Text
            If frm.chkOOFS.Checked = True Then
                m_Employee.AEOptOutFormSub = "yes"
            Else
                m_Employee.AEOptOutFormSub = "no"
            End If
        Else
            m_Employee.AEOptOutDate = ""
            m_Employee.AEOptOutRef = ""
            m_Employee.AEOptOutFormSub = ""
        End If
        m_Employee.AEEmployerCont = Converters.FormatCP(frm.CBEmployerPC.Text)
        m_Employee.AEEmployerContAmt = Converters.CRSDec(frm.CBEmployerAmt.Text)
        m_Employee.AEEmployeeCont = Converters.FormatCP(frm.CBEmployeePC.Text)
        m_Employee.AEEmployeeContAmt = Converters.CRSDec(frm.CBEmployeeAmt.Text)
        m_Employee.AETaxRelief = frm._AETaxRelief
        My.Application.DataCon.SaveEmployee(m_Employee, m_prID, Nothing)
    End Sub

    ''' <summary>
    ''' Shows V as dd/MM/yyyy when it converts to a Date. If the conversion throws, for example on
    ''' empty text, the box is left empty. Tag receives the displayed text either way.
    ''' </summary>
    Private Sub SetNodeDate(ByVal TB As TextBox, ByVal V As String)
        '//11.0.0.9
        Try
            Dim tmpDate As Date = V
            TB.Text = Format(tmpDate, "dd/MM/yyyy")

        Catch ex As Exception
            TB.Text = ""
        End Try
        TB.Tag = TB.Text
    End Sub
End Class
