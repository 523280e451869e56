''' <summary>
'''  Class which represents single row from table NESTEmployer
''' NOTE :         There is a generator to create this class
'''            and it reads the table schema directly
'''            from the database !
''' Generated : 08/12/2021 14:13:01
''' Project : VB_CALNOREN
'''                                                Pay  and Ben Data
''' </summary>
Public Class NestEmployer


#Region " Type Definitions "


#End Region

#Region " NESTEmployerID : Integer "
    ''' <summary>
    ''' Held as a Long; Clear assigns Nothing, which makes it 0. Touched_NESTEmployerID and
    ''' IsTouched compare it numerically.
    ''' </summary>
    Protected m_NESTEmployerID As Long
    Protected o_NESTEmployerID As Long
    Public Property NESTEmployerID() As Long
        Get
            Return m_NESTEmployerID
        End Get
        Set(value As Long)
            m_NESTEmployerID = value
        End Set
    End Property
    Public ReadOnly Property Old_NESTEmployerID() As Long
        Get
            Return o_NESTEmployerID
        End Get
    End Property
    Public ReadOnly Property Touched_NESTEmployerID() As Boolean
        Get
            Return (m_NESTEmployerID <> o_NESTEmployerID)
        End Get
    End Property
#End Region

#Region " NESTEmployerReferenceNumber : String[50] "
    Protected m_NESTEmployerReferenceNumber As String
    Protected o_NESTEmployerReferenceNumber As String
    Public Property NESTEmployerReferenceNumber() As String
        Get
            Return m_NESTEmployerReferenceNumber
        End Get
        Set(value As String)
            m_NESTEmployerReferenceNumber = value
        End Set
    End Property
    Public ReadOnly Property Old_NESTEmployerReferenceNumber() As String
        Get
            Return o_NESTEmployerReferenceNumber
        End Get
    End Property
    Public ReadOnly Property Touched_NESTEmployerReferenceNumber() As Boolean
        Get
            ' Like every string check here, this follows the Option Compare setting in force and
            ' treats a Nothing value as equal to "".
            Return (m_NESTEmployerReferenceNumber <> o_NESTEmployerReferenceNumber)
        End Get
    End Property
#End Region

#Region " OrganizationName : String[255] "
    Protected m_OrganizationName As String
    Protected o_OrganizationName As String
    Public Property OrganizationName() As String
        Get
            Return m_OrganizationName
        End Get
        Set(value As String)
            m_OrganizationName = value
        End Set
    End Property
    Public ReadOnly Property Old_OrganizationName() As String
        Get
            Return o_OrganizationName
        End Get
    End Property
    Public ReadOnly Property Touched_OrganizationName() As Boolean
        Get
            Return (m_OrganizationName <> o_OrganizationName)
        End Get
    End Property
#End Region

#Region " EmployerStatus : String[50] "
    Protected m_EmployerStatus As String
    Protected o_EmployerStatus As String
    Public Property EmployerStatus() As String
        Get
            Return m_EmployerStatus
        End Get
        Set(value As String)
            m_EmployerStatus = value
        End Set
    End Property
    Public ReadOnly Property Old_EmployerStatus() As String
        Get
            Return o_EmployerStatus
        End Get
    End Property
    Public ReadOnly Property Touched_EmployerStatus() As Boolean
        Get
            Return (m_EmployerStatus <> o_EmployerStatus)
        End Get
    End Property
#End Region

#Region " NESTUserID : String[50] "
    Protected m_NESTUserID As String
    Protected o_NESTUserID As String
    Public Property NESTUserID() As String
        Get
            Return m_NESTUserID
        End Get
        Set(value As String)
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
            Return (m_NESTUserID <> o_NESTUserID)
        End Get
    End Property
#End Region

#Region " NESTPassword : String[50] "
    Protected m_NESTPassword As String
    Protected o_NESTPassword As String
    Public Property NESTPassword() As String
        Get
            Return m_NESTPassword
        End Get
        Set(value As String)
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
            Return (m_NESTPassword <> o_NESTPassword)
        End Get
    End Property
#End Region

#Region " PAYEOffNo : String[50] "
    Protected m_PAYEOffNo As String
    Protected o_PAYEOffNo As String
    Public Property PAYEOffNo() As String
        Get
            Return m_PAYEOffNo
        End Get
        Set(value As String)
            m_PAYEOffNo = value
        End Set
    End Property
    Public ReadOnly Property Old_PAYEOffNo() As String
        Get
            Return o_PAYEOffNo
        End Get
    End Property
    Public ReadOnly Property Touched_PAYEOffNo() As Boolean
        Get
            Return (m_PAYEOffNo <> o_PAYEOffNo)
        End Get
    End Property
#End Region

#Region " PAYEOffRef : String[50] "
    Protected m_PAYEOffRef As String
    Protected o_PAYEOffRef As String
    Public Property PAYEOffRef() As String
        Get
            Return m_PAYEOffRef
        End Get
        Set(value As String)
            m_PAYEOffRef = value
        End Set
    End Property
    Public ReadOnly Property Old_PAYEOffRef() As String
        Get
            Return o_PAYEOffRef
        End Get
    End Property
    Public ReadOnly Property Touched_PAYEOffRef() As Boolean
        Get
            Return (m_PAYEOffRef <> o_PAYEOffRef)
        End Get
    End Property
#End Region


#Region " Methods and usefull stuff "

    ''' <summary>
    ''' Construction goes through InitNew. A new object starts with every string "" and
    ''' NESTEmployerID 0, so IsBlank is True and IsTouched is False.
    ''' </summary>
    Public Sub New()
        InitNew()
    End Sub
    Public ReadOnly Property IsBlank() As Boolean
        Get
            ' A boolean value to test whether the object has had any
            ' fields set.
            ' Blank object is true until we detect broken state

            Dim l_count As Integer = 0
            Dim l_value As Boolean = True

            ' The count covers only the seven string fields; NESTEmployerID is not checked, so an
            ' object with only an ID set still reports blank. Nothing compares equal to "" under
            ' <>, so a field set to Nothing counts as empty. For example, OrganizationName "X"
            ' with everything else empty gives a count of 1, so the result is False.
            If m_NESTEmployerReferenceNumber <> "" Then l_count += 1
            If m_OrganizationName <> "" Then l_count += 1
            If m_EmployerStatus <> "" Then l_count += 1
            If m_NESTUserID <> "" Then l_count += 1
            If m_NESTPassword <> "" Then l_count += 1
            If m_PAYEOffNo <> "" Then l_count += 1
            If m_PAYEOffRef <> "" Then l_count += 1

            If l_count > 0 Then l_value = False

            Return l_value
        End Get
    End Property
    ''' <summary>
    ''' Ors together the eight per-field comparisons, including NESTEmployerID. It is True when any
    ''' current value differs from the baseline recorded by SetOrigs; the count is only tested
    ''' against zero. For example, changing PAYEOffRef alone gives a count of 1 and returns True.
    ''' </summary>
    Public ReadOnly Property IsTouched() As Boolean
        Get
            Dim l_count As Integer = 0
            Dim l_value As Boolean = False

            If m_NESTEmployerID <> o_NESTEmployerID Then l_count += 1
            If m_NESTEmployerReferenceNumber <> o_NESTEmployerReferenceNumber Then l_count += 1
            If m_OrganizationName <> o_OrganizationName Then l_count += 1
            If m_EmployerStatus <> o_EmployerStatus Then l_count += 1
            If m_NESTUserID <> o_NESTUserID Then l_count += 1
            If m_NESTPassword <> o_NESTPassword Then l_count += 1
            If m_PAYEOffNo <> o_PAYEOffNo Then l_count += 1
            If m_PAYEOffRef <> o_PAYEOffRef Then l_count += 1

            If l_count > 0 Then l_value = True

            Return l_value
        End Get
    End Property
    ''' <summary>
    ''' Leaves the object blank and untouched: IsBlank True, IsTouched False, and every Old_
    ''' property returning the cleared value.
    ''' </summary>
    Public Sub InitNew()
        ' Sets all fields to an initial value
        Clear()
        SetOrigs()
    End Sub
    ''' <summary>
    ''' Unlike Init in the other row classes shown, Clear also resets the baseline through SetOrigs.
    ''' Any pending edits therefore stop showing as touched, and Old_ properties return the cleared
    ''' values instead of the previous ones.
    ''' </summary>
    Public Sub Clear()
        ' Sets all fields to an initial value
        m_NESTEmployerID = Nothing
        m_NESTEmployerReferenceNumber = ""
        m_OrganizationName = ""
        m_EmployerStatus = ""
        m_NESTUserID = ""
        m_NESTPassword = ""
        m_PAYEOffNo = ""
        m_PAYEOffRef = ""
        ' Without this call, clearing a loaded object would make IsTouched True for every field
        ' whose baseline was non-empty or non-zero.
        SetOrigs()
    End Sub
    ''' <summary>
    ''' Copies each of the eight current values to its o_ field. After this, IsTouched and every
    ''' Touched_ property stay False until a setter changes a value.
    ''' </summary>
    Public Sub SetOrigs()
        o_NESTEmployerID = m_NESTEmployerID
        o_NESTEmployerReferenceNumber = m_NESTEmployerReferenceNumber
        o_OrganizationName = m_OrganizationName
        o_EmployerStatus = m_EmployerStatus
        o_NESTUserID = m_NESTUserID
        o_NESTPassword = m_NESTPassword
        o_PAYEOffNo = m_PAYEOffNo
        o_PAYEOffRef = m_PAYEOffRef
    End Sub

#End Region


End Class
