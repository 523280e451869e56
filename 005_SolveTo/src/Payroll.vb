''' <summary>
''' Holds one employer payroll record (office and tax references, sender credentials, contact
''' details, employer address and several flag and date values) and tracks which values changed
''' since a baseline. Every value has a current m_ field and an o_ baseline twin; the Old_
''' properties read the baseline and the Touched_ properties compare it with the current value. Both
''' constructors run InitNew, which calls Clear to empty every field, optionally fills test values,
''' then calls SetOrigs to take the baseline before setting senderType to "Employer". A caller loads
''' or edits values through the setters, reads the Touched_ properties to see what changed, then
''' calls SetOrigs so the saved values become the new baseline. HMRCPAYERef, Address, FullAddress
''' and IsBlank are computed from the current values on every read and store nothing.
''' </summary>
Public Class Payroll
#Region "Properties"
    ''' <summary>
    ''' Each m_ field holds the current value and its o_ twin holds the value captured by the last
    ''' SetOrigs.
    ''' </summary>
    Protected m_ID As Long
    ''' <summary>
    ''' The o_ fields are written only by SetOrigs and never by the setters, so however often a
    ''' current value changes, its twin keeps the value from the last baseline.
    ''' </summary>
    Protected o_ID As Long
    Protected m_payrollName As String
    Protected o_payrollName As String
    Protected m_HMRCOfficeName As String
    Protected o_HMRCOfficeName As String
    Protected m_HMRCOfficeNo As String
    Protected o_HMRCOfficeNo As String
    Protected m_HMRCOfficeRef As String
    Protected o_HMRCOfficeRef As String
    Protected m_TaxRef As String
    Protected o_TaxRef As String
    Protected m_SelfAssUnTaxRef As String
    Protected o_SelfAssUnTaxRef As String
    Protected m_CorpTaxRef As String
    Protected o_CorpTaxRef As String
    Protected m_senderType As String
    Protected o_senderType As String
    ''' <summary>
    ''' Like every other field, the sender password is held as text, copied into its baseline by
    ''' SetOrigs and compared by its Touched_ property.
    ''' </summary>
    Protected m_SenderPassword As String
    Protected o_SenderPassword As String
    Protected m_SenderID As String
    Protected o_SenderID As String
    Protected m_ContactTtl As String
    Protected o_ContactTtl As String
    Protected m_ContactFore1 As String
    Protected o_ContactFore1 As String
    Protected m_ContactFore2 As String
    Protected o_ContactFore2 As String
    Protected m_ContactSur As String
    Protected o_ContactSur As String
    Protected m_contactTelNo As String
    Protected o_contactTelNo As String
    Protected m_empName As String
    Protected o_empName As String
    Protected m_empAddress1 As String
    Protected o_empAddress1 As String
    Protected m_empAddress2 As String
    Protected o_empAddress2 As String
    Protected m_empAddress3 As String
    Protected o_empAddress3 As String
    Protected m_empAddress4 As String
    Protected o_empAddress4 As String
    Protected m_empPostcode As String
    Protected o_empPostcode As String
    ''' <summary>
    ''' This and the other date fields (CurrTaxYrEndDate, DateCeased) are plain strings that the
    ''' class never parses, so two spellings of the same date compare as different and report as
    ''' touched.
    ''' </summary>
    Protected m_defDate As String
    Protected o_defDate As String
    ''' <summary>
    ''' The only Boolean pair. It would start False, but InitNew, which both constructors run, sets
    ''' it to True before the baseline is taken.
    ''' </summary>
    Protected m_DoNotSubmit As Boolean
    Protected o_DoNotSubmit As Boolean
    Protected m_CurrTaxYrEndDate As String
    Protected o_CurrTaxYrEndDate As String
    ''' <summary>
    ''' Ceased and the fields after it are strings, not Booleans, so IsBlank counts any text in
    ''' them, even a value meaning no such as "N", as filled in.
    ''' </summary>
    Protected m_Ceased As String
    Protected o_Ceased As String
    Protected m_DateCeased As String
    Protected o_DateCeased As String
    Protected m_EAApplicable As String
    Protected o_EAApplicable As String
    Protected m_EAClaimed As String
    Protected o_EAClaimed As String
    Protected m_ALConCompLevyAll As String
    Protected o_ALConCompLevyAll As String
    Protected m_ALNotReq As String
    Protected o_ALNotReq As String
    Protected m_SmallEmpStatRecRate As String
    Protected o_SmallEmpStatRecRate As String

    Public Property ID As Long
        Get
            Return m_ID
        End Get
        Set(ByVal Value As Long)
            ' No range check: zero or a negative ID is stored as given, and IsBlank only treats an
            ' ID above zero as making the record non-blank.
            m_ID = Value
        End Set
    End Property
    Public ReadOnly Property Old_ID As Long
        Get
            ' On a new record this is 0, because Clear sets the ID to 0 and then takes the
            ' baseline.
            Return o_ID
        End Get
    End Property

    Public ReadOnly Property Touched_ID As Boolean
        Get
            ' True when the current value differs from the baseline taken by the last SetOrigs.
            Return o_ID <> m_ID
        End Get
    End Property
    Public Property payrollName As String
        Get
            Return m_payrollName
        End Get
        Set(ByVal Value As String)
            ' Nothing is accepted; the Touched_ comparisons, IsBlank and the & joins in Address
            ' all treat it like "".
            m_payrollName = Value
        End Set
    End Property
    Public ReadOnly Property Old_payrollName As String
        Get
            Return o_payrollName
        End Get
    End Property

    Public ReadOnly Property Touched_payrollName As Boolean
        Get
            ' As with every string Touched_ property, VB string comparison treats Nothing and ""
            ' as equal, so changing one to the other is not reported.
            Return o_payrollName <> m_payrollName
        End Get
    End Property
    Public Property HMRCOfficeName As String
        Get
            Return m_HMRCOfficeName
        End Get
        Set(ByVal Value As String)
            m_HMRCOfficeName = Value
        End Set
    End Property
    Public ReadOnly Property Old_HMRCOfficeName As String
        Get
            Return o_HMRCOfficeName
        End Get
    End Property

    Public ReadOnly Property Touched_HMRCOfficeName As Boolean
        Get
            Return o_HMRCOfficeName <> m_HMRCOfficeName
        End Get
    End Property
    Public Property HMRCOfficeNo As String
        Get
            Return m_HMRCOfficeNo
        End Get
        Set(ByVal Value As String)
            ' HMRCPAYERef is computed on every read, so a new office number shows in it at once
            ' without any extra call.
            m_HMRCOfficeNo = Value
        End Set
    End Property
    Public ReadOnly Property Old_HMRCOfficeNo As String
        Get
            Return o_HMRCOfficeNo
        End Get
    End Property

    Public ReadOnly Property Touched_HMRCOfficeNo As Boolean
        Get
            ' HMRCPAYERef has no Touched_ property of its own; a change to it shows up only
            ' through this property or Touched_HMRCOfficeRef.
            Return o_HMRCOfficeNo <> m_HMRCOfficeNo
        End Get
    End Property
    Public Property HMRCOfficeRef As String
        Get
            Return m_HMRCOfficeRef
        End Get
        Set(ByVal Value As String)
            m_HMRCOfficeRef = Value
        End Set
    End Property
    Public ReadOnly Property Old_HMRCOfficeRef As String
        Get
            Return o_HMRCOfficeRef
        End Get
    End Property

    Public ReadOnly Property Touched_HMRCOfficeRef As Boolean
        Get
            Return o_HMRCOfficeRef <> m_HMRCOfficeRef
        End Get
    End Property
    ''' <summary>
    ''' HMRCOfficeNo/HMRCOfficeRef
    ''' </summary>
    Public ReadOnly Property HMRCPAYERef As String
        Get
            ' Office number "123" and reference "AB456" give "123/AB456". With either part empty
            ' no slash is added, so "123" alone stays "123" and both empty give "". VB string
            ' comparison treats Nothing as "", so a Nothing part acts like an empty one.
            Return m_HMRCOfficeNo & IIf(m_HMRCOfficeNo <> "" And m_HMRCOfficeRef <> "", "/", "") & m_HMRCOfficeRef
        End Get
    End Property
    Public Property TaxRef As String
        Get
            Return m_TaxRef
        End Get
        Set(ByVal Value As String)
            ' The setter trims and checks nothing, so spaces or a mistyped format are kept and
            ' counted by IsBlank as filled in.
            m_TaxRef = Value
        End Set
    End Property
    Public ReadOnly Property Old_TaxRef As String
        Get
            Return o_TaxRef
        End Get
    End Property

    Public ReadOnly Property Touched_TaxRef As Boolean
        Get
            Return o_TaxRef <> m_TaxRef
        End Get
    End Property
    Public Property SelfAssUnTaxRef As String
        Get
            Return m_SelfAssUnTaxRef
        End Get
        Set(ByVal Value As String)
            m_SelfAssUnTaxRef = Value
        End Set
    End Property
    Public ReadOnly Property Old_SelfAssUnTaxRef As String
        Get
            Return o_SelfAssUnTaxRef
        End Get
    End Property

    Public ReadOnly Property Touched_SelfAssUnTaxRef As Boolean
        Get
            Return o_SelfAssUnTaxRef <> m_SelfAssUnTaxRef
        End Get
    End Property
    Public Property CorpTaxRef As String
        Get
            Return m_CorpTaxRef
        End Get
        Set(ByVal Value As String)
            m_CorpTaxRef = Value
        End Set
    End Property
    Public ReadOnly Property Old_CorpTaxRef As String
        Get
            Return o_CorpTaxRef
        End Get
    End Property

    Public ReadOnly Property Touched_CorpTaxRef As Boolean
        Get
            Return o_CorpTaxRef <> m_CorpTaxRef
        End Get
    End Property

    Public Property senderType As String
        Get
            Return m_senderType
        End Get
        Set(ByVal Value As String)
            ' Setting "Employer" here on a new record still leaves Touched_senderType True,
            ' because the baseline from InitNew is "" until SetOrigs is called again.
            m_senderType = Value
        End Set
    End Property
    Public ReadOnly Property Old_senderType As String
        Get
            Return o_senderType
        End Get
    End Property

    Public ReadOnly Property Touched_senderType As Boolean
        Get
            ' For a record left at the "Employer" default, only a later SetOrigs call turns this
            ' False.
            Return o_senderType <> m_senderType
        End Get
    End Property
    Public Property SenderPassword As String
        Get
            Return m_SenderPassword
        End Get
        Set(ByVal Value As String)
            ' Overwriting the test password makes it touched, yet IsBlank(True) still ignores this
            ' field whatever it holds, not only the test value.
            m_SenderPassword = Value
        End Set
    End Property
    Public ReadOnly Property Old_SenderPassword As String
        Get
            Return o_SenderPassword
        End Get
    End Property

    Public ReadOnly Property Touched_SenderPassword As Boolean
        Get
            Return o_SenderPassword <> m_SenderPassword
        End Get
    End Property
    Public Property SenderID As String
        Get
            Return m_SenderID
        End Get
        Set(ByVal Value As String)
            ' As with the password, IsBlank(True) skips this field for any value, so a record with
            ' only a real sender ID still counts as blank in test mode.
            m_SenderID = Value
        End Set
    End Property
    Public ReadOnly Property Old_SenderID As String
        Get
            Return o_SenderID
        End Get
    End Property

    Public ReadOnly Property Touched_SenderID As Boolean
        Get
            Return o_SenderID <> m_SenderID
        End Get
    End Property

    Public Property ContactTtl As String
        Get
            Return m_ContactTtl
        End Get
        Set(ByVal Value As String)
            ' Title, forenames, surname and phone number are kept apart with no combined name
            ' property, and IsBlank counts each one on its own.
            m_ContactTtl = Value
        End Set
    End Property
    Public ReadOnly Property Old_ContactTtl As String
        Get
            Return o_ContactTtl
        End Get
    End Property

    Public ReadOnly Property Touched_ContactTtl As Boolean
        Get
            Return o_ContactTtl <> m_ContactTtl
        End Get
    End Property

    Public Property ContactFore1 As String
        Get
            Return m_ContactFore1
        End Get
        Set(ByVal Value As String)
            m_ContactFore1 = Value
        End Set
    End Property
    Public ReadOnly Property Old_ContactFore1 As String
        Get
            Return o_ContactFore1
        End Get
    End Property

    Public ReadOnly Property Touched_ContactFore1 As Boolean
        Get
            Return o_ContactFore1 <> m_ContactFore1
        End Get
    End Property
    Public Property ContactFore2 As String
        Get
            Return m_ContactFore2
        End Get
        Set(ByVal Value As String)
            ' Empty middle forename is normal; IsBlank counts this only when it holds text.
            m_ContactFore2 = Value
        End Set
    End Property
    Public ReadOnly Property Old_ContactFore2 As String
        Get
            Return o_ContactFore2
        End Get
    End Property

    Public ReadOnly Property Touched_ContactFore2 As Boolean
        Get
            Return o_ContactFore2 <> m_ContactFore2
        End Get
    End Property
    Public Property ContactSur As String
        Get
            Return m_ContactSur
        End Get
        Set(ByVal Value As String)
            m_ContactSur = Value
        End Set
    End Property
    Public ReadOnly Property Old_ContactSur As String
        Get
            Return o_ContactSur
        End Get
    End Property

    Public ReadOnly Property Touched_ContactSur As Boolean
        Get
            Return o_ContactSur <> m_ContactSur
        End Get
    End Property
    Public Property contactTelNo As String
        Get
            Return m_contactTelNo
        End Get
        Set(ByVal Value As String)
            ' Held as text, so leading zeros and spacing are kept exactly as entered.
            m_contactTelNo = Value
        End Set
    End Property
    Public ReadOnly Property Old_contactTelNo As String
        Get
            Return o_contactTelNo
        End Get
    End Property

    Public ReadOnly Property Touched_contactTelNo As Boolean
        Get
            Return o_contactTelNo <> m_contactTelNo
        End Get
    End Property
    Public Property empName As String
        Get
            Return m_empName
        End Get
        Set(ByVal Value As String)
            ' The employer name is the first line of both Address and FullAddress.
            m_empName = Value
        End Set
    End Property
    Public ReadOnly Property Old_empName As String
        Get
            Return o_empName
        End Get
    End Property

    Public ReadOnly Property Touched_empName As Boolean
        Get
            Return o_empName <> m_empName
        End Get
    End Property
    Public Property empAddress1 As String
        Get
            Return m_empAddress1
        End Get
        Set(ByVal Value As String)
            ' An empty address line leaves no blank line in Address or FullAddress, because each
            ' join skips empty parts.
            m_empAddress1 = Value
        End Set
    End Property
    Public ReadOnly Property Old_empAddress1 As String
        Get
            Return o_empAddress1
        End Get
    End Property

    Public ReadOnly Property Touched_empAddress1 As Boolean
        Get
            Return o_empAddress1 <> m_empAddress1
        End Get
    End Property
    Public Property empAddress2 As String
        Get
            Return m_empAddress2
        End Get
        Set(ByVal Value As String)
            m_empAddress2 = Value
        End Set
    End Property
    Public ReadOnly Property Old_empAddress2 As String
        Get
            Return o_empAddress2
        End Get
    End Property

    Public ReadOnly Property Touched_empAddress2 As Boolean
        Get
            Return o_empAddress2 <> m_empAddress2
        End Get
    End Property
    Public Property empAddress3 As String
        Get
            Return m_empAddress3
        End Get
        Set(ByVal Value As String)
            m_empAddress3 = Value
        End Set
    End Property
    Public ReadOnly Property Old_empAddress3 As String
        Get
            Return o_empAddress3
        End Get
    End Property

    Public ReadOnly Property Touched_empAddress3 As Boolean
        Get
            Return o_empAddress3 <> m_empAddress3
        End Get
    End Property
    Public Property empAddress4 As String
        Get
            Return m_empAddress4
        End Get
        Set(ByVal Value As String)
            m_empAddress4 = Value
        End Set
    End Property
    Public ReadOnly Property Old_empAddress4 As String
        Get
            Return o_empAddress4
        End Get
    End Property

    Public ReadOnly Property Touched_empAddress4 As Boolean
        Get
            Return o_empAddress4 <> m_empAddress4
        End Get
    End Property
    Public Property empPostcode As String
        Get
            Return m_empPostcode
        End Get
        Set(ByVal Value As String)
            ' The postcode appears in FullAddress only; Address stops at the fourth address line.
            m_empPostcode = Value
        End Set
    End Property
    Public ReadOnly Property Old_empPostcode As String
        Get
            Return o_empPostcode
        End Get
    End Property

    Public ReadOnly Property Touched_empPostcode As Boolean
        Get
            Return o_empPostcode <> m_empPostcode
        End Get
    End Property

    Public ReadOnly Property Address As String
        Get
            ' The first condition compares two empty literals, so it is always False and no line
            ' break ever comes before the name.
            Dim mRet As String = "" & IIf("" <> "" And m_empName <> "", vbCrLf, "") & m_empName
            mRet &= IIf(mRet <> "" And m_empAddress1 <> "", vbCrLf, "") & m_empAddress1
            mRet &= IIf(mRet <> "" And m_empAddress2 <> "", vbCrLf, "") & m_empAddress2
            mRet &= IIf(mRet <> "" And m_empAddress3 <> "", vbCrLf, "") & m_empAddress3
            mRet &= IIf(mRet <> "" And m_empAddress4 <> "", vbCrLf, "") & m_empAddress4
            ' The result never ends with a break, and all parts empty give "".
            Return mRet
        End Get
    End Property
    Public ReadOnly Property FullAddress As String
        Get
            ' Built the same way as Address, so the two always agree up to the fourth address
            ' line.
            Dim mRet As String = "" & IIf("" <> "" And m_empName <> "", vbCrLf, "") & m_empName
            mRet &= IIf(mRet <> "" And m_empAddress1 <> "", vbCrLf, "") & m_empAddress1
            mRet &= IIf(mRet <> "" And m_empAddress2 <> "", vbCrLf, "") & m_empAddress2
            mRet &= IIf(mRet <> "" And m_empAddress3 <> "", vbCrLf, "") & m_empAddress3
            mRet &= IIf(mRet <> "" And m_empAddress4 <> "", vbCrLf, "") & m_empAddress4
            ' This is the only difference from Address: the postcode goes on its own line under
            ' the same rule.
            mRet &= IIf(mRet <> "" And m_empPostcode <> "", vbCrLf, "") & m_empPostcode
            Return mRet
        End Get
    End Property
    Public Property defDate As String
        Get
            Return m_defDate
        End Get
        Set(ByVal Value As String)
            ' No date parsing or check; any text is stored.
            m_defDate = Value
        End Set
    End Property
    Public ReadOnly Property Old_defDate As String
        Get
            Return o_defDate
        End Get
    End Property

    Public ReadOnly Property Touched_defDate As Boolean
        Get
            ' A textual comparison, so reformatting the same date still counts as a change.
            Return o_defDate <> m_defDate
        End Get
    End Property
    ''' <summary>
    ''' This flag is a Boolean, so it has no empty state. Clear and InitNew both leave it True.
    ''' </summary>
    Public Property DoNotSubmit As Boolean
        Get
            Return m_DoNotSubmit
        End Get
        Set(ByVal Value As Boolean)
            ' The setter never touches the baseline, so setting False on a new record makes
            ' Touched_DoNotSubmit True.
            m_DoNotSubmit = Value
        End Set
    End Property
    Public ReadOnly Property Old_DoNotSubmit As Boolean
        Get
            Return o_DoNotSubmit
        End Get
    End Property

    Public ReadOnly Property Touched_DoNotSubmit As Boolean
        Get
            ' False on a fresh record, because InitNew sets True before SetOrigs copies it into
            ' the baseline.
            Return o_DoNotSubmit <> m_DoNotSubmit
        End Get
    End Property

    Public Property CurrTaxYrEndDate As String
        Get
            Return m_CurrTaxYrEndDate
        End Get
        Set(ByVal Value As String)
            ' Another unparsed date string; IsBlank counts it as filled in whenever it holds any
            ' text.
            m_CurrTaxYrEndDate = Value
        End Set
    End Property
    Public ReadOnly Property Old_CurrTaxYrEndDate As String
        Get
            Return o_CurrTaxYrEndDate
        End Get
    End Property
    Public ReadOnly Property Touched_CurrTaxYrEndDate As Boolean
        Get
            Return o_CurrTaxYrEndDate <> m_CurrTaxYrEndDate
        End Get
    End Property

    Public Property Ceased As String
        Get
            Return m_Ceased
        End Get
        Set(ByVal Value As String)
            m_Ceased = Value
        End Set
    End Property
    Public ReadOnly Property Old_Ceased As String
        Get
            Return o_Ceased
        End Get
    End Property

    Public ReadOnly Property Touched_Ceased As Boolean
        Get
            ' The operands are in the reverse order from the earlier Touched_ properties, which
            ' gives the same result because <> is symmetric.
            Return m_Ceased <> o_Ceased
        End Get
    End Property

    Public Property DateCeased As String
        Get
            Return m_DateCeased
        End Get
        Set(ByVal Value As String)
            ' No link to Ceased is enforced: either can be set, cleared or touched without the
            ' other.
            m_DateCeased = Value
        End Set
    End Property
    Public ReadOnly Property Old_DateCeased As String
        Get
            Return o_DateCeased
        End Get
    End Property
    Public ReadOnly Property Touched_DateCeased As Boolean
        Get
            Return m_DateCeased <> o_DateCeased
        End Get
    End Property

    Public Property EAApplicable As String
        Get
            Return m_EAApplicable
        End Get
        Set(ByVal Value As String)
            ' Nothing ties this to EAClaimed; each is stored, compared and counted on its own.
            m_EAApplicable = Value
        End Set
    End Property
    Public ReadOnly Property Old_EAApplicable As String
        Get
            Return o_EAApplicable
        End Get
    End Property

    Public ReadOnly Property Touched_EAApplicable As Boolean
        Get
            Return m_EAApplicable <> o_EAApplicable
        End Get
    End Property

    Public Property EAClaimed As String
        Get
            Return m_EAClaimed
        End Get
        Set(ByVal Value As String)
            m_EAClaimed = Value
        End Set
    End Property
    Public ReadOnly Property Old_EAClaimed As String
        Get
            Return o_EAClaimed
        End Get
    End Property

    Public ReadOnly Property Touched_EAClaimed As Boolean
        Get
            Return m_EAClaimed <> o_EAClaimed
        End Get
    End Property

    Public Property ALConCompLevyAll As String
        Get
            Return m_ALConCompLevyAll
        End Get
        Set(ByVal Value As String)
            ' Free text like the other flag fields, so any non-empty value, whatever its meaning,
            ' makes IsBlank return False.
            m_ALConCompLevyAll = Value
        End Set
    End Property
    Public ReadOnly Property Old_ALConCompLevyAll As String
        Get
            Return o_ALConCompLevyAll
        End Get
    End Property

    Public ReadOnly Property Touched_ALConCompLevyAll As Boolean
        Get
            Return m_ALConCompLevyAll <> o_ALConCompLevyAll
        End Get
    End Property

    Public Property ALNotReq As String
        Get
            Return m_ALNotReq
        End Get
        Set(ByVal Value As String)
            ' Stored as given; no check against ALConCompLevyAll.
            m_ALNotReq = Value
        End Set
    End Property
    Public ReadOnly Property Old_ALNotReq As String
        Get
            Return o_ALNotReq
        End Get
    End Property

    Public ReadOnly Property Touched_ALNotReq As Boolean
        Get
            Return m_ALNotReq <> o_ALNotReq
        End Get
    End Property
    Public Property SmallEmpStatRecRate As String
        Get
            Return m_SmallEmpStatRecRate
        End Get
        Set(ByVal Value As String)
            ' Kept as a string, so any rate text is stored without numeric parsing.
            m_SmallEmpStatRecRate = Value
        End Set
    End Property
    Public ReadOnly Property Old_SmallEmpStatRecRate As String
        Get
            Return o_SmallEmpStatRecRate
        End Get
    End Property

    Public ReadOnly Property Touched_SmallEmpStatRecRate As Boolean
        Get
            ' Compared as text: "3" and "3.0" report as touched even though they read as the same
            ' number.
            Return m_SmallEmpStatRecRate <> o_SmallEmpStatRecRate
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Builds a non-test record with DoNotSubmit True, senderType "Employer" and every other field
    ''' empty.
    ''' </summary>
    Public Sub New()
        ' InitNew runs with TestMode False, so no test values are filled in and the baseline holds
        ' empty strings and DoNotSubmit True.
        InitNew()
    End Sub

    ''' <summary>
    ''' With TestMode True the record starts with fixed test office and sender values, already taken
    ''' as the baseline.
    ''' </summary>
    Public Sub New(ByVal TestMode As Boolean)
        ' With TestMode False this behaves exactly like the constructor without arguments.
        InitNew(TestMode)
    End Sub

    ''' <summary>
    ''' All interesting fields are blank
    ''' </summary>
    Public ReadOnly Property IsBlank(Optional ByVal TestMode As Boolean = False) As Boolean
        Get
            ' Counts filled fields, and one is enough to make the record non-blank. With TestMode
            ' True, the fields that test mode pre-fills are left out of the count.
            Dim cntr As Integer = 0
            ' Any positive ID means the record is never blank, whatever its fields hold. An ID of
            ' zero or below falls through to the field checks.
            If m_ID > 0 Then
                ' Returning here skips the field count entirely. An ID of 5 with every field empty
                ' is not blank.
                Return False
            End If
            If m_ID > 0 Then cntr += 1
            ' Nothing and "" both count as empty here, and so does any field left as Clear set it.
            If m_payrollName <> "" Then cntr += 1
            If m_HMRCOfficeName <> "" Then cntr += 1
            ' In test mode the office number and reference are skipped because InitNew(True) fills
            ' them with fixed test values. Without this a fresh test record would never count as
            ' blank. The same holds for the sender credentials below.
            If Not TestMode Then
                If m_HMRCOfficeNo <> "" Then cntr += 1
                If m_HMRCOfficeRef <> "" Then cntr += 1
            End If
            ' Each reference field counts as filled in whenever it holds any text, even one space.
            If m_TaxRef <> "" Then cntr += 1
            If m_SelfAssUnTaxRef <> "" Then cntr += 1
            If m_CorpTaxRef <> "" Then cntr += 1
            ' "Employer" is the default InitNew gives every record, so only some other non-empty
            ' sender type counts as filled in.
            If m_senderType <> "" And m_senderType <> "Employer" Then cntr += 1
            If Not TestMode Then
                If m_SenderPassword <> "" Then cntr += 1
                If m_SenderID <> "" Then cntr += 1
            End If
            If m_ContactTtl <> "" Then cntr += 1
            If m_ContactFore1 <> "" Then cntr += 1
            If m_ContactFore2 <> "" Then cntr += 1
            If m_ContactSur <> "" Then cntr += 1
            If m_contactTelNo <> "" Then cntr += 1
            If m_empName <> "" Then cntr += 1
            If m_empAddress1 <> "" Then cntr += 1
            If m_empAddress2 <> "" Then cntr += 1
            If m_empAddress3 <> "" Then cntr += 1
            If m_empAddress4 <> "" Then cntr += 1
            If m_empPostcode <> "" Then cntr += 1
            ' Date fields are checked as text only, so any non-empty string counts.
            If m_defDate <> "" Then cntr += 1
            If m_CurrTaxYrEndDate <> "" Then cntr += 1
            If m_Ceased <> "" Then cntr += 1
            If m_DateCeased <> "" Then cntr += 1
            If m_EAApplicable <> "" Then cntr += 1
            If m_EAClaimed <> "" Then cntr += 1
            If m_ALConCompLevyAll <> "" Then cntr += 1
            If m_ALNotReq <> "" Then cntr += 1
            If m_SmallEmpStatRecRate <> "" Then cntr += 1
            ' DoNotSubmit is not counted, so a record whose only change is that flag still reports
            ' blank.
            If cntr > 0 Then Return False
            ' Reached only when no counted field holds text; a record that only has DoNotSubmit
            ' changed, or only the test values with TestMode True, gets here.
            Return True
        End Get
    End Property

    Public Sub InitNew(Optional ByVal TestMode As Boolean = False)
        ' Clear resets every field, sets DoNotSubmit to True and takes a baseline, so the test
        ' values must be set after it or they would be wiped.
        Clear()
        ' Only when TestMode is True; otherwise the fields keep the empty values Clear gave them.
        If TestMode Then
            m_HMRCOfficeNo = "564"
            ' IsBlank(True) does not count these test values, nor the sender values below.
            m_HMRCOfficeRef = "A564"
            ' The sender values are set next to the office values so the same SetOrigs call below
            ' makes them all part of the baseline.
            m_SenderID = "YOUR_TEST_SENDER_ID"
            m_SenderPassword = "YOUR_TEST_PASSWORD"
        End If
        ' Every new record starts with DoNotSubmit True, whether or not it is in test mode.
        m_DoNotSubmit = True
        ' Taking the baseline here makes the test values and DoNotSubmit = True part of the
        ' original values, so none of them shows as touched on a fresh record.
        SetOrigs()
        ' Set after SetOrigs, so the baseline for senderType stays "" and a new record reports
        ' Touched_senderType as True. The "Employer" default therefore reads as a change to be
        ' saved. Moving this line above SetOrigs would make the default an unchanged value.
        ' IsBlank ignores this exact value, so the record still counts as blank.
        m_senderType = "Employer"
    End Sub

    ''' <summary>
    ''' Unlike InitNew, Clear leaves senderType as "" and does not set "Employer", so a record
    ''' cleared later has no sender type until one is set.
    ''' </summary>
    Public Sub Clear()
        m_ID = 0
        m_payrollName = ""
        m_HMRCOfficeName = ""
        m_HMRCOfficeNo = ""
        m_HMRCOfficeRef = ""
        m_TaxRef = ""
        m_SelfAssUnTaxRef = ""
        m_CorpTaxRef = ""
        m_senderType = ""
        m_SenderPassword = ""
        m_SenderID = ""
        m_ContactTtl = ""
        m_ContactFore1 = ""
        m_ContactFore2 = ""
        m_ContactSur = ""
        m_contactTelNo = ""
        m_empName = ""
        m_empAddress1 = ""
        m_empAddress2 = ""
        m_empAddress3 = ""
        m_empAddress4 = ""
        m_empPostcode = ""
        m_defDate = ""
        ' Cleared to True rather than False, so a cleared record is flagged not to submit until a
        ' caller sets it to False.
        m_DoNotSubmit = True
        m_CurrTaxYrEndDate = ""
        m_Ceased = ""
        m_DateCeased = ""
        m_EAApplicable = ""
        m_EAClaimed = ""
        m_ALConCompLevyAll = ""
        m_ALNotReq = ""
        m_SmallEmpStatRecRate = ""
        ' Because the cleared values become the baseline, every Touched_ property is False after
        ' Clear.
        SetOrigs()
    End Sub

    ''' <summary>
    ''' Records the current values as the baseline that every Old_ and Touched_ property compares
    ''' against. Call it after loading or saving; until then any value that was set reports as
    ''' touched.
    ''' </summary>
    Public Sub SetOrigs()
        ' Copies every current value into its twin, the ID and DoNotSubmit included. .NET strings
        ' are immutable, so a later setter call replaces the current field and leaves the baseline
        ' string as it was.
        o_ID = m_ID
        o_payrollName = m_payrollName
        o_HMRCOfficeName = m_HMRCOfficeName
        o_HMRCOfficeNo = m_HMRCOfficeNo
        o_HMRCOfficeRef = m_HMRCOfficeRef
        o_TaxRef = m_TaxRef
        o_SelfAssUnTaxRef = m_SelfAssUnTaxRef
        o_CorpTaxRef = m_CorpTaxRef
        ' After this copy senderType is touched only if it changes again; InitNew relies on
        ' assigning "Employer" after this call.
        o_senderType = m_senderType
        o_SenderPassword = m_SenderPassword
        o_SenderID = m_SenderID
        o_ContactTtl = m_ContactTtl
        o_ContactFore1 = m_ContactFore1
        o_ContactFore2 = m_ContactFore2
        o_ContactSur = m_ContactSur
        o_contactTelNo = m_contactTelNo
        o_empName = m_empName
        o_empAddress1 = m_empAddress1
        o_empAddress2 = m_empAddress2
        o_empAddress3 = m_empAddress3
        o_empAddress4 = m_empAddress4
        o_empPostcode = m_empPostcode
        o_defDate = m_defDate
        ' The Boolean baseline is copied like the strings, so after SetOrigs Touched_DoNotSubmit
        ' is False until the flag is set to the other value.
        o_DoNotSubmit = m_DoNotSubmit
        o_CurrTaxYrEndDate = m_CurrTaxYrEndDate
        o_Ceased = m_Ceased
        o_DateCeased = m_DateCeased
        o_EAApplicable = m_EAApplicable
        o_EAClaimed = m_EAClaimed
        o_ALConCompLevyAll = m_ALConCompLevyAll
        o_ALNotReq = m_ALNotReq
        ' The last pair copied; after this every Touched_ property returns False until a setter
        ' changes a value.
        o_SmallEmpStatRecRate = m_SmallEmpStatRecRate
    End Sub

End Class
