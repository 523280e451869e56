''' <summary>
''' Holds one employee's payroll record. Almost every value is a string and is kept together with
''' its original, so that callers can see which fields changed since the last SetOrigs. Derived
''' properties build name and address text from the stored fields.
''' </summary>
Public Class Employee
    Inherits Object

#Region "Member Variables"
    ''' <summary>
    ''' Every value is held twice. The m_ field is the current value that the public property reads
    ''' and writes. The o_ field is the copy taken by SetOrigs, exposed as Old_ and compared by
    ''' Touched_.
    ''' </summary>
    Protected m_empID As String
    ''' <summary>
    ''' empID is held as a string, so Touched_empID compares text and "7" against "007" counts as an
    ''' edit. It is also the one text field that IsBlank never tests. A record whose only value is
    ''' an empID therefore still reads as blank while ID is 0 or below.
    ''' </summary>
    Protected o_empID As String

    ''' <summary>
    ''' ID is numeric, unlike most fields here. IsBlank treats any ID above zero as proof that the
    ''' record is not blank.
    ''' </summary>
    Protected m_ID As Long
    ''' <summary>
    ''' Being a Long, this pair can never hold Nothing. Both halves read 0 after Clear, because
    ''' Clear zeroes m_ID and then SetOrigs copies it here. Touched_ID is a numeric test, so going
    ''' from 0 to -1 is reported as a change, while storing the same number again is not.
    ''' </summary>
    Protected o_ID As Long

    ''' <summary>
    ''' PRID is numeric too, so Touched_PRID compares numbers, not text.
    ''' </summary>
    Protected m_PRID As Long
    ''' <summary>
    ''' PRID is not among the fields IsBlank checks, so a PRID on its own leaves the record blank.
    ''' Clear returns the current value to 0, and SetOrigs then copies that 0 into this original.
    ''' </summary>
    Protected o_PRID As Long

    ''' <summary>
    ''' FullName and PSAddress pass the current text to SToB and choose their layout from the
    ''' result. IsBlank counts the raw text instead, so any non-empty value here makes the record
    ''' non-blank, whichever layout it selects.
    ''' </summary>
    Protected m_PaymentToNonInd As String
    Protected o_PaymentToNonInd As String

    ''' <summary>
    ''' The title is read only by PSAddress, where it leads the name line. Fores and FullName leave
    ''' it out, so editing Ttl changes the printed name line but not the display name.
    ''' </summary>
    Protected m_Ttl As String
    Protected o_Ttl As String

    ''' <summary>
    ''' Fore1 feeds Fores, FullName and PSAddress. In all three, an empty Fore1 with Fore2 "Marie"
    ''' gives "Marie" with no leading space, because the joining space is added only when both
    ''' forenames are non-empty.
    ''' </summary>
    Protected m_Fore1 As String
    Protected o_Fore1 As String

    Protected m_Fore2 As String
    Protected o_Fore2 As String

    ''' <summary>
    ''' Initials stand in for forenames in FullName and PSAddress, but only when the joined
    ''' forenames come out empty. Fores never reads them. FullName uses them exactly as stored,
    ''' while PSAddress trims them first, so the two can differ in spacing.
    ''' </summary>
    Protected m_Initials As String
    Protected o_Initials As String

    ''' <summary>
    ''' The surname is the only name field used in both branches of FullName and PSAddress. So it is
    ''' still the whole name when SToB of PaymentToNonInd chooses the surname-only layout.
    ''' </summary>
    Protected m_Sur As String
    Protected o_Sur As String

    Protected m_Gender As String
    Protected o_Gender As String

    ''' <summary>
    ''' Dates here are held as plain text. Nothing in the class parses, orders or validates them, so
    ''' two spellings of the same date are different values, and switching between them sets
    ''' Touched_BirthDate.
    ''' </summary>
    Protected m_BirthDate As String
    Protected o_BirthDate As String

    Protected m_NINO As String
    Protected o_NINO As String

    Protected m_PayId As String
    Protected o_PayId As String

    Protected m_PassportNumber As String
    Protected o_PassportNumber As String

    ''' <summary>
    ''' Line1 to Line4 feed Address4, Address and PSAddress in that order, and all three skip empty
    ''' lines. Say a value moves from Line1 to Line2 and Line1 is left empty. The address text comes
    ''' out the same, yet both Touched_Line1 and Touched_Line2 turn True.
    ''' </summary>
    Protected m_Line1 As String
    Protected o_Line1 As String

    Protected m_Line2 As String
    Protected o_Line2 As String

    Protected m_Line3 As String
    Protected o_Line3 As String

    Protected m_Line4 As String
    Protected o_Line4 As String

    ''' <summary>
    ''' A non-empty postcode hides ForeignCountry in all three address properties. Address4 never
    ''' writes the postcode itself, so for a record with a postcode it shows only the non-empty
    ''' address lines.
    ''' </summary>
    Protected m_UKPostcode As String
    Protected o_UKPostcode As String

    ''' <summary>
    ''' A country stored alongside a non-empty postcode is still kept, counted by IsBlank and
    ''' tracked by Touched_ForeignCountry. It does not appear in Address, Address4 or PSAddress
    ''' until the postcode is emptied.
    ''' </summary>
    Protected m_ForeignCountry As String
    Protected o_ForeignCountry As String

    ''' <summary>
    ''' The partner fields are stored, cleared, baselined and tested by IsBlank in the same way as
    ''' the employee's own name fields. None of the derived name or address properties reads them,
    ''' so partner edits never change FullName, Fores, Address or PSAddress.
    ''' </summary>
    Protected m_PrtnrTtl As String
    Protected o_PrtnrTtl As String

    Protected m_PrtnrFore1 As String
    Protected o_PrtnrFore1 As String

    Protected m_PrtnrFore2 As String
    Protected o_PrtnrFore2 As String

    Protected m_PrtnrInitials As String
    Protected o_PrtnrInitials As String

    Protected m_PrtnrSur As String
    Protected o_PrtnrSur As String

    ''' <summary>
    ''' Held as text like BirthDate. Nothing compares the two dates or checks either one's format.
    ''' </summary>
    Protected m_PrtnrBirthDate As String
    Protected o_PrtnrBirthDate As String

    Protected m_PrtnrNINO As String
    Protected o_PrtnrNINO As String

    ''' <summary>
    ''' TaxCode and P45TaxCode are separate pairs. Nothing copies one into the other, so each keeps
    ''' its own original and its own Touched_ flag, and the two may hold different codes at once.
    ''' </summary>
    Protected m_TaxCode As String
    Protected o_TaxCode As String

    Protected m_BasisNonCumulative As String
    Protected o_BasisNonCumulative As String

    Protected m_IncBHC As String
    Protected o_IncBHC As String

    ''' <summary>
    ''' The Orig in this name has nothing to do with the o_ originals. o_OrigSortCode still holds
    ''' the value from the last SetOrigs, like every other o_ field, and OrigSortCode itself can be
    ''' edited and reported as touched like any field.
    ''' </summary>
    Protected m_OrigSortCode As String
    Protected o_OrigSortCode As String

    Protected m_RecSortCode As String
    Protected o_RecSortCode As String

    Protected m_NILetter As String
    Protected o_NILetter As String

    ''' <summary>
    ''' StudentLoan, SrtrStudentLoan, PostGradLoan, StrPostGradLoan and slPlanType are independent
    ''' strings. Setting one leaves the others unchanged, and no combination of them is checked
    ''' here.
    ''' </summary>
    Protected m_StudentLoan As String
    Protected o_StudentLoan As String

    Protected m_SrtrStudentLoan As String
    Protected o_SrtrStudentLoan As String

    Protected m_PayFreq As String
    Protected o_PayFreq As String

    Protected m_HoursWorked As String
    Protected o_HoursWorked As String

    ''' <summary>
    ''' Flags such as IsDirector are stored as strings, not Booleans. Touched_ compares their text,
    ''' so "1" and "True" count as different values.
    ''' </summary>
    Protected m_IsDirector As String
    Protected o_IsDirector As String

    ''' <summary>
    ''' DirectorsNIC, ApptOfDirector and TaxWkOfApptOfDirector are stored whatever IsDirector holds.
    ''' Emptying IsDirector does not clear them, and each keeps its own change flag.
    ''' </summary>
    Protected m_DirectorsNIC As String
    Protected o_DirectorsNIC As String

    Protected m_ApptOfDirector As String
    Protected o_ApptOfDirector As String

    Protected m_NoStarter As String
    Protected o_NoStarter As String

    Protected m_StartDate As String
    Protected o_StartDate As String

    ''' <summary>
    ''' LeavingDateSubmitted, LeavingDate and P45LeavingDate are three separate pairs. None is
    ''' derived from another, so editing one leaves the other two, and their Touched_ flags, as they
    ''' were.
    ''' </summary>
    Protected m_LeavingDateSubmitted As String
    Protected o_LeavingDateSubmitted As String

    Protected m_LeavingDate As String
    Protected o_LeavingDate As String

    Protected m_Bereaved As String
    Protected o_Bereaved As String

    ''' <summary>
    ''' m_Amount backs the public occPenAmount property. Its Old_ and Touched_ partners are named
    ''' Amount, not occPenAmount.
    ''' </summary>
    Protected m_Amount As String
    ''' <summary>
    ''' Clear, SetOrigs and IsBlank use m_Amount and o_Amount directly, not the property names.
    ''' Renaming occPenAmount affects only its property. Renaming these fields means changing those
    ''' three methods as well as the three properties.
    ''' </summary>
    Protected o_Amount As String

    Protected m_Notes As String
    Protected o_Notes As String

    ''' <summary>
    ''' OccPenInd and occPenAmount are not linked here. Emptying the indicator leaves any amount in
    ''' place, and IsBlank still counts that amount.
    ''' </summary>
    Protected m_OccPenInd As String
    Protected o_OccPenInd As String

    Protected m_StartDec As String
    Protected o_StartDec As String

    Protected m_Stay183DaysOrMore As String
    Protected o_Stay183DaysOrMore As String

    Protected m_StayLessThan183Days As String
    Protected o_StayLessThan183Days As String

    Protected m_InOutUK As String
    Protected o_InOutUK As String

    Protected m_EEACitizen As String
    Protected o_EEACitizen As String

    Protected m_EPM6 As String
    Protected o_EPM6 As String

    Protected m_P45TaxCode As String
    Protected o_P45TaxCode As String

    Protected m_P45BasisNonCumulative As String
    Protected o_P45BasisNonCumulative As String

    Protected m_P45TotalPay As String
    Protected o_P45TotalPay As String

    Protected m_P45TotalTax As String
    Protected o_P45TotalTax As String

    Protected m_P45LeavingDate As String
    Protected o_P45LeavingDate As String

    Protected m_StartingForm As String
    Protected o_StartingForm As String

    ''' <summary>
    ''' Amounts, counts and rates are kept as text, like the other fields. Nothing here parses them,
    ''' so a value is compared and stored exactly as typed.
    ''' </summary>
    Protected m_regPayAmount As String
    Protected o_regPayAmount As String

    ''' <summary>
    ''' RegNoHours and RegHourRate sit beside IsRegHours, and RegNoDays and RegDayRate sit beside
    ''' IsRegDays. Nothing here multiplies a count by a rate or writes a result into regPayAmount,
    ''' so each value is kept exactly as entered.
    ''' </summary>
    Protected m_IsRegHours As String
    Protected o_IsRegHours As String

    Protected m_RegNoHours As String
    Protected o_RegNoHours As String

    Protected m_RegHourRate As String
    Protected o_RegHourRate As String

    Protected m_IsRegDays As String
    Protected o_IsRegDays As String

    Protected m_RegNoDays As String
    Protected o_RegNoDays As String

    Protected m_RegDayRate As String
    Protected o_RegDayRate As String

    Protected m_TaxWkOfApptOfDirector As String
    Protected o_TaxWkOfApptOfDirector As String

    Protected m_SCON As String
    Protected o_SCON As String

    ''' <summary>
    ''' AECalcBasis and AECalcBasisEmp are separate strings, as are the Cont and ContAmt pairs
    ''' around them. No amount is derived from a basis or a contribution value, so every one of them
    ''' must be set by the caller.
    ''' </summary>
    Protected m_AECat As String
    Protected o_AECat As String

    Protected m_AEStat As String
    Protected o_AEStat As String

    Protected m_AEEnrolementDate As String
    Protected o_AEEnrolementDate As String

    ''' <summary>
    ''' Nothing ties AEOptOutDate, AEOptOutFormSub and AEOptOutRef to AEStat or to each other. Each
    ''' one can be set or emptied on its own.
    ''' </summary>
    Protected m_AEOptOutDate As String
    Protected o_AEOptOutDate As String

    Protected m_AEOptOutFormSub As String
    Protected o_AEOptOutFormSub As String

    Protected m_AEOptOutRef As String
    Protected o_AEOptOutRef As String

    Protected m_AECalcBasis As String
    Protected o_AECalcBasis As String

    Protected m_AEEmployeeCont As String
    Protected o_AEEmployeeCont As String

    Protected m_AEEmployeeContAmt As String
    Protected o_AEEmployeeContAmt As String

    Protected m_AETaxRelief As String
    Protected o_AETaxRelief As String

    Protected m_AECalcBasisEmp As String
    Protected o_AECalcBasisEmp As String

    Protected m_AEEmployerCont As String
    Protected o_AEEmployerCont As String

    Protected m_AEEmployerContAmt As String
    Protected o_AEEmployerContAmt As String

    ''' <summary>
    ''' None of the PFTD values is computed from another. They are stored side by side as text, and
    ''' no method here sums them or checks one against another.
    ''' </summary>
    Protected m_PFTDTaxYearEndDate As String
    Protected o_PFTDTaxYearEndDate As String

    Protected m_PFTDGross As String
    Protected o_PFTDGross As String

    Protected m_PFTDTax As String
    Protected o_PFTDTax As String

    ''' <summary>
    ''' PFTDNILetter is separate from NILetter. Setting one never changes the other, so the two may
    ''' differ.
    ''' </summary>
    Protected m_PFTDNILetter As String
    Protected o_PFTDNILetter As String

    Protected m_PFTDGrossForNI As String
    Protected o_PFTDGrossForNI As String

    Protected m_PFTDLEL As String
    Protected o_PFTDLEL As String

    Protected m_PFTDLELToPT As String
    Protected o_PFTDLELToPT As String

    Protected m_PFTDPTToUEL As String
    Protected o_PFTDPTToUEL As String

    Protected m_PFTDEmployerNI As String
    Protected o_PFTDEmployerNI As String

    Protected m_PFTDEmployeeNI As String
    Protected o_PFTDEmployeeNI As String

    Protected m_PFTDSMP As String
    Protected o_PFTDSMP As String

    Protected m_PFTDSPP As String
    Protected o_PFTDSPP As String

    Protected m_PFTDSAP As String
    Protected o_PFTDSAP As String

    Protected m_PFTDShPP As String
    Protected o_PFTDShPP As String

    Protected m_PFTDSL As String
    Protected o_PFTDSL As String

    ''' <summary>
    ''' PFTDBenTaxedViaPR and BenTaxedViaPR are separate pairs with separate change flags. Editing
    ''' one leaves the other untouched.
    ''' </summary>
    Protected m_PFTDBenTaxedViaPR As String
    Protected o_PFTDBenTaxedViaPR As String

    Protected m_PFTDEmpeePenContsUPNA As String
    Protected o_PFTDEmpeePenContsUPNA As String

    Protected m_PFTDEmpeePenContsNUPNA As String
    Protected o_PFTDEmpeePenContsNUPNA As String

    ''' <summary>
    ''' PFTDPGLoan and PostGradLoan are separate pairs. Nothing copies one into the other.
    ''' </summary>
    Protected m_PFTDPGLoan As String
    Protected o_PFTDPGLoan As String

    Protected m_PFTDDRIncome As String
    Protected o_PFTDDRIncome As String

    Protected m_PFTDSPBP As String
    Protected o_PFTDSPBP As String

    Protected m_PNonNICTermPayt As String
    Protected o_PNonNICTermPayt As String

    Protected m_PFTDSNCP As String
    Protected o_PFTDSNCP As String

    Protected m_slPlanType As String
    Protected o_slPlanType As String

    ''' <summary>
    ''' DEA and DEARate are stored side by side as text. No rate is applied to any amount in this
    ''' class.
    ''' </summary>
    Protected m_DEA As String
    Protected o_DEA As String

    Protected m_DEARate As String
    Protected o_DEARate As String

    ''' <summary>
    ''' RegTxblAmt and RegNonTxblAmt are kept apart from regPayAmount. Nothing adds them together or
    ''' compares them with it.
    ''' </summary>
    Protected m_RegTxblAmt As String
    Protected o_RegTxblAmt As String

    Protected m_RegNonTxblAmt As String
    Protected o_RegNonTxblAmt As String

    ''' <summary>
    ''' Besides its own property, this text decides FlexiblyAccPensRight and
    ''' Old_FlexiblyAccPensRight. IsBlank counts it too, so with ID at 0 or below, RegPaytTyp
    ''' "FLEXIDD" alone makes a record non-blank.
    ''' </summary>
    Protected m_RegPaytTyp As String
    Protected o_RegPaytTyp As String

    Protected m_BenTaxedViaPR As String
    Protected o_BenTaxedViaPR As String

    ''' <summary>
    ''' Held as text and compared exactly, so a reference that gains a leading zero or a trailing
    ''' space counts as touched.
    ''' </summary>
    Protected m_ExternalEmployeeRef As String
    Protected o_ExternalEmployeeRef As String

    Protected m_PostGradLoan As String
    Protected o_PostGradLoan As String

    Protected m_StrPostGradLoan As String
    Protected o_StrPostGradLoan As String

