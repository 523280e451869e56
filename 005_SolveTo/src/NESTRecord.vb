''' <summary>
''' Class which represents single row from table NESTRecord
''' NOTE :         There is a generator to create this class
'''            and it reads the table schema directly
'''            from the database !
''' Generated : 08/12/2021 15:16:53
''' Project : VB_CALNOREN
'''                                                Pay  and Ben Data
''' </summary>
Public Class NESTRecord


#Region " Type Definitions "


#End Region

#Region " nrID : Integer "
    ''' <summary>
    ''' m_nrID holds the current value and o_nrID the baseline set by SetOrigs. All eight columns
    ''' follow this pattern, and Touched_ properties compare the two with &lt;&gt;.
    ''' </summary>
    Protected m_nrID As Long
    Protected o_nrID As Long
    Public Property nrID() As Long
        Get
            Return m_nrID
        End Get
        Set(value As Long)
            m_nrID = value
        End Set
    End Property
    Public ReadOnly Property Old_nrID() As Long
        Get
            Return o_nrID
        End Get
    End Property
    Public ReadOnly Property Touched_nrID() As Boolean
        Get
            Return (m_nrID <> o_nrID)
        End Get
    End Property
#End Region

#Region " subID : String[100] "
    Protected m_subID As String
    Protected o_subID As String
    Public Property subID() As String
        Get
            Return m_subID
        End Get
        Set(value As String)
            m_subID = value
        End Set
    End Property
    Public ReadOnly Property Old_subID() As String
        Get
            Return o_subID
        End Get
    End Property
    Public ReadOnly Property Touched_subID() As Boolean
        Get
            Return (m_subID <> o_subID)
        End Get
    End Property
#End Region

#Region " Surname : String[100] "
    Protected m_Surname As String
    Protected o_Surname As String
    Public Property Surname() As String
        Get
            Return m_Surname
        End Get
        Set(value As String)
            m_Surname = value
        End Set
    End Property
    Public ReadOnly Property Old_Surname() As String
        Get
            Return o_Surname
        End Get
    End Property
    Public ReadOnly Property Touched_Surname() As Boolean
        Get
            ' String comparisons treat Nothing as equal to "", and case handling follows the
            ' Option Compare setting in force.
            Return (m_Surname <> o_Surname)
        End Get
    End Property
#End Region

#Region " NINO : String[100] "
    Protected m_NINO As String
    Protected o_NINO As String
    Public Property NINO() As String
        Get
            Return m_NINO
        End Get
        Set(value As String)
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
            Return (m_NINO <> o_NINO)
        End Get
    End Property
#End Region

#Region " PenEarn : String[100] "
    ''' <summary>
    ''' PenEarn, EmpCont and MbrCont are stored as text. Their Touched_ checks compare strings, not
    ''' amounts, so "5" and "5.00" count as different.
    ''' </summary>
    Protected m_PenEarn As String
    Protected o_PenEarn As String
    Public Property PenEarn() As String
        Get
            Return m_PenEarn
        End Get
        Set(value As String)
            m_PenEarn = value
        End Set
    End Property
    Public ReadOnly Property Old_PenEarn() As String
        Get
            Return o_PenEarn
        End Get
    End Property
    Public ReadOnly Property Touched_PenEarn() As Boolean
        Get
            Return (m_PenEarn <> o_PenEarn)
        End Get
    End Property
#End Region

#Region " EmpCont : String[100] "
    Protected m_EmpCont As String
    Protected o_EmpCont As String
    Public Property EmpCont() As String
        Get
            Return m_EmpCont
        End Get
        Set(value As String)
            m_EmpCont = value
        End Set
    End Property
    Public ReadOnly Property Old_EmpCont() As String
        Get
            Return o_EmpCont
        End Get
    End Property
    Public ReadOnly Property Touched_EmpCont() As Boolean
        Get
            Return (m_EmpCont <> o_EmpCont)
        End Get
    End Property
#End Region

#Region " MbrCont : String[100] "
    Protected m_MbrCont As String
    Protected o_MbrCont As String
    Public Property MbrCont() As String
        Get
            Return m_MbrCont
        End Get
        Set(value As String)
            m_MbrCont = value
        End Set
    End Property
    Public ReadOnly Property Old_MbrCont() As String
        Get
            Return o_MbrCont
        End Get
    End Property
    Public ReadOnly Property Touched_MbrCont() As Boolean
        Get
            Return (m_MbrCont <> o_MbrCont)
        End Get
    End Property
#End Region

#Region " UniqueID : String[100] "
    Protected m_UniqueID As String
    Protected o_UniqueID As String
    Public Property UniqueID() As String
        Get
            Return m_UniqueID
        End Get
        Set(value As String)
            m_UniqueID = value
        End Set
    End Property
    Public ReadOnly Property Old_UniqueID() As String
        Get
            Return o_UniqueID
        End Get
    End Property
    Public ReadOnly Property Touched_UniqueID() As Boolean
        Get
            Return (m_UniqueID <> o_UniqueID)
        End Get
    End Property
#End Region


#Region " Methods and usefull stuff "


    ''' <summary>
    ''' Resets current values only; the o_ baseline is untouched. Calling Init on a loaded record
    ''' makes every previously non-empty field report Touched until SetOrigs runs.
    ''' </summary>
    Public Sub Init()

        ' Nothing assigned to a Long gives 0.
        m_nrID = Nothing
        m_subID = ""
        m_Surname = ""
        m_NINO = ""
        m_PenEarn = ""
        m_EmpCont = ""
        m_MbrCont = ""
        m_UniqueID = ""

    End Sub


    ''' <summary>
    ''' Copies all eight current values to the baseline, which clears every Touched_ flag.
    ''' </summary>
    Public Sub SetOrigs()
        o_nrID = m_nrID
        o_subID = m_subID
        o_Surname = m_Surname
        o_NINO = m_NINO
        o_PenEarn = m_PenEarn
        o_EmpCont = m_EmpCont
        o_MbrCont = m_MbrCont
        o_UniqueID = m_UniqueID
    End Sub

    ''' <summary>
    ''' Init comes first so the baseline stores "" rather than Nothing. A new record then reports no
    ''' field as touched, and its Old_ strings are empty.
    ''' </summary>
    Public Sub New()
        Init()
        SetOrigs()
    End Sub

#End Region


End Class
