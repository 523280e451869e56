''' <summary>
'''  Class which represents single row from table NESTSubmission
''' NOTE :         There is a generator to create this class
'''            and it reads the table schema directly
'''            from the database !
''' Generated : 08/12/2021 13:45:47
''' Project : VB_CALNOREN
'''                                                Pay  and Ben Data
''' </summary>
Public Class NESTSubmission


#Region " Type Definitions "


#End Region

#Region " nsID : Integer "
    ''' <summary>
    ''' Current and baseline ID; Touched_nsID compares them numerically, and Init sets the current
    ''' value to 0.
    ''' </summary>
    Protected m_nsID As Long
    Protected o_nsID As Long
    Public Property nsID() As Long
        Get
            Return m_nsID
        End Get
        Set(value As Long)
            m_nsID = value
        End Set
    End Property
    Public ReadOnly Property Old_nsID() As Long
        Get
            Return o_nsID
        End Get
    End Property
    Public ReadOnly Property Touched_nsID() As Boolean
        Get
            Return (m_nsID <> o_nsID)
        End Get
    End Property
#End Region

#Region " employerID : String[100] "
    Protected m_employerID As String
    Protected o_employerID As String
    Public Property employerID() As String
        Get
            Return m_employerID
        End Get
        Set(value As String)
            m_employerID = value
        End Set
    End Property
    Public ReadOnly Property Old_employerID() As String
        Get
            Return o_employerID
        End Get
    End Property
    Public ReadOnly Property Touched_employerID() As Boolean
        Get
            Return (m_employerID <> o_employerID)
        End Get
    End Property
#End Region

#Region " subType : String[100] "
    Protected m_subType As String
    Protected o_subType As String
    Public Property subType() As String
        Get
            Return m_subType
        End Get
        Set(value As String)
            m_subType = value
        End Set
    End Property
    Public ReadOnly Property Old_subType() As String
        Get
            Return o_subType
        End Get
    End Property
    Public ReadOnly Property Touched_subType() As Boolean
        Get
            Return (m_subType <> o_subType)
        End Get
    End Property
#End Region

#Region " subDate : String[100] "
    Protected m_subDate As String
    Protected o_subDate As String
    Public Property subDate() As String
        Get
            Return m_subDate
        End Get
        Set(value As String)
            m_subDate = value
        End Set
    End Property
    Public ReadOnly Property Old_subDate() As String
        Get
            Return o_subDate
        End Get
    End Property
    Public ReadOnly Property Touched_subDate() As Boolean
        Get
            Return (m_subDate <> o_subDate)
        End Get
    End Property
#End Region

#Region " IsSubmitted : String[100] "
    ''' <summary>
    ''' IsSubmitted is held as a String, not a Boolean. Its Touched check compares text, so any
    ''' differing spelling of the same meaning counts as a change.
    ''' </summary>
    Protected m_IsSubmitted As String
    Protected o_IsSubmitted As String
    Public Property IsSubmitted() As String
        Get
            Return m_IsSubmitted
        End Get
        Set(value As String)
            m_IsSubmitted = value
        End Set
    End Property
    Public ReadOnly Property Old_IsSubmitted() As String
        Get
            Return o_IsSubmitted
        End Get
    End Property
    Public ReadOnly Property Touched_IsSubmitted() As Boolean
        Get
            ' Nothing and "" compare equal here, so clearing the field to Nothing from a ""
            ' baseline is not seen as touched.
            Return (m_IsSubmitted <> o_IsSubmitted)
        End Get
    End Property
#End Region


#Region " Methods and usefull stuff "


    ''' <summary>
    ''' Resets the five current values but leaves the baseline. A populated object therefore shows
    ''' Touched for each field whose baseline was non-empty or non-zero.
    ''' </summary>
    Public Sub Init()

        m_nsID = Nothing
        m_employerID = ""
        m_subType = ""
        m_subDate = ""
        m_IsSubmitted = ""

    End Sub


    ''' <summary>
    ''' Makes the current values the baseline, clearing all five Touched_ flags.
    ''' </summary>
    Public Sub SetOrigs()
        o_nsID = m_nsID
        o_employerID = m_employerID
        o_subType = m_subType
        o_subDate = m_subDate
        o_IsSubmitted = m_IsSubmitted
    End Sub

    ''' <summary>
    ''' Init then SetOrigs, so a new object starts with empty values, a matching baseline and
    ''' nothing touched.
    ''' </summary>
    Public Sub New()
        Init()
        SetOrigs()
    End Sub

#End Region


End Class