#End Region
#Region "Properties"
    ''' <summary>
    ''' Setting a property only replaces the m_ field. The o_ copy stays as it was until SetOrigs
    ''' runs, which is what lets Touched_empID report the edit. Values are stored as given, with no
    ''' trimming or validation.
    ''' </summary>
    Public Property empID() As String
        Get
            ' After construction or Clear this returns "", not Nothing. It returns Nothing only if
            ' a caller has assigned Nothing.
            Return m_empID
        End Get
        Set(Value As String)
            m_empID = value
        End Set
    End Property
    ''' <summary>
    ''' Reads only the baseline. Setting empID leaves this value as it was until SetOrigs runs, so
    ''' comparing Old_empID with empID shows both sides of an edit.
    ''' </summary>
    Public ReadOnly Property Old_empID() As String
        Get
            Return o_empID
        End Get
    End Property
    ''' <summary>
    ''' Every Touched_ property compares the current value with the copy taken by the last SetOrigs.
    ''' VB's string &lt;&gt; treats Nothing and "" as equal, so a change from Nothing to "" is not
    ''' reported. The comparison is on text, so "1.50" against "1.5" counts as a change.
    ''' </summary>
    Public ReadOnly Property Touched_empID() As Boolean
        Get
            Return o_empID <> m_empID
        End Get
    End Property

    ''' <summary>
    ''' No range is enforced. A negative ID is stored as given, and IsBlank then treats it like 0 by
    ''' falling through to the field checks.
    ''' </summary>
    Public Property ID() As Long
        Get
            Return m_ID
        End Get
        Set(Value As Long)
            m_ID = value
        End Set
    End Property
    Public ReadOnly Property Old_ID() As Long
        Get
            Return o_ID
        End Get
    End Property
    Public ReadOnly Property Touched_ID() As Boolean
        Get
            ' Numeric comparison. Setting ID from 5 to 5 leaves this False, while going from 0 to
            ' -1 makes it True.
            Return o_ID <> m_ID
        End Get
    End Property
   
    ''' <summary>
    ''' Any Long is accepted. Clear returns PRID to 0, and apart from its own three properties and
    ''' the Clear and SetOrigs methods, nothing in the class reads it.
    ''' </summary>
    Public Property PRID() As Long
        Get
            Return m_PRID
        End Get
        Set(Value As Long)
            m_PRID = value
        End Set
    End Property
    Public ReadOnly Property Old_PRID() As Long
        Get
            Return o_PRID
        End Get
    End Property
    Public ReadOnly Property Touched_PRID() As Boolean
        Get
            Return o_PRID <> m_PRID
        End Get
    End Property
    
    ''' <summary>
    ''' Changing this switches FullName and PSAddress between their two layouts without altering any
    ''' stored name. Touched_PaymentToNonInd reports the switch itself, not any name field.
    ''' </summary>
    Public Property PaymentToNonInd() As String
        Get
            Return m_PaymentToNonInd
        End Get
        Set(Value As String)
            m_PaymentToNonInd = value
        End Set
    End Property
    Public ReadOnly Property Old_PaymentToNonInd() As String
        Get
            Return o_PaymentToNonInd
        End Get
    End Property
    Public ReadOnly Property Touched_PaymentToNonInd() As Boolean
        Get
            Return o_PaymentToNonInd <> m_PaymentToNonInd
        End Get
    End Property
    
    ''' <summary>
    ''' PSAddress puts the title first. For example, Ttl "Dr" and Sur "Lee", with no forenames or
    ''' initials, give "Dr Lee". The space before the surname needs only a non-empty name so far,
    ''' not a forename.
    ''' </summary>
    Public Property Ttl() As String
        Get
            Return m_Ttl
        End Get
        Set(Value As String)
            m_Ttl = value
        End Set
    End Property
    Public ReadOnly Property Old_Ttl() As String
        Get
            Return o_Ttl
        End Get
    End Property
    Public ReadOnly Property Touched_Ttl() As Boolean
        Get
            Return o_Ttl <> m_Ttl
        End Get
    End Property
    
    Public Property Fore1() As String
        Get
            Return m_Fore1
        End Get
        Set(Value As String)
            m_Fore1 = value
        End Set
    End Property
    Public ReadOnly Property Old_Fore1() As String
        Get
            Return o_Fore1
        End Get
    End Property
    Public ReadOnly Property Touched_Fore1() As Boolean
        Get
            Return o_Fore1 <> m_Fore1
        End Get
    End Property
    
    Public Property Fore2() As String
        Get
            Return m_Fore2
        End Get
        Set(Value As String)
            m_Fore2 = value
        End Set
    End Property
    Public ReadOnly Property Old_Fore2() As String
        Get
            Return o_Fore2
        End Get
    End Property
    Public ReadOnly Property Touched_Fore2() As Boolean
        Get
            Return o_Fore2 <> m_Fore2
        End Get
    End Property

    ''' <summary>
    ''' Joins the two forenames with one space only when both are non-empty. For example, Fore1
    ''' "Ann" and Fore2 "Marie" give "Ann Marie", while Fore1 "Ann" and Fore2 "" give "Ann". Both
    ''' empty gives "".
    ''' </summary>
    Public ReadOnly Property Fores() As String
        Get
            ' IIf evaluates both of its branches, which is harmless here because they are
            ' constants. Its Object result becomes a string when joined with &.
            Return m_Fore1 & IIf(m_Fore1 <> "" And m_Fore2 <> "", " ", "") & m_Fore2
        End Get
    End Property
    
    ''' <summary>
    ''' Stored untrimmed. Take Sur "Smith" with no forenames and Initials " J ". FullName uses the
    ''' initials as stored and gives "Smith,  J ", with two spaces after the comma, while PSAddress
    ''' trims them to "J".
    ''' </summary>
    Public Property Initials() As String
        Get
            Return m_Initials
        End Get
        Set(Value As String)
            m_Initials = value
        End Set
    End Property
    Public ReadOnly Property Old_Initials() As String
        Get
            Return o_Initials
        End Get
    End Property
    Public ReadOnly Property Touched_Initials() As Boolean
        Get
            Return o_Initials <> m_Initials
        End Get
    End Property
    
    ''' <summary>
    ''' Stored untrimmed, so a surname of only spaces counts as present. With Sur " " and Fore1
    ''' "Ann", FullName gives " , Ann", because the separator needs only that both parts are
    ''' non-empty.
    ''' </summary>
    Public Property Sur() As String
        Get
            Return m_Sur
        End Get
        Set(Value As String)
            m_Sur = value
        End Set
    End Property
    Public ReadOnly Property Old_Sur() As String
        Get
            Return o_Sur
        End Get
    End Property
    Public ReadOnly Property Touched_Sur() As Boolean
        Get
            Return o_Sur <> m_Sur
        End Get
    End Property
    
    ''' <summary>
    ''' Gives a display name in "Surname, Forenames" order, or just the surname field when SToB of
    ''' PaymentToNonInd is true.
    ''' </summary>
    Public ReadOnly Property FullName() As String
        Get
            ' Both locals are used only in the first branch. The second branch returns m_Sur
            ' directly.
            Dim sForenames As String, sSurname As String

            ' When SToB(m_PaymentToNonInd) is false, the name is built from surname and forenames.
            ' Otherwise only m_Sur is returned.
            If Not SToB(m_PaymentToNonInd) Then
                sSurname = ""
                sForenames = ""
                ' Same joining rule as Fores: one space only when both forenames are present.
                sForenames = m_Fore1 & IIf(m_Fore1 <> "" And m_Fore2 <> "", " ", "") & m_Fore2
                ' Initials are used only when both forenames are empty. If any forename is
                ' present, initials are ignored.
                If sForenames = "" Then
                    sForenames = m_Initials
                End If
                ' When the surname is the only name present, it is the whole result. Sur "Smith"
                ' with every forename and initial empty gives "Smith", because the ", " needs both
                ' parts.
                sSurname = m_Sur

                ' The ", " separator appears only when both parts are present. Sur "Smith" with
                ' forenames "John Paul" gives "Smith, John Paul". Sur "Smith" with no forenames
                ' and Initials "JP" gives "Smith, JP". An empty surname with forenames "John"
                ' gives just "John".
                Return sSurname & IIf(sForenames <> "" And sSurname <> "", ", ", "") & sForenames
            Else
                ' In this branch forenames, initials and title are not used at all.
                Return m_Sur
            End If
        End Get
    End Property
    
    ''' <summary>
    ''' Free text. No list of allowed values is checked here.
    ''' </summary>
    Public Property Gender() As String
        Get
            Return m_Gender
        End Get
        Set(Value As String)
            m_Gender = value
        End Set
    End Property
    Public ReadOnly Property Old_Gender() As String
        Get
            Return o_Gender
        End Get
    End Property
    Public ReadOnly Property Touched_Gender() As Boolean
        Get
            Return o_Gender <> m_Gender
        End Get
    End Property
    
    Public Property BirthDate() As String
        Get
            Return m_BirthDate
        End Get
        Set(Value As String)
            m_BirthDate = value
        End Set
    End Property
    Public ReadOnly Property Old_BirthDate() As String
        Get
            Return o_BirthDate
        End Get
    End Property
    Public ReadOnly Property Touched_BirthDate() As Boolean
        Get
            Return o_BirthDate <> m_BirthDate
        End Get
    End Property
    
    ''' <summary>
    ''' Stored exactly as typed, including any spaces and letter case. Reformatting a value, for
    ''' example adding spaces between groups, counts as a change in Touched_NINO.
    ''' </summary>
    Public Property NINO() As String
        Get
            Return m_NINO
        End Get
        Set(Value As String)
            m_NINO = value
        End Set
    End Property
    Public ReadOnly Property Old_NINO() As String
        Get
            Return o_NINO
        End Get
    End Property
    Public ReadOnly Property Touched_NINO() As Boolean
        Get
            Return o_NINO <> m_NINO
        End Get
    End Property
    
    ''' <summary>
    ''' Compared as text, so "12" and "012" are different values to Touched_PayId, and IsBlank
    ''' counts either one as non-empty.
    ''' </summary>
    Public Property PayId() As String
        Get
            Return m_PayId
        End Get
        Set(Value As String)
            m_PayId = value
        End Set
    End Property
    Public ReadOnly Property Old_PayId() As String
        Get
            Return o_PayId
        End Get
    End Property
    Public ReadOnly Property Touched_PayId() As Boolean
        Get
            Return o_PayId <> m_PayId
        End Get
    End Property
    
    ''' <summary>
    ''' Only stored and tracked here. No derived property reads it.
    ''' </summary>
    Public Property PassportNumber() As String
        Get
            Return m_PassportNumber
        End Get
        Set(Value As String)
            m_PassportNumber = value
        End Set
    End Property
    Public ReadOnly Property Old_PassportNumber() As String
        Get
            Return o_PassportNumber
        End Get
    End Property
    Public ReadOnly Property Touched_PassportNumber() As Boolean
        Get
            Return o_PassportNumber <> m_PassportNumber
        End Get
    End Property
    
    ''' <summary>
    ''' The setter stores the value as given. A line holding only spaces is non-empty, so every
    ''' address property writes it out as a line of spaces and IsBlank counts it.
    ''' </summary>
    Public Property Line1() As String
        Get
            Return m_Line1
        End Get
        Set(Value As String)
            m_Line1 = value
        End Set
    End Property
    Public ReadOnly Property Old_Line1() As String
        Get
            Return o_Line1
        End Get
    End Property
    Public ReadOnly Property Touched_Line1() As Boolean
        Get
            Return o_Line1 <> m_Line1
        End Get
    End Property
    
    Public Property Line2() As String
        Get
            Return m_Line2
        End Get
        Set(Value As String)
            m_Line2 = value
        End Set
    End Property
    Public ReadOnly Property Old_Line2() As String
        Get
            Return o_Line2
        End Get
    End Property
    Public ReadOnly Property Touched_Line2() As Boolean
        Get
            Return o_Line2 <> m_Line2
        End Get
    End Property
    
    Public Property Line3() As String
        Get
            Return m_Line3
        End Get
        Set(Value As String)
            m_Line3 = value
        End Set
    End Property
    Public ReadOnly Property Old_Line3() As String
        Get
            Return o_Line3
        End Get
    End Property
    Public ReadOnly Property Touched_Line3() As Boolean
        Get
            Return o_Line3 <> m_Line3
        End Get
    End Property
    
    ''' <summary>
    ''' In Address4, Line4 can never be crowded out. At most three lines come before it, so the
    ''' count is below four when it is reached. Only the foreign country competes for the fourth
    ''' slot.
    ''' </summary>
    Public Property Line4() As String
        Get
            Return m_Line4
        End Get
        Set(Value As String)
            m_Line4 = value
        End Set
    End Property
    Public ReadOnly Property Old_Line4() As String
        Get
            Return o_Line4
        End Get
    End Property
    Public ReadOnly Property Touched_Line4() As Boolean
        Get
            Return o_Line4 <> m_Line4
        End Get
    End Property
    
    ''' <summary>
    ''' Stored untrimmed. A postcode of only spaces counts as present, so it hides ForeignCountry
    ''' everywhere and, in Address and PSAddress, adds a line of spaces.
    ''' </summary>
    Public Property UKPostcode() As String
        Get
            Return m_UKPostcode
        End Get
        Set(Value As String)
            m_UKPostcode = value
        End Set
    End Property
    Public ReadOnly Property Old_UKPostcode() As String
        Get
            Return o_UKPostcode
        End Get
    End Property
    Public ReadOnly Property Touched_UKPostcode() As Boolean
        Get
            Return o_UKPostcode <> m_UKPostcode
        End Get
    End Property
    
    Public Property ForeignCountry() As String
        Get
            Return m_ForeignCountry
        End Get
        Set(Value As String)
            m_ForeignCountry = value
        End Set
    End Property
    Public ReadOnly Property Old_ForeignCountry() As String
        Get
            Return o_ForeignCountry
        End Get
    End Property
    Public ReadOnly Property Touched_ForeignCountry() As Boolean
        Get
            Return o_ForeignCountry <> m_ForeignCountry
        End Get
    End Property
    
    ''' <summary>
    ''' Example: Line1 "A", Line2 "B", an empty UKPostcode and ForeignCountry "X" give "A", "B" and
    ''' "X" on three lines. With a non-empty UKPostcode the same record gives only "A" and "B",
    ''' because this property never writes the postcode.
    ''' </summary>
    Public ReadOnly Property Address4() As String
        Get
            Dim sA As String = ""
            ' sA and n are passed ByRef, so each AddLines call appends to the same text and
            ' advances the same count.
            Dim n As Integer = 0

            ' Empty lines are skipped and do not use up any of the four slots. For example, Line1
            ' "1 High St", Line2 "", Line3 "Leeds" and Line4 "" give two lines.
            AddLines(sA, n, m_Line1, 4)
            AddLines(sA, n, m_Line2, 4)
            AddLines(sA, n, m_Line3, 4)
            AddLines(sA, n, m_Line4, 4)

            ' The country is added only when UKPostcode is empty and fewer than four lines have
            ' been used. With all four address lines filled, the country is dropped.
            If m_UKPostcode = "" Then
                AddLines(sA, n, m_ForeignCountry, 4)
            End If
            ' Returns "" when all four lines are empty and the country is either empty or
            ' suppressed by a postcode. No line break is added before or after the text.
            Return sA
        End Get
    End Property

    ''' <summary>
    ''' Appends L to S on a new line, keeping count of appended lines in N. M is the maximum line
    ''' count, and -1 means no limit. S and N are ByRef, so repeated calls build up one result.
    ''' </summary>
    Private Sub AddLines(ByRef S As String, ByRef N As Integer, L As String, M As Integer)
        ' An empty L is never appended, even when the limit allows it. Once N reaches M, further
        ' lines are silently ignored.
        If (N < M Or M = -1) And L <> "" Then
            ' The CRLF goes only between lines, so the result never starts or ends with a line
            ' break.
            If S <> "" Then
                S = S & vbCrLf
            End If
            ' L is appended untrimmed, so a line of only spaces counts as non-empty and uses up
            ' one of the four slots.
            S = S & L
            ' N counts only the lines actually appended, not the calls made.
            N += 1
        End If
    End Sub
    ''' <summary>
    ''' Gives all non-empty address lines, then the UK postcode, joined by CRLF with no line limit.
    ''' The foreign country is used only when the postcode is empty.
    ''' </summary>
    Public ReadOnly Property Address() As String
        Get
            ' Unlike Address4, this property has no cap on lines and it includes the postcode.
            ' Four filled lines plus a postcode or country give five lines.
            Dim sA As String = ""

            ' When a line is empty, nothing is appended, because the separator also needs that
            ' line to be non-empty. So blank lines leave no gaps.
            sA = sA & IIf(sA <> "" And m_Line1 <> "", vbCrLf, "") & m_Line1
            sA = sA & IIf(sA <> "" And m_Line2 <> "", vbCrLf, "") & m_Line2
            sA = sA & IIf(sA <> "" And m_Line3 <> "", vbCrLf, "") & m_Line3
            sA = sA & IIf(sA <> "" And m_Line4 <> "", vbCrLf, "") & m_Line4
            ' A non-empty postcode takes priority, and the foreign country is then left out
            ' entirely.
            If m_UKPostcode <> "" Then
                ' Example: Line1 "A" and UKPostcode "P" give "A", a CRLF, then "P". With every
                ' address line empty, the postcode starts the text with no CRLF before it.
                sA = sA & IIf(sA <> "", vbCrLf, "") & m_UKPostcode
            ElseIf m_ForeignCountry <> "" Then
                sA = sA & IIf(sA <> "", vbCrLf, "") & m_ForeignCountry
            End If
            
            ' A record with every address field empty gives "".
            Return sA
        End Get
    End Property
    
    ''' <summary>
    ''' Gives a name line followed by the full address, in the same layout as Address, as one
    ''' CRLF-joined text.
    ''' </summary>
    Public ReadOnly Property PSAddress() As String
        Get
            Dim sA As String

            sA = ""
            ' When SToB of PaymentToNonInd is true, the name line is the surname field alone, with
            ' no title or forenames.
            If SToB(m_PaymentToNonInd) Then
                sA = m_Sur
            Else
                Dim sForenames As String

                sForenames = ""
                ' Forenames are joined as in Fores and then trimmed. This reads Fore2 through the
                ' property, which returns the same m_Fore2.
                sForenames = Trim(m_Fore1 & IIf(m_Fore1 <> "" And m_Fore2 <> "", " ", "") & Fore2)
                If sForenames = "" Then
                    ' Initials are used, trimmed, only when the trimmed forenames are empty.
                    sForenames = Trim(m_Initials)
                End If

                ' The title is followed by a space only when forenames are present. For example,
                ' Ttl "Mr", Fore1 "John" and Sur "Smith" give "Mr John Smith". Ttl "Mr", no
                ' forenames and Initials " J " give "Mr J Smith". Title and surname are not
                ' trimmed.
                sA = m_Ttl & IIf(m_Ttl <> "" And sForenames <> "", " ", "") & sForenames
                ' With no title and no forenames, the name line is just the surname.
                sA = sA & IIf(sA <> "" And m_Sur <> "", " ", "") & m_Sur
            End If
            ' If the name line is empty, the first address line starts the text without a leading
            ' CRLF.
            sA = sA & IIf(sA <> "" And m_Line1 <> "", vbCrLf, "") & m_Line1
            sA = sA & IIf(sA <> "" And m_Line2 <> "", vbCrLf, "") & m_Line2
            sA = sA & IIf(sA <> "" And m_Line3 <> "", vbCrLf, "") & m_Line3
            sA = sA & IIf(sA <> "" And m_Line4 <> "", vbCrLf, "") & m_Line4
            ' As in Address, the postcode takes priority over the foreign country.
            If m_UKPostcode <> "" Then
                ' Example: when SToB of PaymentToNonInd is false, Fore1 "Ann", Sur "Smith", Line1
                ' "A" and UKPostcode "P" give three lines, "Ann Smith", "A" and "P". The title is
                ' absent here because Ttl is empty.
                sA = sA & IIf(sA <> "", vbCrLf, "") & m_UKPostcode
            ElseIf m_ForeignCountry <> "" Then
                sA = sA & IIf(sA <> "", vbCrLf, "") & m_ForeignCountry
            End If
            ' If the chosen name line and every address field are empty, this returns "".
            Return sA
        End Get
    End Property
    
    ''' <summary>
    ''' Like the other partner values, this is only stored and tracked. Changing it leaves FullName,
    ''' Address and PSAddress as they were.
    ''' </summary>
    Public Property PrtnrTtl() As String
        Get
            Return m_PrtnrTtl
        End Get
        Set(Value As String)
            m_PrtnrTtl = value
        End Set
    End Property
    Public ReadOnly Property Old_PrtnrTtl() As String
        Get
            Return o_PrtnrTtl
        End Get
    End Property
    Public ReadOnly Property Touched_PrtnrTtl() As Boolean
        Get
            Return o_PrtnrTtl <> m_PrtnrTtl
        End Get
    End Property
    
    Public Property PrtnrFore1() As String
        Get
            Return m_PrtnrFore1
        End Get
        Set(Value As String)
            m_PrtnrFore1 = value
        End Set
    End Property
    Public ReadOnly Property Old_PrtnrFore1() As String
        Get
            Return o_PrtnrFore1
        End Get
    End Property
    Public ReadOnly Property Touched_PrtnrFore1() As Boolean
        Get
            Return o_PrtnrFore1 <> m_PrtnrFore1
        End Get
    End Property
    
    Public Property PrtnrFore2() As String
        Get
            Return m_PrtnrFore2
        End Get
        Set(Value As String)
            m_PrtnrFore2 = value
        End Set
    End Property
    Public ReadOnly Property Old_PrtnrFore2() As String
        Get
            Return o_PrtnrFore2
        End Get
    End Property
    Public ReadOnly Property Touched_PrtnrFore2() As Boolean
        Get
            Return o_PrtnrFore2 <> m_PrtnrFore2
        End Get
    End Property
    
    Public Property PrtnrInitials() As String
        Get
            Return m_PrtnrInitials
        End Get
        Set(Value As String)
            m_PrtnrInitials = value
        End Set
    End Property
    Public ReadOnly Property Old_PrtnrInitials() As String
        Get
            Return o_PrtnrInitials
        End Get
    End Property
    Public ReadOnly Property Touched_PrtnrInitials() As Boolean
        Get
            Return o_PrtnrInitials <> m_PrtnrInitials
        End Get
    End Property
    
    ''' <summary>
    ''' A partner surname set without partner forenames is still stored and counted by IsBlank. No
    ''' name text is ever built from it.
    ''' </summary>
    Public Property PrtnrSur() As String
        Get
            Return m_PrtnrSur
        End Get
        Set(Value As String)
            m_PrtnrSur = value
        End Set
    End Property
    Public ReadOnly Property Old_PrtnrSur() As String
        Get
            Return o_PrtnrSur
        End Get
    End Property
    Public ReadOnly Property Touched_PrtnrSur() As Boolean
        Get
            Return o_PrtnrSur <> m_PrtnrSur
        End Get
    End Property
    
    Public Property PrtnrBirthDate() As String
        Get
            Return m_PrtnrBirthDate
        End Get
        Set(Value As String)
            m_PrtnrBirthDate = value
        End Set
    End Property
    Public ReadOnly Property Old_PrtnrBirthDate() As String
        Get
            Return o_PrtnrBirthDate
        End Get
    End Property
    Public ReadOnly Property Touched_PrtnrBirthDate() As Boolean
        Get
            Return o_PrtnrBirthDate <> m_PrtnrBirthDate
        End Get
    End Property
    
    ''' <summary>
    ''' Held separately from NINO. Nothing checks that the two differ or share a format.
    ''' </summary>
    Public Property PrtnrNINO() As String
        Get
            Return m_PrtnrNINO
        End Get
        Set(Value As String)
            m_PrtnrNINO = value
        End Set
    End Property
    Public ReadOnly Property Old_PrtnrNINO() As String
        Get
            Return o_PrtnrNINO
        End Get
    End Property
    Public ReadOnly Property Touched_PrtnrNINO() As Boolean
        Get
            Return o_PrtnrNINO <> m_PrtnrNINO
        End Get
    End Property
    
    ''' <summary>
    ''' Stored as typed. Under the default binary comparison, a change of letter case or spacing
    ''' alone counts in Touched_TaxCode.
    ''' </summary>
    Public Property TaxCode() As String
        Get
            Return m_TaxCode
        End Get
        Set(Value As String)
            m_TaxCode = value
        End Set
    End Property
    Public ReadOnly Property Old_TaxCode() As String
        Get
            Return o_TaxCode
        End Get
    End Property
    Public ReadOnly Property Touched_TaxCode() As Boolean
        Get
            Return o_TaxCode <> m_TaxCode
        End Get
    End Property
    
    ''' <summary>
    ''' A flag kept as text, and "" after Clear. Nothing in the class converts it to a Boolean, so
    ''' any text is accepted and stored.
    ''' </summary>
    Public Property BasisNonCumulative() As String
        Get
            Return m_BasisNonCumulative
        End Get
        Set(Value As String)
            m_BasisNonCumulative = value
        End Set
    End Property
    Public ReadOnly Property Old_BasisNonCumulative() As String
        Get
            Return o_BasisNonCumulative
        End Get
    End Property
    Public ReadOnly Property Touched_BasisNonCumulative() As Boolean
        Get
            Return o_BasisNonCumulative <> m_BasisNonCumulative
        End Get
    End Property
    
    Public Property IncBHC() As String
        Get
            Return m_IncBHC
        End Get
        Set(Value As String)
            m_IncBHC = value
        End Set
    End Property
    Public ReadOnly Property Old_IncBHC() As String
        Get
            Return o_IncBHC
        End Get
    End Property
    Public ReadOnly Property Touched_IncBHC() As Boolean
        Get
            Return o_IncBHC <> m_IncBHC
        End Get
    End Property
    
    Public Property OrigSortCode() As String
        Get
            Return m_OrigSortCode
        End Get
        Set(Value As String)
            m_OrigSortCode = value
        End Set
    End Property
    Public ReadOnly Property Old_OrigSortCode() As String
        Get
            Return o_OrigSortCode
        End Get
    End Property
    Public ReadOnly Property Touched_OrigSortCode() As Boolean
        Get
            Return o_OrigSortCode <> m_OrigSortCode
        End Get
    End Property
    
    ''' <summary>
    ''' OrigSortCode and RecSortCode are independent. Neither is checked against the other or for
    ''' format, and each has its own change flag.
    ''' </summary>
    Public Property RecSortCode() As String
        Get
            Return m_RecSortCode
        End Get
        Set(Value As String)
            m_RecSortCode = value
        End Set
    End Property
    Public ReadOnly Property Old_RecSortCode() As String
        Get
            Return o_RecSortCode
        End Get
    End Property
    Public ReadOnly Property Touched_RecSortCode() As Boolean
        Get
            Return o_RecSortCode <> m_RecSortCode
        End Get
    End Property
    
    Public Property NILetter() As String
        Get
            Return m_NILetter
        End Get
        Set(Value As String)
            m_NILetter = value
        End Set
    End Property
    Public ReadOnly Property Old_NILetter() As String
        Get
            Return o_NILetter
        End Get
    End Property
    Public ReadOnly Property Touched_NILetter() As Boolean
        Get
            Return o_NILetter <> m_NILetter
        End Get
    End Property
    
    Public Property StudentLoan() As String
        Get
            Return m_StudentLoan
        End Get
        Set(Value As String)
            m_StudentLoan = value
        End Set
    End Property
    Public ReadOnly Property Old_StudentLoan() As String
        Get
            Return o_StudentLoan
        End Get
    End Property
    Public ReadOnly Property Touched_StudentLoan() As Boolean
        Get
            Return o_StudentLoan <> m_StudentLoan
        End Get
    End Property
    
    Public Property SrtrStudentLoan() As String
        Get
            Return m_SrtrStudentLoan
        End Get
        Set(Value As String)
            m_SrtrStudentLoan = value
        End Set
    End Property
    Public ReadOnly Property Old_SrtrStudentLoan() As String
        Get
            Return o_SrtrStudentLoan
        End Get
    End Property
    Public ReadOnly Property Touched_SrtrStudentLoan() As Boolean
        Get
            Return o_SrtrStudentLoan <> m_SrtrStudentLoan
        End Get
    End Property
    
    ''' <summary>
    ''' Free text. Nothing here uses the frequency to scale any amount or date.
    ''' </summary>
    Public Property PayFreq() As String
        Get
            Return m_PayFreq
        End Get
        Set(Value As String)
            m_PayFreq = value
        End Set
    End Property
    Public ReadOnly Property Old_PayFreq() As String
        Get
            Return o_PayFreq
        End Get
    End Property
    Public ReadOnly Property Touched_PayFreq() As Boolean
        Get
            Return o_PayFreq <> m_PayFreq
        End Get
    End Property
    
    ''' <summary>
    ''' Held as text, separate from RegNoHours. The two are never compared.
    ''' </summary>
    Public Property HoursWorked() As String
        Get
            Return m_HoursWorked
        End Get
        Set(Value As String)
            m_HoursWorked = value
        End Set
    End Property
    Public ReadOnly Property Old_HoursWorked() As String
        Get
            Return o_HoursWorked
        End Get
    End Property
    Public ReadOnly Property Touched_HoursWorked() As Boolean
        Get
            Return o_HoursWorked <> m_HoursWorked
        End Get
    End Property
    
    Public Property IsDirector() As String
        Get
            Return m_IsDirector
        End Get
        Set(Value As String)
            m_IsDirector = value
        End Set
    End Property
    Public ReadOnly Property Old_IsDirector() As String
        Get
            Return o_IsDirector
        End Get
    End Property
    Public ReadOnly Property Touched_IsDirector() As Boolean
        Get
            Return o_IsDirector <> m_IsDirector
        End Get
    End Property
    
    Public Property DirectorsNIC() As String
        Get
            Return m_DirectorsNIC
        End Get
        Set(Value As String)
            m_DirectorsNIC = value
        End Set
    End Property
    Public ReadOnly Property Old_DirectorsNIC() As String
        Get
            Return o_DirectorsNIC
        End Get
    End Property
    Public ReadOnly Property Touched_DirectorsNIC() As Boolean
        Get
            Return o_DirectorsNIC <> m_DirectorsNIC
        End Get
    End Property
    
    Public Property ApptOfDirector() As String
        Get
            Return m_ApptOfDirector
        End Get
        Set(Value As String)
            m_ApptOfDirector = value
        End Set
    End Property
    Public ReadOnly Property Old_ApptOfDirector() As String
        Get
            Return o_ApptOfDirector
        End Get
    End Property
    Public ReadOnly Property Touched_ApptOfDirector() As Boolean
        Get
            Return o_ApptOfDirector <> m_ApptOfDirector
        End Get
    End Property
    
    ''' <summary>
    ''' Stored without regard to StartDate or StartingForm. The class enforces no combination of
    ''' these values.
    ''' </summary>
    Public Property NoStarter() As String
        Get
            Return m_NoStarter
        End Get
        Set(Value As String)
            m_NoStarter = value
        End Set
    End Property
    Public ReadOnly Property Old_NoStarter() As String
        Get
            Return o_NoStarter
        End Get
    End Property
    Public ReadOnly Property Touched_NoStarter() As Boolean
        Get
            Return o_NoStarter <> m_NoStarter
        End Get
    End Property
    
    ''' <summary>
    ''' A date held as text. It is not compared with LeavingDate, so a leaving date earlier than the
    ''' start date is stored as given.
    ''' </summary>
    Public Property StartDate() As String
        Get
            Return m_StartDate
        End Get
        Set(Value As String)
            m_StartDate = value
        End Set
    End Property
    Public ReadOnly Property Old_StartDate() As String
        Get
            Return o_StartDate
        End Get
    End Property
    Public ReadOnly Property Touched_StartDate() As Boolean
        Get
            Return o_StartDate <> m_StartDate
        End Get
    End Property
    
    Public Property LeavingDateSubmitted() As String
        Get
            Return m_LeavingDateSubmitted
        End Get
        Set(Value As String)
            m_LeavingDateSubmitted = value
        End Set
    End Property
    Public ReadOnly Property Old_LeavingDateSubmitted() As String
        Get
            Return o_LeavingDateSubmitted
        End Get
    End Property
    Public ReadOnly Property Touched_LeavingDateSubmitted() As Boolean
        Get
            Return o_LeavingDateSubmitted <> m_LeavingDateSubmitted
        End Get
    End Property
    
    Public Property LeavingDate() As String
        Get
            Return m_LeavingDate
        End Get
        Set(Value As String)
            m_LeavingDate = value
        End Set
    End Property
    Public ReadOnly Property Old_LeavingDate() As String
        Get
            Return o_LeavingDate
        End Get
    End Property
    Public ReadOnly Property Touched_LeavingDate() As Boolean
        Get
            Return o_LeavingDate <> m_LeavingDate
        End Get
    End Property
    
    Public Property Bereaved() As String
        Get
            Return m_Bereaved
        End Get
        Set(Value As String)
            m_Bereaved = value
        End Set
    End Property
    Public ReadOnly Property Old_Bereaved() As String
        Get
            Return o_Bereaved
        End Get
    End Property
    Public ReadOnly Property Touched_Bereaved() As Boolean
        Get
            Return o_Bereaved <> m_Bereaved
        End Get
    End Property
    
    ''' <summary>
    ''' The public name is occPenAmount, but the original and changed-flag properties are Old_Amount
    ''' and Touched_Amount. All three use the same m_Amount and o_Amount pair.
    ''' </summary>
    Public Property occPenAmount() As String
        Get
            Return m_Amount
        End Get
        Set(Value As String)
            m_Amount = value
        End Set
    End Property
    Public ReadOnly Property Old_Amount() As String
        Get
            Return o_Amount
        End Get
    End Property
    Public ReadOnly Property Touched_Amount() As Boolean
        Get
            Return o_Amount <> m_Amount
        End Get
    End Property
    
    ''' <summary>
    ''' May hold text of any length, including line breaks. Touched_Notes compares the whole text,
    ''' so changing one character anywhere sets it.
    ''' </summary>
    Public Property Notes() As String
        Get
            Return m_Notes
        End Get
        Set(Value As String)
            m_Notes = value
        End Set
    End Property
    Public ReadOnly Property Old_Notes() As String
        Get
            Return o_Notes
        End Get
    End Property
    Public ReadOnly Property Touched_Notes() As Boolean
        Get
            Return o_Notes <> m_Notes
        End Get
    End Property
    
    Public Property OccPenInd() As String
        Get
            Return m_OccPenInd
        End Get
        Set(Value As String)
            m_OccPenInd = value
        End Set
    End Property
    Public ReadOnly Property Old_OccPenInd() As String
        Get
            Return o_OccPenInd
        End Get
    End Property
    Public ReadOnly Property Touched_OccPenInd() As Boolean
        Get
            Return o_OccPenInd <> m_OccPenInd
        End Get
    End Property
    
    Public Property StartDec() As String
        Get
            Return m_StartDec
        End Get
        Set(Value As String)
            m_StartDec = value
        End Set
    End Property
    Public ReadOnly Property Old_StartDec() As String
        Get
            Return o_StartDec
        End Get
    End Property
    Public ReadOnly Property Touched_StartDec() As Boolean
        Get
            Return o_StartDec <> m_StartDec
        End Get
    End Property
    
    ''' <summary>
    ''' Stay183DaysOrMore and StayLessThan183Days are independent strings. Setting one does not
    ''' clear or change the other.
    ''' </summary>
    Public Property Stay183DaysOrMore() As String
        Get
            Return m_Stay183DaysOrMore
        End Get
        Set(Value As String)
            m_Stay183DaysOrMore = value
        End Set
    End Property
    Public ReadOnly Property Old_Stay183DaysOrMore() As String
        Get
            Return o_Stay183DaysOrMore
        End Get
    End Property
    Public ReadOnly Property Touched_Stay183DaysOrMore() As Boolean
        Get
            Return o_Stay183DaysOrMore <> m_Stay183DaysOrMore
        End Get
    End Property
    
    Public Property StayLessThan183Days() As String
        Get
            Return m_StayLessThan183Days
        End Get
        Set(Value As String)
            m_StayLessThan183Days = value
        End Set
    End Property
    Public ReadOnly Property Old_StayLessThan183Days() As String
        Get
            Return o_StayLessThan183Days
        End Get
    End Property
    Public ReadOnly Property Touched_StayLessThan183Days() As Boolean
        Get
            Return o_StayLessThan183Days <> m_StayLessThan183Days
        End Get
    End Property
    
    Public Property InOutUK() As String
        Get
            Return m_InOutUK
        End Get
        Set(Value As String)
            m_InOutUK = value
        End Set
    End Property
    Public ReadOnly Property Old_InOutUK() As String
        Get
            Return o_InOutUK
        End Get
    End Property
    Public ReadOnly Property Touched_InOutUK() As Boolean
        Get
            Return o_InOutUK <> m_InOutUK
        End Get
    End Property
    
    Public Property EEACitizen() As String
        Get
            Return m_EEACitizen
        End Get
        Set(Value As String)
            m_EEACitizen = value
        End Set
    End Property
    Public ReadOnly Property Old_EEACitizen() As String
        Get
            Return o_EEACitizen
        End Get
    End Property
    Public ReadOnly Property Touched_EEACitizen() As Boolean
        Get
            Return o_EEACitizen <> m_EEACitizen
        End Get
    End Property
    
    Public Property EPM6() As String
        Get
            Return m_EPM6
        End Get
        Set(Value As String)
            m_EPM6 = value
        End Set
    End Property
    Public ReadOnly Property Old_EPM6() As String
        Get
            Return o_EPM6
        End Get
    End Property
    Public ReadOnly Property Touched_EPM6() As Boolean
        Get
            Return o_EPM6 <> m_EPM6
        End Get
    End Property
    
    Public Property P45TaxCode() As String
        Get
            Return m_P45TaxCode
        End Get
        Set(Value As String)
            m_P45TaxCode = value
        End Set
    End Property
    Public ReadOnly Property Old_P45TaxCode() As String
        Get
            Return o_P45TaxCode
        End Get
    End Property
    Public ReadOnly Property Touched_P45TaxCode() As Boolean
        Get
            Return o_P45TaxCode <> m_P45TaxCode
        End Get
    End Property
    
    ''' <summary>
    ''' Separate from BasisNonCumulative. Editing one leaves the other, and its flag, unchanged.
    ''' </summary>
    Public Property P45BasisNonCumulative() As String
        Get
            Return m_P45BasisNonCumulative
        End Get
        Set(Value As String)
            m_P45BasisNonCumulative = value
        End Set
    End Property
    Public ReadOnly Property Old_P45BasisNonCumulative() As String
        Get
            Return o_P45BasisNonCumulative
        End Get
    End Property
    Public ReadOnly Property Touched_P45BasisNonCumulative() As Boolean
        Get
            Return o_P45BasisNonCumulative <> m_P45BasisNonCumulative
        End Get
    End Property
    
    Public Property P45TotalPay() As String
        Get
            Return m_P45TotalPay
        End Get
        Set(Value As String)
            m_P45TotalPay = value
        End Set
    End Property
    Public ReadOnly Property Old_P45TotalPay() As String
        Get
            Return o_P45TotalPay
        End Get
    End Property
    Public ReadOnly Property Touched_P45TotalPay() As Boolean
        Get
            Return o_P45TotalPay <> m_P45TotalPay
        End Get
    End Property
    
    ''' <summary>
    ''' Kept as text and never checked against P45TotalPay or any other amount.
    ''' </summary>
    Public Property P45TotalTax() As String
        Get
            Return m_P45TotalTax
        End Get
        Set(Value As String)
            m_P45TotalTax = value
        End Set
    End Property
    Public ReadOnly Property Old_P45TotalTax() As String
        Get
            Return o_P45TotalTax
        End Get
    End Property
    Public ReadOnly Property Touched_P45TotalTax() As Boolean
        Get
            Return o_P45TotalTax <> m_P45TotalTax
        End Get
    End Property
    
    Public Property P45LeavingDate() As String
        Get
            Return m_P45LeavingDate
        End Get
        Set(Value As String)
            m_P45LeavingDate = value
        End Set
    End Property
    Public ReadOnly Property Old_P45LeavingDate() As String
        Get
            Return o_P45LeavingDate
        End Get
    End Property
    Public ReadOnly Property Touched_P45LeavingDate() As Boolean
        Get
            Return o_P45LeavingDate <> m_P45LeavingDate
        End Get
    End Property
    
    Public Property StartingForm() As String
        Get
            Return m_StartingForm
        End Get
        Set(Value As String)
            m_StartingForm = value
        End Set
    End Property
    Public ReadOnly Property Old_StartingForm() As String
        Get
            Return o_StartingForm
        End Get
    End Property
    Public ReadOnly Property Touched_StartingForm() As Boolean
        Get
            Return o_StartingForm <> m_StartingForm
        End Get
    End Property
    
    Public Property regPayAmount() As String
        Get
            Return m_regPayAmount
        End Get
        Set(Value As String)
            m_regPayAmount = value
        End Set
    End Property
    Public ReadOnly Property Old_regPayAmount() As String
        Get
            Return o_regPayAmount
        End Get
    End Property
    Public ReadOnly Property Touched_regPayAmount() As Boolean
        Get
            Return o_regPayAmount <> m_regPayAmount
        End Get
    End Property
    
    ''' <summary>
    ''' IsRegHours and IsRegDays are separate strings. Nothing here stops both, or neither, from
    ''' being set.
    ''' </summary>
    Public Property IsRegHours() As String
        Get
            Return m_IsRegHours
        End Get
        Set(Value As String)
            m_IsRegHours = value
        End Set
    End Property
    Public ReadOnly Property Old_IsRegHours() As String
        Get
            Return o_IsRegHours
        End Get
    End Property
    Public ReadOnly Property Touched_IsRegHours() As Boolean
        Get
            Return o_IsRegHours <> m_IsRegHours
        End Get
    End Property
    
    Public Property RegNoHours() As String
        Get
            Return m_RegNoHours
        End Get
        Set(Value As String)
            m_RegNoHours = value
        End Set
    End Property
    Public ReadOnly Property Old_RegNoHours() As String
        Get
            Return o_RegNoHours
        End Get
    End Property
    Public ReadOnly Property Touched_RegNoHours() As Boolean
        Get
            Return o_RegNoHours <> m_RegNoHours
        End Get
    End Property
    
    ''' <summary>
    ''' Example: RegNoHours "37.5" and RegHourRate "10" are stored as exactly those strings.
    ''' regPayAmount keeps whatever was last assigned to it, because nothing here multiplies the
    ''' two.
    ''' </summary>
    Public Property RegHourRate() As String
        Get
            Return m_RegHourRate
        End Get
        Set(Value As String)
            m_RegHourRate = value
        End Set
    End Property
    Public ReadOnly Property Old_RegHourRate() As String
        Get
            Return o_RegHourRate
        End Get
    End Property
    Public ReadOnly Property Touched_RegHourRate() As Boolean
        Get
            Return o_RegHourRate <> m_RegHourRate
        End Get
    End Property
    
    Public Property IsRegDays() As String
        Get
            Return m_IsRegDays
        End Get
        Set(Value As String)
            m_IsRegDays = value
        End Set
    End Property
    Public ReadOnly Property Old_IsRegDays() As String
        Get
            Return o_IsRegDays
        End Get
    End Property
    Public ReadOnly Property Touched_IsRegDays() As Boolean
        Get
            Return o_IsRegDays <> m_IsRegDays
        End Get
    End Property
    
    Public Property RegNoDays() As String
        Get
            Return m_RegNoDays
        End Get
        Set(Value As String)
            m_RegNoDays = value
        End Set
    End Property
    Public ReadOnly Property Old_RegNoDays() As String
        Get
            Return o_RegNoDays
        End Get
    End Property
    Public ReadOnly Property Touched_RegNoDays() As Boolean
        Get
            Return o_RegNoDays <> m_RegNoDays
        End Get
    End Property
    
    Public Property RegDayRate() As String
        Get
            Return m_RegDayRate
        End Get
        Set(Value As String)
            m_RegDayRate = value
        End Set
    End Property
    Public ReadOnly Property Old_RegDayRate() As String
        Get
            Return o_RegDayRate
        End Get
    End Property
    Public ReadOnly Property Touched_RegDayRate() As Boolean
        Get
            Return o_RegDayRate <> m_RegDayRate
        End Get
    End Property
    
    Public Property TaxWkOfApptOfDirector() As String
        Get
            Return m_TaxWkOfApptOfDirector
        End Get
        Set(Value As String)
            m_TaxWkOfApptOfDirector = value
        End Set
    End Property
    Public ReadOnly Property Old_TaxWkOfApptOfDirector() As String
        Get
            Return o_TaxWkOfApptOfDirector
        End Get
    End Property
    ''' <summary>
    ''' The operands are in the reverse order to most Touched_ properties. &lt;&gt; gives the same
    ''' result either way.
    ''' </summary>
    Public ReadOnly Property Touched_TaxWkOfApptOfDirector() As Boolean
        Get
            Return m_TaxWkOfApptOfDirector <> o_TaxWkOfApptOfDirector
        End Get
    End Property
    
    Public Property SCON() As String
        Get
            Return m_SCON
        End Get
        Set(Value As String)
            m_SCON = value
        End Set
    End Property
    Public ReadOnly Property Old_SCON() As String
        Get
            Return o_SCON
        End Get
    End Property
    Public ReadOnly Property Touched_SCON() As Boolean
        Get
            Return m_SCON <> o_SCON
        End Get
    End Property
    
    Public Property AECat() As String
        Get
            Return m_AECat
        End Get
        Set(Value As String)
            m_AECat = value
        End Set
    End Property
    Public ReadOnly Property Old_AECat() As String
        Get
            Return o_AECat
        End Get
    End Property
    Public ReadOnly Property Touched_AECat() As Boolean
        Get
            Return o_AECat <> m_AECat
        End Get
    End Property
    
    Public Property AEStat() As String
        Get
            Return m_AEStat
        End Get
        Set(Value As String)
            m_AEStat = value
        End Set
    End Property
    Public ReadOnly Property Old_AEStat() As String
        Get
            Return o_AEStat
        End Get
    End Property
    Public ReadOnly Property Touched_AEStat() As Boolean
        Get
            Return o_AEStat <> m_AEStat
        End Get
    End Property
    
    ''' <summary>
    ''' Held as text, like the opt-out date. No order between the two dates is checked.
    ''' </summary>
    Public Property AEEnrolementDate() As String
        Get
            Return m_AEEnrolementDate
        End Get
        Set(Value As String)
            m_AEEnrolementDate = value
        End Set
    End Property
    Public ReadOnly Property Old_AEEnrolementDate() As String
        Get
            Return o_AEEnrolementDate
        End Get
    End Property
    Public ReadOnly Property Touched_AEEnrolementDate() As Boolean
        Get
            Return o_AEEnrolementDate <> m_AEEnrolementDate
        End Get
    End Property
    
    Public Property AEOptOutDate() As String
        Get
            Return m_AEOptOutDate
        End Get
        Set(Value As String)
            m_AEOptOutDate = value
        End Set
    End Property
    Public ReadOnly Property Old_AEOptOutDate() As String
        Get
            Return o_AEOptOutDate
        End Get
    End Property
    Public ReadOnly Property Touched_AEOptOutDate() As Boolean
        Get
            Return o_AEOptOutDate <> m_AEOptOutDate
        End Get
    End Property
    
    Public Property AEOptOutFormSub() As String
        Get
            Return m_AEOptOutFormSub
        End Get
        Set(Value As String)
            m_AEOptOutFormSub = value
        End Set
    End Property
    Public ReadOnly Property Old_AEOptOutFormSub() As String
        Get
            Return o_AEOptOutFormSub
        End Get
    End Property
    Public ReadOnly Property Touched_AEOptOutFormSub() As Boolean
        Get
            Return o_AEOptOutFormSub <> m_AEOptOutFormSub
        End Get
    End Property
    
    Public Property AEOptOutRef() As String
        Get
            Return m_AEOptOutRef
        End Get
        Set(Value As String)
            m_AEOptOutRef = value
        End Set
    End Property
    Public ReadOnly Property Old_AEOptOutRef() As String
        Get
            Return o_AEOptOutRef
        End Get
    End Property
    Public ReadOnly Property Touched_AEOptOutRef() As Boolean
        Get
            Return o_AEOptOutRef <> m_AEOptOutRef
        End Get
    End Property
    
    Public Property AECalcBasis() As String
        Get
            Return m_AECalcBasis
        End Get
        Set(Value As String)
            m_AECalcBasis = value
        End Set
    End Property
    Public ReadOnly Property Old_AECalcBasis() As String
        Get
            Return o_AECalcBasis
        End Get
    End Property
    Public ReadOnly Property Touched_AECalcBasis() As Boolean
        Get
            Return o_AECalcBasis <> m_AECalcBasis
        End Get
    End Property
    
    Public Property AEEmployeeCont() As String
        Get
            Return m_AEEmployeeCont
        End Get
        Set(Value As String)
            m_AEEmployeeCont = value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployeeCont() As String
        Get
            Return o_AEEmployeeCont
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployeeCont() As Boolean
        Get
            Return o_AEEmployeeCont <> m_AEEmployeeCont
        End Get
    End Property
    
    ''' <summary>
    ''' Text, so "" after Clear. Nothing here parses it. A caller that treats it as a number has to
    ''' allow for the empty string.
    ''' </summary>
    Public Property AEEmployeeContAmt() As String
        Get
            Return m_AEEmployeeContAmt
        End Get
        Set(Value As String)
            m_AEEmployeeContAmt = value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployeeContAmt() As String
        Get
            Return o_AEEmployeeContAmt
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployeeContAmt() As Boolean
        Get
            Return o_AEEmployeeContAmt <> m_AEEmployeeContAmt
        End Get
    End Property
    
    Public Property AETaxRelief() As String
        Get
            Return m_AETaxRelief
        End Get
        Set(Value As String)
            m_AETaxRelief = value
        End Set
    End Property
    Public ReadOnly Property Old_AETaxRelief() As String
        Get
            Return o_AETaxRelief
        End Get
    End Property
    Public ReadOnly Property Touched_AETaxRelief() As Boolean
        Get
            Return o_AETaxRelief <> m_AETaxRelief
        End Get
    End Property
    
    Public Property AECalcBasisEmp() As String
        Get
            Return m_AECalcBasisEmp
        End Get
        Set(Value As String)
            m_AECalcBasisEmp = value
        End Set
    End Property
    Public ReadOnly Property Old_AECalcBasisEmp() As String
        Get
            Return o_AECalcBasisEmp
        End Get
    End Property
    Public ReadOnly Property Touched_AECalcBasisEmp() As Boolean
        Get
            Return o_AECalcBasisEmp <> m_AECalcBasisEmp
        End Get
    End Property
    
    Public Property AEEmployerCont() As String
        Get
            Return m_AEEmployerCont
        End Get
        Set(Value As String)
            m_AEEmployerCont = value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployerCont() As String
        Get
            Return o_AEEmployerCont
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployerCont() As Boolean
        Get
            Return o_AEEmployerCont <> m_AEEmployerCont
        End Get
    End Property
    
    Public Property AEEmployerContAmt() As String
        Get
            Return m_AEEmployerContAmt
        End Get
        Set(Value As String)
            m_AEEmployerContAmt = value
        End Set
    End Property
    Public ReadOnly Property Old_AEEmployerContAmt() As String
        Get
            Return o_AEEmployerContAmt
        End Get
    End Property
    Public ReadOnly Property Touched_AEEmployerContAmt() As Boolean
        Get
            Return o_AEEmployerContAmt <> m_AEEmployerContAmt
        End Get
    End Property
    
    ''' <summary>
    ''' This value is derived, not stored. The getter returns "1" when RegPaytTyp is exactly
    ''' "FLEXIDD" and "0" for anything else, including an empty or Nothing RegPaytTyp. The setter
    ''' has an empty body, so any assigned value is discarded. To change the result, set RegPaytTyp.
    ''' </summary>
    Public Property FlexiblyAccPensRight() As String
        Get
            ' The match is on the exact text of m_RegPaytTyp. So "FLEXIDD" gives "1", while
            ' "flexidd" or "FLEXIDD " with a trailing space gives "0" under the default binary
            ' string comparison.
            If m_RegPaytTyp = "FLEXIDD" Then Return "1" Else Return "0"
        End Get
        Set(Value As String)
        End Set
    End Property
    ''' <summary>
    ''' This reads the current m_RegPaytTyp, not o_RegPaytTyp. So it always equals
    ''' FlexiblyAccPensRight and never shows a value from before an edit.
    ''' </summary>
    Public ReadOnly Property Old_FlexiblyAccPensRight() As String
        Get
            ' Repeats the test in the getter of FlexiblyAccPensRight. A change to the "FLEXIDD"
            ' test has to be made in both places, or the two properties would disagree.
            If m_RegPaytTyp = "FLEXIDD" Then Return "1" Else Return "0"
        End Get
    End Property
    ''' <summary>
    ''' This is always False, because the old and current values come from the same field. An edit
    ''' that changes this value shows up as Touched_RegPaytTyp instead.
    ''' </summary>
    Public ReadOnly Property Touched_FlexiblyAccPensRight() As Boolean
        Get
            Return False
        End Get
    End Property
    
    ''' <summary>
    ''' A date kept as text. It is not checked against StartDate, LeavingDate or any other date
    ''' field.
    ''' </summary>
    Public Property PFTDTaxYearEndDate() As String
        Get
            Return m_PFTDTaxYearEndDate
        End Get
        Set(Value As String)
            m_PFTDTaxYearEndDate = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDTaxYearEndDate() As String
        Get
            Return o_PFTDTaxYearEndDate
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDTaxYearEndDate() As Boolean
        Get
            Return o_PFTDTaxYearEndDate <> m_PFTDTaxYearEndDate
        End Get
    End Property
    
    Public Property PFTDGross() As String
        Get
            Return m_PFTDGross
        End Get
        Set(Value As String)
            m_PFTDGross = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDGross() As String
        Get
            Return o_PFTDGross
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDGross() As Boolean
        Get
            Return o_PFTDGross <> m_PFTDGross
        End Get
    End Property
    
    Public Property PFTDTax() As String
        Get
            Return m_PFTDTax
        End Get
        Set(Value As String)
            m_PFTDTax = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDTax() As String
        Get
            Return o_PFTDTax
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDTax() As Boolean
        Get
            Return o_PFTDTax <> m_PFTDTax
        End Get
    End Property
    
    Public Property PFTDNILetter() As String
        Get
            Return m_PFTDNILetter
        End Get
        Set(Value As String)
            m_PFTDNILetter = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDNILetter() As String
        Get
            Return o_PFTDNILetter
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDNILetter() As Boolean
        Get
            Return o_PFTDNILetter <> m_PFTDNILetter
        End Get
    End Property
    
    ''' <summary>
    ''' Separate from PFTDGross. Neither is derived from the other.
    ''' </summary>
    Public Property PFTDGrossForNI() As String
        Get
            Return m_PFTDGrossForNI
        End Get
        Set(Value As String)
            m_PFTDGrossForNI = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDGrossForNI() As String
        Get
            Return o_PFTDGrossForNI
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDGrossForNI() As Boolean
        Get
            Return o_PFTDGrossForNI <> m_PFTDGrossForNI
        End Get
    End Property
    
    Public Property PFTDLEL() As String
        Get
            Return m_PFTDLEL
        End Get
        Set(Value As String)
            m_PFTDLEL = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDLEL() As String
        Get
            Return o_PFTDLEL
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDLEL() As Boolean
        Get
            Return o_PFTDLEL <> m_PFTDLEL
        End Get
    End Property
    
    Public Property PFTDLELToPT() As String
        Get
            Return m_PFTDLELToPT
        End Get
        Set(Value As String)
            m_PFTDLELToPT = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDLELToPT() As String
        Get
            Return o_PFTDLELToPT
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDLELToPT() As Boolean
        Get
            Return o_PFTDLELToPT <> m_PFTDLELToPT
        End Get
    End Property
    
    Public Property PFTDPTToUEL() As String
        Get
            Return m_PFTDPTToUEL
        End Get
        Set(Value As String)
            m_PFTDPTToUEL = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDPTToUEL() As String
        Get
            Return o_PFTDPTToUEL
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDPTToUEL() As Boolean
        Get
            Return o_PFTDPTToUEL <> m_PFTDPTToUEL
        End Get
    End Property
    
    ''' <summary>
    ''' PFTDEmployerNI and PFTDEmployeeNI are separate pairs with separate change flags. Nothing
    ''' relates one to the other.
    ''' </summary>
    Public Property PFTDEmployerNI() As String
        Get
            Return m_PFTDEmployerNI
        End Get
        Set(Value As String)
            m_PFTDEmployerNI = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDEmployerNI() As String
        Get
            Return o_PFTDEmployerNI
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDEmployerNI() As Boolean
        Get
            Return o_PFTDEmployerNI <> m_PFTDEmployerNI
        End Get
    End Property
    
    Public Property PFTDEmployeeNI() As String
        Get
            Return m_PFTDEmployeeNI
        End Get
        Set(Value As String)
            m_PFTDEmployeeNI = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDEmployeeNI() As String
        Get
            Return o_PFTDEmployeeNI
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDEmployeeNI() As Boolean
        Get
            Return o_PFTDEmployeeNI <> m_PFTDEmployeeNI
        End Get
    End Property
    
    Public Property PFTDSMP() As String
        Get
            Return m_PFTDSMP
        End Get
        Set(Value As String)
            m_PFTDSMP = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDSMP() As String
        Get
            Return o_PFTDSMP
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDSMP() As Boolean
        Get
            Return o_PFTDSMP <> m_PFTDSMP
        End Get
    End Property
    
    Public Property PFTDSPP() As String
        Get
            Return m_PFTDSPP
        End Get
        Set(Value As String)
            m_PFTDSPP = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDSPP() As String
        Get
            Return o_PFTDSPP
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDSPP() As Boolean
        Get
            Return o_PFTDSPP <> m_PFTDSPP
        End Get
    End Property
    
    Public Property PFTDSAP() As String
        Get
            Return m_PFTDSAP
        End Get
        Set(Value As String)
            m_PFTDSAP = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDSAP() As String
        Get
            Return o_PFTDSAP
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDSAP() As Boolean
        Get
            Return o_PFTDSAP <> m_PFTDSAP
        End Get
    End Property
    
    Public Property PFTDShPP() As String
        Get
            Return m_PFTDShPP
        End Get
        Set(Value As String)
            m_PFTDShPP = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDShPP() As String
        Get
            Return o_PFTDShPP
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDShPP() As Boolean
        Get
            Return o_PFTDShPP <> m_PFTDShPP
        End Get
    End Property
    
    Public Property PFTDSL() As String
        Get
            Return m_PFTDSL
        End Get
        Set(Value As String)
            m_PFTDSL = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDSL() As String
        Get
            Return o_PFTDSL
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDSL() As Boolean
        Get
            Return o_PFTDSL <> m_PFTDSL
        End Get
    End Property
    
    Public Property PFTDBenTaxedViaPR() As String
        Get
            Return m_PFTDBenTaxedViaPR
        End Get
        Set(Value As String)
            m_PFTDBenTaxedViaPR = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDBenTaxedViaPR() As String
        Get
            Return o_PFTDBenTaxedViaPR
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDBenTaxedViaPR() As Boolean
        Get
            Return o_PFTDBenTaxedViaPR <> m_PFTDBenTaxedViaPR
        End Get
    End Property
    
    Public Property PFTDEmpeePenContsUPNA() As String
        Get
            Return m_PFTDEmpeePenContsUPNA
        End Get
        Set(Value As String)
            m_PFTDEmpeePenContsUPNA = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDEmpeePenContsUPNA() As String
        Get
            Return o_PFTDEmpeePenContsUPNA
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDEmpeePenContsUPNA() As Boolean
        Get
            Return o_PFTDEmpeePenContsUPNA <> m_PFTDEmpeePenContsUPNA
        End Get
    End Property
    
    Public Property PFTDEmpeePenContsNUPNA() As String
        Get
            Return m_PFTDEmpeePenContsNUPNA
        End Get
        Set(Value As String)
            m_PFTDEmpeePenContsNUPNA = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDEmpeePenContsNUPNA() As String
        Get
            Return o_PFTDEmpeePenContsNUPNA
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDEmpeePenContsNUPNA() As Boolean
        Get
            Return o_PFTDEmpeePenContsNUPNA <> m_PFTDEmpeePenContsNUPNA
        End Get
    End Property
    
    Public Property PFTDPGLoan() As String
        Get
            Return m_PFTDPGLoan
        End Get
        Set(Value As String)
            m_PFTDPGLoan = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDPGLoan() As String
        Get
            Return o_PFTDPGLoan
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDPGLoan() As Boolean
        Get
            Return o_PFTDPGLoan <> m_PFTDPGLoan
        End Get
    End Property
    
    Public Property PFTDDRIncome() As String
        Get
            Return m_PFTDDRIncome
        End Get
        Set(Value As String)
            m_PFTDDRIncome = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDDRIncome() As String
        Get
            Return o_PFTDDRIncome
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDDRIncome() As Boolean
        Get
            Return o_PFTDDRIncome <> m_PFTDDRIncome
        End Get
    End Property
    
    Public Property PFTDSPBP() As String
        Get
            Return m_PFTDSPBP
        End Get
        Set(Value As String)
            m_PFTDSPBP = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDSPBP() As String
        Get
            Return o_PFTDSPBP
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDSPBP() As Boolean
        Get
            Return o_PFTDSPBP <> m_PFTDSPBP
        End Get
    End Property
    Public Property PFTDSNCP() As String
        Get
            Return m_PFTDSNCP
        End Get
        Set(Value As String)
            m_PFTDSNCP = value
        End Set
    End Property
    Public ReadOnly Property Old_PFTDSNCP() As String
        Get
            Return o_PFTDSNCP
        End Get
    End Property
    Public ReadOnly Property Touched_PFTDSNCP() As Boolean
        Get
            Return o_PFTDSNCP <> m_PFTDSNCP
        End Get
    End Property
    Public Property PNonNICTermPayt() As String
        Get
            Return m_PNonNICTermPayt
        End Get
        Set(Value As String)
            m_PNonNICTermPayt = value
        End Set
    End Property
    Public ReadOnly Property Old_PNonNICTermPayt() As String
        Get
            Return o_PNonNICTermPayt
        End Get
    End Property
    Public ReadOnly Property Touched_PNonNICTermPayt() As Boolean
        Get
            Return o_PNonNICTermPayt <> m_PNonNICTermPayt
        End Get
    End Property
    
    ''' <summary>
    ''' Free text. It is not checked against StudentLoan, PostGradLoan or the other loan flags.
    ''' </summary>
    Public Property slPlanType() As String
        Get
            Return m_slPlanType
        End Get
        Set(Value As String)
            m_slPlanType = value
        End Set
    End Property
    Public ReadOnly Property Old_slPlanType() As String
        Get
            Return o_slPlanType
        End Get
    End Property
    Public ReadOnly Property Touched_slPlanType() As Boolean
        Get
            Return o_slPlanType <> m_slPlanType
        End Get
    End Property
    
    Public Property DEA() As String
        Get
            Return m_DEA
        End Get
        Set(Value As String)
            m_DEA = value
        End Set
    End Property
    Public ReadOnly Property Old_DEA() As String
        Get
            Return o_DEA
        End Get
    End Property
    Public ReadOnly Property Touched_DEA() As Boolean
        Get
            Return o_DEA <> m_DEA
        End Get
    End Property
    
    Public Property DEARate() As String
        Get
            Return m_DEARate
        End Get
        Set(Value As String)
            m_DEARate = value
        End Set
    End Property
    Public ReadOnly Property Old_DEARate() As String
        Get
            Return o_DEARate
        End Get
    End Property
    Public ReadOnly Property Touched_DEARate() As Boolean
        Get
            Return o_DEARate <> m_DEARate
        End Get
    End Property
    
    Public Property RegTxblAmt() As String
        Get
            Return m_RegTxblAmt
        End Get
        Set(Value As String)
            m_RegTxblAmt = value
        End Set
    End Property
    Public ReadOnly Property Old_RegTxblAmt() As String
        Get
            Return o_RegTxblAmt
        End Get
    End Property
    Public ReadOnly Property Touched_RegTxblAmt() As Boolean
        Get
            Return o_RegTxblAmt <> m_RegTxblAmt
        End Get
    End Property
    
    Public Property RegNonTxblAmt() As String
        Get
            Return m_RegNonTxblAmt
        End Get
        Set(Value As String)
            m_RegNonTxblAmt = value
        End Set
    End Property
    Public ReadOnly Property Old_RegNonTxblAmt() As String
        Get
            Return o_RegNonTxblAmt
        End Get
    End Property
    Public ReadOnly Property Touched_RegNonTxblAmt() As Boolean
        Get
            Return o_RegNonTxblAmt <> m_RegNonTxblAmt
        End Get
    End Property
    ''' <summary>
    ''' RegPaytTyp also drives FlexiblyAccPensRight. Setting it to or from "FLEXIDD" flips that
    ''' property between "1" and "0".
    ''' </summary>
    Public Property RegPaytTyp() As String
        Get
            Return m_RegPaytTyp
        End Get
        Set(Value As String)
            ' Example: changing RegPaytTyp from "ABC" to "XYZ" sets Touched_RegPaytTyp, while
            ' FlexiblyAccPensRight reads "0" both before and after. Only a move to or from
            ' "FLEXIDD" changes the derived value.
            m_RegPaytTyp = value
        End Set
    End Property
    Public ReadOnly Property Old_RegPaytTyp() As String
        Get
            Return o_RegPaytTyp
        End Get
    End Property
    Public ReadOnly Property Touched_RegPaytTyp() As Boolean
        Get
            Return o_RegPaytTyp <> m_RegPaytTyp
        End Get
    End Property
    Public Property BenTaxedViaPR() As String
        Get
            Return m_BenTaxedViaPR
        End Get
        Set(Value As String)
            m_BenTaxedViaPR = value
        End Set
    End Property
    Public ReadOnly Property Old_BenTaxedViaPR() As String
        Get
            Return o_BenTaxedViaPR
        End Get
    End Property
    Public ReadOnly Property Touched_BenTaxedViaPR() As Boolean
        Get
            Return o_BenTaxedViaPR <> m_BenTaxedViaPR
        End Get
    End Property
    Public Property PostGradLoan() As String
        Get
            Return m_PostGradLoan
        End Get
        Set(Value As String)
            m_PostGradLoan = value
        End Set
    End Property
    Public ReadOnly Property Old_PostGradLoan() As String
        Get
            Return o_PostGradLoan
        End Get
    End Property
    Public ReadOnly Property Touched_PostGradLoan() As Boolean
        Get
            Return o_PostGradLoan <> m_PostGradLoan
        End Get
    End Property
    Public Property StrPostGradLoan() As String
        Get
            Return m_StrPostGradLoan
        End Get
        Set(Value As String)
            m_StrPostGradLoan = value
        End Set
    End Property
    Public ReadOnly Property Old_StrPostGradLoan() As String
        Get
            Return o_StrPostGradLoan
        End Get
    End Property
    Public ReadOnly Property Touched_StrPostGradLoan() As Boolean
        Get
            Return m_StrPostGradLoan <> o_StrPostGradLoan
        End Get
    End Property
   
    Public Property ExternalEmployeeRef() As String
        Get
            Return m_ExternalEmployeeRef
        End Get
        Set(Value As String)
            m_ExternalEmployeeRef = value
        End Set
    End Property
    Public ReadOnly Property Old_ExternalEmployeeRef() As String
        Get
            Return o_ExternalEmployeeRef
        End Get
    End Property
    Public ReadOnly Property Touched_ExternalEmployeeRef() As Boolean
        Get
            Return o_ExternalEmployeeRef <> m_ExternalEmployeeRef
        End Get
    End Property
