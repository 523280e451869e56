''' <summary>
''' Holds one employer's ID, reference, user id, password and organisation name, all fixed by the
''' constructor and exposed only through read-only getters. The f_EncUID and f_EncPassword arguments
''' are stored as given, with no change in this class. Because the fields are Protected, only a
''' subclass can alter them after construction.
''' </summary>
Public Class NestEmpRef
    Protected m_EmpID As Long
    Protected m_empRef As String

    Protected m_EncUserId As String
    Protected m_EncPassword As String
    Protected m_OrganisationName As String

    Public ReadOnly Property EmpID As Long
        Get
            Return m_EmpID
        End Get
    End Property
    Public ReadOnly Property EmpRef As String
        Get
            Return m_empRef
        End Get
    End Property

    Public ReadOnly Property EncUserId As String
        Get
            Return m_EncUserId
        End Get
    End Property
    Public ReadOnly Property EncPassword As String
        Get
            Return m_EncPassword
        End Get
    End Property
    Public ReadOnly Property OrganisationName As String
        Get
            Return m_OrganisationName
        End Get
    End Property

    Public Sub New(f_EmpID As Long,
                   f_EmpRef As String,
                   f_EncUID As String,
                   f_EncPassword As String,
                   f_OrganisationName As String)

        m_EmpID = f_EmpID
        m_empRef = f_EmpRef

        m_EncUserId = f_EncUID
        m_EncPassword = f_EncPassword
        m_OrganisationName = f_OrganisationName


    End Sub
End Class
