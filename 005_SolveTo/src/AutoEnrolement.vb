''' <summary>
''' Keeps ten text values for one record, each stored twice: the current value behind its public
''' property and a baseline copy that only SetOrigs refreshes. Old_ properties read the baseline,
''' and Touched_ properties compare it with the current value, so a caller can tell which values
''' were edited since the baseline was last taken. The constructor runs InitNew, which blanks every
''' value through Clear and then takes the baseline, so a new instance is empty with nothing
''' touched. A caller that fills the properties from stored data should call SetOrigs afterwards, or
''' every loaded value will report as touched.
''' </summary>
Public Class AutoEnrolement
    ''' <summary>
    ''' Each value has an m_ field for its current text and an o_ field for its baseline; in the
    ''' shown code only SetOrigs writes the o_ fields, so they stay fixed while the properties are
    ''' edited.
    ''' </summary>
    Protected m_PayrollID As String
    Protected o_PayrollID As String

    Protected m_ProviderName As String
    Protected o_ProviderName As String

    Protected m_ProviderType As String
    Protected o_ProviderType As String

    Protected m_NestEmpref As String
    Protected o_NestEmpref As String

    Protected m_PaytSrc As String
    Protected o_PaytSrc As String

    Protected m_ContSchedule As String
    Protected o_ContSchedule As String

    Protected m_TaxRelief As String
    Protected o_TaxRelief As String

    Protected m_CalcBasis As String
    Protected o_CalcBasis As String

    Protected m_NESTUserID As String
    Protected o_NESTUserID As String

    Protected m_NESTPassword As String
    Protected o_NESTPassword As String


    ''' <summary>
    ''' The setter stores the value exactly as given, with no trimming or checks; Nothing is
    ''' accepted, and because VB string comparison treats Nothing as an empty string, IsBlank and
    ''' Touched_PayrollID handle it like "".
    ''' </summary>
    Public Property PayrollID() As String
        Get
            Return m_PayrollID
        End Get
        Set(ByVal value As String)
            m_PayrollID = value
        End Set
    End Property

    Public ReadOnly Property Old_PayrollID() As String
        Get
            Return o_PayrollID
        End Get
    End Property

    ''' <summary>
    ''' Compares values rather than recording that a set happened: with baseline "", setting "A1"
    ''' makes this True, and setting it back to "" makes it False again. Every Touched_ property in
    ''' the class follows this rule.
    ''' </summary>
    Public ReadOnly Property Touched_PayrollID() As Boolean
        Get
            Return o_PayrollID <> m_PayrollID
        End Get
    End Property

    Public Property ProviderName() As String
        Get
            Return m_ProviderName
        End Get
        Set(ByVal value As String)
            m_ProviderName = value
        End Set
    End Property

    Public ReadOnly Property Old_ProviderName() As String
        Get
            Return o_ProviderName
        End Get
    End Property

    Public ReadOnly Property Touched_ProviderName() As Boolean
        Get
            Return o_ProviderName <> m_ProviderName
        End Get
    End Property

    Public Property ProviderType() As String
        Get
            Return m_ProviderType
        End Get
        Set(ByVal value As String)
            m_ProviderType = value
        End Set
    End Property

    Public ReadOnly Property Old_ProviderType() As String
        Get
            Return o_ProviderType
        End Get
    End Property

    Public ReadOnly Property Touched_ProviderType() As Boolean
        Get
            Return o_ProviderType <> m_ProviderType
        End Get
    End Property

    Public Property NestEmpref() As String
        Get
            Return m_NestEmpref
        End Get
        Set(ByVal value As String)
            m_NestEmpref = value
        End Set
    End Property

    Public ReadOnly Property Old_NestEmpref() As String
        Get
            Return o_NestEmpref
        End Get
    End Property

    Public ReadOnly Property Touched_NestEmpref() As Boolean
        Get
            Return o_NestEmpref <> m_NestEmpref
        End Get
    End Property

    Public Property PaytSrc() As String
        Get
            Return m_PaytSrc
        End Get
        Set(ByVal value As String)
            m_PaytSrc = value
        End Set
    End Property

    Public ReadOnly Property Old_PaytSrc() As String
        Get
            Return o_PaytSrc
        End Get
    End Property

    Public ReadOnly Property Touched_PaytSrc() As Boolean
        Get
            Return o_PaytSrc <> m_PaytSrc
        End Get
    End Property

    Public Property ContSchedule() As String
        Get
            Return m_ContSchedule
        End Get
        Set(ByVal value As String)
            m_ContSchedule = value
        End Set
    End Property

    Public ReadOnly Property Old_ContSchedule() As String
        Get
            Return o_ContSchedule
        End Get
    End Property

    Public ReadOnly Property Touched_ContSchedule() As Boolean
        Get
            Return o_ContSchedule <> m_ContSchedule
        End Get
    End Property

    Public Property TaxRelief() As String
        Get
            Return m_TaxRelief
        End Get
        Set(ByVal value As String)
            m_TaxRelief = value
        End Set
    End Property

    Public ReadOnly Property Old_TaxRelief() As String
        Get
            Return o_TaxRelief
        End Get
    End Property

    Public ReadOnly Property Touched_TaxRelief() As Boolean
        Get
            Return o_TaxRelief <> m_TaxRelief
        End Get
    End Property

    Public Property CalcBasis() As String
        Get
            Return m_CalcBasis
        End Get
        Set(ByVal value As String)
            m_CalcBasis = value
        End Set
    End Property

    Public ReadOnly Property Old_CalcBasis() As String
        Get
            Return o_CalcBasis
        End Get
    End Property

    Public ReadOnly Property Touched_CalcBasis() As Boolean
        Get
            Return o_CalcBasis <> m_CalcBasis
        End Get
    End Property

    Public Property NESTUserID() As String
        Get
            Return m_NESTUserID
        End Get
        Set(ByVal value As String)
            m_NESTUserID = value
        End Set
    End Property

    Public ReadOnly Property Old_NESTUserID() As String
        Get
            Return o_NESTUserID
        End Get
    End Property

    Public ReadOnly Property Touched_NESTUserID() As Boolean
        Get
            Return o_NESTUserID <> m_NESTUserID
        End Get
    End Property

    Public Property NESTPassword() As String
        Get
            Return m_NESTPassword
        End Get
        Set(ByVal value As String)
            m_NESTPassword = value
        End Set
    End Property

    Public ReadOnly Property Old_NESTPassword() As String
        Get
            Return o_NESTPassword
        End Get
    End Property

    Public ReadOnly Property Touched_NESTPassword() As Boolean
        Get
            Return o_NESTPassword <> m_NESTPassword
        End Get
    End Property


    ''' <summary>
    ''' After construction every current value and every baseline is "", so IsBlank is True and no
    ''' Touched_ property is True.
    ''' </summary>
    Public Sub New()
        Me.InitNew()
    End Sub

    ''' <summary>
    ''' Counts the current values that are not empty and returns True only when the count is zero;
    ''' baselines are ignored. Example: with only TaxRelief set to "Y" the count is 1 and the result
    ''' is False. A single space counts as filled.
    ''' </summary>
    Public ReadOnly Property IsBlank() As Boolean
        Get
            Dim retval As Boolean = True
            Dim fieldsnotblanktotal As Integer = 0
            If m_PayrollID <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_ProviderName <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_ProviderType <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_NestEmpref <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_PaytSrc <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_ContSchedule <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_TaxRelief <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_CalcBasis <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_NESTUserID <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_NESTPassword <> "" Then
                fieldsnotblanktotal += 1
            End If
            If fieldsnotblanktotal > 0 Then
                retval = False
            End If
            Return retval
        End Get
    End Property

    ''' <summary>
    ''' Produces the same state as a fresh instance, so it can reset a reused object; Clear already
    ''' takes the baseline, and the SetOrigs after it copies the same empty values again.
    ''' </summary>
    Public Sub InitNew()
        Me.Clear()
        Me.SetOrigs()
    End Sub

    ''' <summary>
    ''' Blanks the current values and then resets the baselines to match, so edits made before the
    ''' call are dropped and no field reports as touched afterwards.
    ''' </summary>
    Public Sub Clear()
        m_PayrollID = ""
        m_ProviderName = ""
        m_ProviderType = ""
        m_NestEmpref = ""
        m_PaytSrc = ""
        m_ContSchedule = ""
        m_TaxRelief = ""
        m_CalcBasis = ""
        m_NESTUserID = ""
        m_NESTPassword = ""
        Me.SetOrigs()
    End Sub

    ''' <summary>
    ''' Accepts the current values as the new baseline. A field added to the class has to be handled
    ''' here, in Clear and in IsBlank, or its Touched_ result and its blank check will ignore it.
    ''' </summary>
    Public Sub SetOrigs()
        o_PayrollID = m_PayrollID
        o_ProviderName = m_ProviderName
        o_ProviderType = m_ProviderType
        o_NestEmpref = m_NestEmpref
        o_PaytSrc = m_PaytSrc
        o_ContSchedule = m_ContSchedule
        o_TaxRelief = m_TaxRelief
        o_CalcBasis = m_CalcBasis
        o_NESTUserID = m_NESTUserID
        o_NESTPassword = m_NESTPassword
    End Sub

End Class