#End Region

#Region "Code"
    ''' <summary>
    ''' Construction runs InitNew, then Clear, then SetOrigs. A new instance therefore starts with
    ''' both m_ and o_ copies in step and every Touched_ property False.
    ''' </summary>
    Public Sub New()
        ' Object's constructor does no set-up of its own. Every field gets its starting value from
        ' InitNew below.
        MyBase.New()
        ' After this call every string field holds "" instead of Nothing, ID and PRID hold 0, and
        ' each o_ field matches its m_ field.
        InitNew()
    End Sub
    ''' <summary>
    ''' These fields follow the same m_ and o_ pattern as the ones above. They are included in
    ''' IsBlank, Clear and SetOrigs.
    ''' </summary>
    Protected m_OffPRWrkr As String
    ''' <summary>
    ''' Declared beside the constructor rather than in the field region, but handled exactly like
    ''' the other pairs in every method.
    ''' </summary>
    Protected o_OffPRWrkr As String

    ''' <summary>
    ''' Email and EmailPaySlip are separate strings. Nothing here checks the address format or links
    ''' the two values.
    ''' </summary>
    Protected m_Email As String
    Protected o_Email As String

    Protected m_EmailPaySlip As String
    Protected o_EmailPaySlip As String

    Protected m_EmailPassword As String
    Protected o_EmailPassword As String

    ''' <summary>
    ''' Only stored and tracked here. None of the address properties reads it.
    ''' </summary>
    Protected m_WorkPlacePC As String
    Protected o_WorkPlacePC As String
    
    Public Property OffPRWrkr() As String
        Get
            Return m_OffPRWrkr
        End Get
        Set(Value As String)
            m_OffPRWrkr = value
        End Set
    End Property
    Public ReadOnly Property Old_OffPRWrkr() As String
        Get
            Return o_OffPRWrkr
        End Get
    End Property
    Public ReadOnly Property Touched_OffPRWrkr() As Boolean
        Get
            Return o_OffPRWrkr <> m_OffPRWrkr
        End Get
    End Property
    
    ''' <summary>
    ''' Stored exactly as typed. Under the default binary comparison, a change of letter case alone
    ''' sets Touched_Email.
    ''' </summary>
    Public Property Email() As String
        Get
            Return m_Email
        End Get
        Set(Value As String)
            m_Email = value
        End Set
    End Property
    Public ReadOnly Property Old_Email() As String
        Get
            Return o_Email
        End Get
    End Property
    Public ReadOnly Property Touched_Email() As Boolean
        Get
            Return o_Email <> m_Email
        End Get
    End Property
    
    ''' <summary>
    ''' A flag kept as text, independent of Email. It can be set while Email is empty.
    ''' </summary>
    Public Property EmailPaySlip() As String
        Get
            Return m_EmailPaySlip
        End Get
        Set(Value As String)
            m_EmailPaySlip = value
        End Set
    End Property
    Public ReadOnly Property Old_EmailPaySlip() As String
        Get
            Return o_EmailPaySlip
        End Get
    End Property
    Public ReadOnly Property Touched_EmailPaySlip() As Boolean
        Get
            Return o_EmailPaySlip <> m_EmailPaySlip
        End Get
    End Property
    
    Public Property EmailPassword() As String
        Get
            Return m_EmailPassword
        End Get
        Set(Value As String)
            m_EmailPassword = value
        End Set
    End Property
    Public ReadOnly Property Old_EmailPassword() As String
        Get
            Return o_EmailPassword
        End Get
    End Property
    Public ReadOnly Property Touched_EmailPassword() As Boolean
        Get
            Return o_EmailPassword <> m_EmailPassword
        End Get
    End Property
    
    Public Property WorkPlacePC() As String
        Get
            Return m_WorkPlacePC
        End Get
        Set(Value As String)
            m_WorkPlacePC = value
        End Set
    End Property
    Public ReadOnly Property Old_WorkPlacePC() As String
        Get
            Return o_WorkPlacePC
        End Get
    End Property
    Public ReadOnly Property Touched_WorkPlacePC() As Boolean
        Get
            Return o_WorkPlacePC <> m_WorkPlacePC
        End Get
    End Property
    
    ''' <summary>
    ''' True only when ID is not positive and every field tested below is empty. TestMode is
    ''' accepted but does not change the result.
    ''' </summary>
    Public ReadOnly Property IsBlank(Optional TestMode As Boolean = False) As Boolean
        Get
            ' N is only ever increased, one step for each non-empty field. B starts True and is
            ' set False at the end if N is above 0.
            Dim N As Integer = 0
            Dim B As Boolean = True

            ' A positive ID makes the record non-blank, however empty the other fields are. An ID
            ' of zero or below falls through to the field checks.
            If m_ID > 0 Then
                Return False
            End If
            ' VB string comparison treats Nothing the same as "". So a field that was never
            ' assigned counts as empty here, just like a cleared field.
            If m_PaymentToNonInd <> "" Then
                ' A field holding only spaces is not "", so it adds to N and makes the record
                ' non-blank.
                N += 1
            End If
            If m_Ttl <> "" Then
                N += 1
            End If
            If m_Fore1 <> "" Then
                N += 1
            End If
            If m_Fore2 <> "" Then
                N += 1
            End If
            If m_Initials <> "" Then
                N += 1
            End If
            If m_Sur <> "" Then
                N += 1
            End If
            If m_Gender <> "" Then
                N += 1
            End If
            If m_BirthDate <> "" Then
                N += 1
            End If
            If m_NINO <> "" Then
                N += 1
            End If
            If m_PayId <> "" Then
                N += 1
            End If
            If m_PassportNumber <> "" Then
                N += 1
            End If
            If m_Line1 <> "" Then
                N += 1
            End If
            If m_Line2 <> "" Then
                N += 1
            End If
            If m_Line3 <> "" Then
                N += 1
            End If
            If m_Line4 <> "" Then
                N += 1
            End If
            If m_UKPostcode <> "" Then
                N += 1
            End If
            If m_ForeignCountry <> "" Then
                N += 1
            End If
            If m_PrtnrTtl <> "" Then
                N += 1
            End If
            If m_PrtnrFore1 <> "" Then
                N += 1
            End If
            If m_PrtnrFore2 <> "" Then
                N += 1
            End If
            If m_PrtnrInitials <> "" Then
                N += 1
            End If
            If m_PrtnrSur <> "" Then
                N += 1
            End If
            If m_PrtnrBirthDate <> "" Then
                N += 1
            End If
            If m_PrtnrNINO <> "" Then
                N += 1
            End If
            If m_TaxCode <> "" Then
                N += 1
            End If
            If m_BasisNonCumulative <> "" Then
                N += 1
            End If
            If m_IncBHC <> "" Then
                N += 1
            End If
            If m_OrigSortCode <> "" Then
                N += 1
            End If
            If m_RecSortCode <> "" Then
                N += 1
            End If
            If m_NILetter <> "" Then
                N += 1
            End If
            If m_StudentLoan <> "" Then
                N += 1
            End If
            If m_SrtrStudentLoan <> "" Then
                N += 1
            End If
            If m_PayFreq <> "" Then
                N += 1
            End If
            If m_HoursWorked <> "" Then
                N += 1
            End If
            If m_IsDirector <> "" Then
                N += 1
            End If
            If m_DirectorsNIC <> "" Then
                N += 1
            End If
            If m_ApptOfDirector <> "" Then
                N += 1
            End If
            If m_NoStarter <> "" Then
                N += 1
            End If
            If m_StartDate <> "" Then
                N += 1
            End If
            If m_LeavingDateSubmitted <> "" Then
                N += 1
            End If
            If m_LeavingDate <> "" Then
                N += 1
            End If
            If m_Bereaved <> "" Then
                N += 1
            End If
            ' m_Amount is the field behind occPenAmount, so a value set through that property
            ' counts here.
            If m_Amount <> "" Then
                N += 1
            End If
            If m_Notes <> "" Then
                N += 1
            End If
            If m_OccPenInd <> "" Then
                N += 1
            End If
            If m_StartDec <> "" Then
                N += 1
            End If
            If m_Stay183DaysOrMore <> "" Then
                N += 1
            End If
            If m_StayLessThan183Days <> "" Then
                N += 1
            End If
            If m_InOutUK <> "" Then
                N += 1
            End If
            If m_EEACitizen <> "" Then
                N += 1
            End If
            If m_EPM6 <> "" Then
                N += 1
            End If
            If m_P45TaxCode <> "" Then
                N += 1
            End If
            If m_P45BasisNonCumulative <> "" Then
                N += 1
            End If
            If m_P45TotalPay <> "" Then
                N += 1
            End If
            If m_P45TotalTax <> "" Then
                N += 1
            End If
            If m_P45LeavingDate <> "" Then
                N += 1
            End If
            If m_StartingForm <> "" Then
                N += 1
            End If
            If m_regPayAmount <> "" Then
                N += 1
            End If
            If m_IsRegHours <> "" Then
                N += 1
            End If
            If m_RegNoHours <> "" Then
                N += 1
            End If
            If m_RegHourRate <> "" Then
                N += 1
            End If
            If m_IsRegDays <> "" Then
                N += 1
            End If
            If m_RegNoDays <> "" Then
                N += 1
            End If
            If m_RegDayRate <> "" Then
                N += 1
            End If
            If m_TaxWkOfApptOfDirector <> "" Then
                N += 1
            End If
            If m_SCON <> "" Then
                N += 1
            End If
            If m_AECat <> "" Then
                N += 1
            End If
            If m_AEStat <> "" Then
                N += 1
            End If
            If m_AEEnrolementDate <> "" Then
                N += 1
            End If
            If m_AEOptOutDate <> "" Then
                N += 1
            End If
            If m_AEOptOutFormSub <> "" Then
                N += 1
            End If
            If m_AEOptOutRef <> "" Then
                N += 1
            End If
            If m_AECalcBasis <> "" Then
                N += 1
            End If
            If m_AEEmployeeCont <> "" Then
                N += 1
            End If
            If m_AEEmployeeContAmt <> "" Then
                N += 1
            End If
            If m_AETaxRelief <> "" Then
                N += 1
            End If

            If m_AECalcBasisEmp <> "" Then
                N += 1
            End If
            If m_AEEmployerCont <> "" Then
                N += 1
            End If
            If m_AEEmployerContAmt <> "" Then
                N += 1
            End If

            If m_PFTDTaxYearEndDate <> "" Then
                N += 1
            End If
            If m_PFTDGross <> "" Then
                N += 1
            End If
            If m_PFTDTax <> "" Then
                N += 1
            End If
            If m_PFTDNILetter <> "" Then
                N += 1
            End If
            If m_PFTDGrossForNI <> "" Then
                N += 1
            End If
            If m_PFTDLEL <> "" Then
                N += 1
            End If
            If m_PFTDLELToPT <> "" Then
                N += 1
            End If
            If m_PFTDPTToUEL <> "" Then
                N += 1
            End If
            If m_PFTDEmployerNI <> "" Then
                N += 1
            End If
            If m_PFTDEmployeeNI <> "" Then
                N += 1
            End If
            If m_PFTDSMP <> "" Then
                N += 1
            End If
            If m_PFTDSPP <> "" Then
                N += 1
            End If
            If m_PFTDSAP <> "" Then
                N += 1
            End If
            If m_PFTDShPP <> "" Then
                N += 1
            End If
            If m_PFTDSL <> "" Then
                N += 1
            End If
            If m_PFTDBenTaxedViaPR <> "" Then
                N += 1
            End If
            If m_PFTDEmpeePenContsUPNA <> "" Then
                N += 1
            End If
            If m_PFTDEmpeePenContsNUPNA <> "" Then
                N += 1
            End If
            If m_PFTDPGLoan <> "" Then
                N += 1
            End If
            If m_PFTDDRIncome <> "" Then
                N += 1
            End If
            If m_slPlanType <> "" Then
                N += 1
            End If
            If m_DEA <> "" Then
                N += 1
            End If
            If m_DEARate <> "" Then
                N += 1
            End If

            If m_RegTxblAmt <> "" Then
                N += 1
            End If
            If m_RegNonTxblAmt <> "" Then
                N += 1
            End If
            ' RegPaytTyp is counted on its own text. FlexiblyAccPensRight is derived from it and
            ' is not tested separately, so its "0" never makes a record non-blank.
            If m_RegPaytTyp <> "" Then
                N += 1
            End If
            If m_BenTaxedViaPR <> "" Then
                N += 1
            End If
            If m_ExternalEmployeeRef <> "" Then
                N += 1
            End If
            If m_PostGradLoan <> "" Then
                N += 1
            End If
            If m_StrPostGradLoan <> "" Then
                N += 1
            End If
            ' OffPRWrkr, PFTDSPBP, PFTDSNCP, PNonNICTermPayt and the email and workplace fields
            ' are tested last. The order does not affect the result, because each test can only
            ' add to N.
            If m_OffPRWrkr <> "" Then
                N += 1
            End If
            If m_PFTDSPBP <> "" Then
                N += 1
            End If
            If m_PFTDSNCP <> "" Then
                N += 1
            End If
            If m_PNonNICTermPayt <> "" Then
                N += 1
            End If
            If m_Email <> "" Then
                N += 1
            End If
            If m_EmailPaySlip <> "" Then
                N += 1
            End If
            If m_EmailPassword <> "" Then
                N += 1
            End If
            If m_WorkPlacePC <> "" Then
                N += 1
            End If

            ' Only whether N is zero matters. One non-empty field is enough to make the record
            ' non-blank, and N is not returned.
            If N > 0 Then B = False
            Return B
        End Get
    End Property
    
    ''' <summary>
    ''' New calls this on construction, so a fresh Employee has already been cleared and baselined.
    ''' </summary>
    Public Sub InitNew()
        ' InitNew is public, so a caller can also run it on an existing instance. Its effect is
        ' exactly that of Clear, baseline included.
        Clear()
    End Sub
    ''' <summary>
    ''' Clear resets the fields listed below to empty strings and ID and PRID to 0, then takes a new
    ''' baseline. Afterwards the record reads as unchanged, not as edited to blank.
    ''' </summary>
    Public Sub Clear()
        ' empID returns to "". Because SetOrigs runs at the end, Touched_empID reads False
        ' afterwards.
        m_empID = ""
        ' With ID back at 0, IsBlank no longer returns False early and falls through to the field
        ' checks.
        m_ID = 0
        ' PRID returns to 0 as well. IsBlank does not test it either before or after.
        m_PRID = 0
        m_PaymentToNonInd = ""
        m_Ttl = ""
        m_Fore1 = ""
        m_Fore2 = ""
        m_Initials = ""
        m_Sur = ""
        m_Gender = ""
        m_BirthDate = ""
        m_NINO = ""
        m_PayId = ""
        m_PassportNumber = ""
        m_Line1 = ""
        m_Line2 = ""
        m_Line3 = ""
        m_Line4 = ""
        m_UKPostcode = ""
        m_ForeignCountry = ""
        m_PrtnrTtl = ""
        m_PrtnrFore1 = ""
        m_PrtnrFore2 = ""
        m_PrtnrInitials = ""
        m_PrtnrSur = ""
        m_PrtnrBirthDate = ""
        m_PrtnrNINO = ""
        m_TaxCode = ""
        m_BasisNonCumulative = ""
        m_IncBHC = ""
        m_OrigSortCode = ""
        m_RecSortCode = ""
        m_NILetter = ""
        m_StudentLoan = ""
        m_SrtrStudentLoan = ""
        m_PayFreq = ""
        m_HoursWorked = ""
        m_IsDirector = ""
        m_DirectorsNIC = ""
        m_ApptOfDirector = ""
        m_NoStarter = ""
        m_StartDate = ""
        m_LeavingDateSubmitted = ""
        m_LeavingDate = ""
        m_Bereaved = ""
        ' Clearing m_Amount empties occPenAmount, the property it backs.
        m_Amount = ""
        m_Notes = ""
        m_OccPenInd = ""
        m_StartDec = ""
        m_Stay183DaysOrMore = ""
        m_StayLessThan183Days = ""
        m_InOutUK = ""
        m_EEACitizen = ""
        m_EPM6 = ""
        m_P45TaxCode = ""
        m_P45BasisNonCumulative = ""
        m_P45TotalPay = ""
        m_P45TotalTax = ""
        m_P45LeavingDate = ""
        m_StartingForm = ""
        m_regPayAmount = ""
        m_IsRegHours = ""
        m_RegNoHours = ""
        m_RegHourRate = ""
        m_IsRegDays = ""
        m_RegNoDays = ""
        m_RegDayRate = ""
        m_TaxWkOfApptOfDirector = ""
        m_SCON = ""
        m_AECat = ""
        m_AEStat = ""
        m_AEEnrolementDate = ""
        m_AEOptOutDate = ""
        m_AEOptOutFormSub = ""
        m_AEOptOutRef = ""
        m_AECalcBasis = ""
        m_AEEmployeeCont = ""
        m_AEEmployeeContAmt = ""
        m_AETaxRelief = ""
        m_AECalcBasisEmp = ""
        m_AEEmployerCont = ""
        m_AEEmployerContAmt = ""

        m_PFTDTaxYearEndDate = ""
        m_PFTDGross = ""
        m_PFTDTax = ""
        m_PFTDNILetter = ""
        m_PFTDGrossForNI = ""
        m_PFTDLEL = ""
        m_PFTDLELToPT = ""
        m_PFTDPTToUEL = ""
        m_PFTDEmployerNI = ""
        m_PFTDEmployeeNI = ""
        m_PFTDSMP = ""
        m_PFTDSPP = ""
        m_PFTDSAP = ""
        m_PFTDShPP = ""
        m_PFTDSL = ""
        m_PFTDBenTaxedViaPR = ""
        m_PFTDEmpeePenContsUPNA = ""
        m_PFTDEmpeePenContsNUPNA = ""

        m_slPlanType = ""
        m_DEA = ""
        m_DEARate = ""

        m_RegTxblAmt = ""
        m_RegNonTxblAmt = ""
        ' With RegPaytTyp back at "", FlexiblyAccPensRight reads "0" after Clear.
        m_RegPaytTyp = ""
        m_BenTaxedViaPR = ""
        m_ExternalEmployeeRef = ""
        m_PostGradLoan = ""
        m_StrPostGradLoan = ""

        ' These two PFTD fields are reset here, apart from the rest of their block. The position
        ' does not matter, because nothing reads the fields before SetOrigs below.
        m_PFTDPGLoan = ""
        m_PFTDDRIncome = ""
        m_OffPRWrkr = ""

        m_PFTDSPBP = ""
        m_PFTDSNCP = ""
        m_PNonNICTermPayt = ""
        m_Email = ""
        m_EmailPaySlip = ""
        m_EmailPassword = ""
        ' This is the last reset. A field added to the class needs a reset here, a copy in
        ' SetOrigs and, if it should count, a test in IsBlank. Without the first two, it keeps its
        ' value across Clear and stays out of the baseline.
        m_WorkPlacePC = ""

        ' This must run after the resets above. Called earlier, the originals would keep the old
        ' values, and the cleared record would report every reset field as touched.
        SetOrigs()
    End Sub
    
    ''' <summary>
    ''' This copies every current m_ value into its o_ twin, so all Touched_ properties read False
    ''' until the next edit. It makes the current values the baseline for change detection.
    ''' </summary>
    Public Sub SetOrigs()
        ' Strings are immutable in .NET, so copying the reference is enough. A later setter call
        ' replaces the m_ field and leaves this o_ copy as it is.
        Me.o_empID = m_empID
        ' ID is a Long, so Touched_ID compares numbers, not text.
        Me.o_ID = m_ID
        ' PRID is copied as a number, like ID.
        Me.o_PRID = m_PRID
        Me.o_PaymentToNonInd = m_PaymentToNonInd
        Me.o_Ttl = m_Ttl
        Me.o_Fore1 = m_Fore1
        Me.o_Fore2 = m_Fore2
        Me.o_Initials = m_Initials
        Me.o_Sur = m_Sur
        Me.o_Gender = m_Gender
        Me.o_BirthDate = m_BirthDate
        Me.o_NINO = m_NINO
        Me.o_PayId = m_PayId
        Me.o_PassportNumber = m_PassportNumber
        Me.o_Line1 = m_Line1
        Me.o_Line2 = m_Line2
        Me.o_Line3 = m_Line3
        Me.o_Line4 = m_Line4
        Me.o_UKPostcode = m_UKPostcode
        Me.o_ForeignCountry = m_ForeignCountry
        Me.o_PrtnrTtl = m_PrtnrTtl
        Me.o_PrtnrFore1 = m_PrtnrFore1
        Me.o_PrtnrFore2 = m_PrtnrFore2
        Me.o_PrtnrInitials = m_PrtnrInitials
        Me.o_PrtnrSur = m_PrtnrSur
        Me.o_PrtnrBirthDate = m_PrtnrBirthDate
        Me.o_PrtnrNINO = m_PrtnrNINO
        Me.o_TaxCode = m_TaxCode
        Me.o_BasisNonCumulative = m_BasisNonCumulative
        Me.o_IncBHC = m_IncBHC
        Me.o_OrigSortCode = m_OrigSortCode
        Me.o_RecSortCode = m_RecSortCode
        Me.o_NILetter = m_NILetter
        Me.o_StudentLoan = m_StudentLoan
        Me.o_SrtrStudentLoan = m_SrtrStudentLoan
        Me.o_PayFreq = m_PayFreq
        Me.o_HoursWorked = m_HoursWorked
        Me.o_IsDirector = m_IsDirector
        Me.o_DirectorsNIC = m_DirectorsNIC
        Me.o_ApptOfDirector = m_ApptOfDirector
        Me.o_NoStarter = m_NoStarter
        Me.o_StartDate = m_StartDate
        Me.o_LeavingDateSubmitted = m_LeavingDateSubmitted
        Me.o_LeavingDate = m_LeavingDate
        Me.o_Bereaved = m_Bereaved
        ' o_Amount is the baseline for Old_Amount and Touched_Amount, the partners of
        ' occPenAmount.
        Me.o_Amount = m_Amount
        Me.o_Notes = m_Notes
        Me.o_OccPenInd = m_OccPenInd
        Me.o_StartDec = m_StartDec
        Me.o_Stay183DaysOrMore = m_Stay183DaysOrMore
        Me.o_StayLessThan183Days = m_StayLessThan183Days
        Me.o_InOutUK = m_InOutUK
        Me.o_EEACitizen = m_EEACitizen
        Me.o_EPM6 = m_EPM6
        Me.o_P45TaxCode = m_P45TaxCode
        Me.o_P45BasisNonCumulative = m_P45BasisNonCumulative
        Me.o_P45TotalPay = m_P45TotalPay
        Me.o_P45TotalTax = m_P45TotalTax
        Me.o_P45LeavingDate = m_P45LeavingDate
        Me.o_StartingForm = m_StartingForm
        Me.o_regPayAmount = m_regPayAmount
        Me.o_IsRegHours = m_IsRegHours
        Me.o_RegNoHours = m_RegNoHours
        Me.o_RegHourRate = m_RegHourRate
        Me.o_IsRegDays = m_IsRegDays
        Me.o_RegNoDays = m_RegNoDays
        Me.o_RegDayRate = m_RegDayRate
        Me.o_TaxWkOfApptOfDirector = m_TaxWkOfApptOfDirector
        Me.o_SCON = m_SCON
        Me.o_AECat = m_AECat
        Me.o_AEStat = m_AEStat
        Me.o_AEEnrolementDate = m_AEEnrolementDate
        Me.o_AEOptOutDate = m_AEOptOutDate
        Me.o_AEOptOutFormSub = m_AEOptOutFormSub
        Me.o_AEOptOutRef = m_AEOptOutRef
        Me.o_AECalcBasis = m_AECalcBasis
        Me.o_AEEmployeeCont = m_AEEmployeeCont
        Me.o_AEEmployeeContAmt = m_AEEmployeeContAmt
        Me.o_AETaxRelief = m_AETaxRelief
        Me.o_AECalcBasisEmp = m_AECalcBasisEmp
        Me.o_AEEmployerCont = m_AEEmployerCont
        Me.o_AEEmployerContAmt = m_AEEmployerContAmt

        ' The PFTD originals are copied as one block, including PFTDPGLoan and PFTDDRIncome, which
        ' Clear resets further down.
        Me.o_PFTDTaxYearEndDate = m_PFTDTaxYearEndDate
        Me.o_PFTDGross = m_PFTDGross
        Me.o_PFTDTax = m_PFTDTax
        Me.o_PFTDNILetter = m_PFTDNILetter
        Me.o_PFTDGrossForNI = m_PFTDGrossForNI
        Me.o_PFTDLEL = m_PFTDLEL
        Me.o_PFTDLELToPT = m_PFTDLELToPT
        Me.o_PFTDPTToUEL = m_PFTDPTToUEL
        Me.o_PFTDEmployerNI = m_PFTDEmployerNI
        Me.o_PFTDEmployeeNI = m_PFTDEmployeeNI
        Me.o_PFTDSMP = m_PFTDSMP
        Me.o_PFTDSPP = m_PFTDSPP
        Me.o_PFTDSAP = m_PFTDSAP
        Me.o_PFTDShPP = m_PFTDShPP
        Me.o_PFTDSL = m_PFTDSL
        Me.o_PFTDBenTaxedViaPR = m_PFTDBenTaxedViaPR
        Me.o_PFTDEmpeePenContsUPNA = m_PFTDEmpeePenContsUPNA
        Me.o_PFTDEmpeePenContsNUPNA = m_PFTDEmpeePenContsNUPNA
        Me.o_PFTDPGLoan = m_PFTDPGLoan
        Me.o_PFTDDRIncome = m_PFTDDRIncome

        Me.o_slPlanType = m_slPlanType
        Me.o_DEA = m_DEA
        Me.o_DEARate = m_DEARate

        Me.o_RegTxblAmt = m_RegTxblAmt
        Me.o_RegNonTxblAmt = m_RegNonTxblAmt
        ' Only RegPaytTyp gets a baseline here. FlexiblyAccPensRight has no o_ field, so its Old_
        ' and Touched_ partners cannot report an edit.
        Me.o_RegPaytTyp = m_RegPaytTyp
        Me.o_BenTaxedViaPR = m_BenTaxedViaPR
        Me.o_ExternalEmployeeRef = m_ExternalEmployeeRef
        Me.o_PostGradLoan = m_PostGradLoan
        Me.o_StrPostGradLoan = m_StrPostGradLoan
        Me.o_OffPRWrkr = m_OffPRWrkr
        Me.o_PFTDSPBP = m_PFTDSPBP
        Me.o_PFTDSNCP = m_PFTDSNCP
        Me.o_PNonNICTermPayt = m_PNonNICTermPayt
        Me.o_Email = m_Email
        Me.o_EmailPaySlip = m_EmailPaySlip
        Me.o_EmailPassword = m_EmailPassword
        ' Last copy. Once SetOrigs returns, every Touched_ property reads False until a setter
        ' stores a different value.
        Me.o_WorkPlacePC = m_WorkPlacePC
    End Sub
    
#End Region
End Class
