''' <summary>
'''  Class which represents single row from table NESTContSch
''' NOTE :         There is a generator to create this class
'''            and it reads the table schema directly
'''            from the database !
''' Generated : 03/02/2022 10:25:27
''' Project : VB_CALNOREN
'''                                                Pay  and Ben Data
''' </summary>
Public Class NESTContSch


#Region " Type Definitions "


#End Region

#Region " ID : Integer "
    ''' <summary>
    ''' m_ holds the current value and o_ the baseline recorded by the last SetOrigs call. Every
    ''' column in this class uses the same pattern: a field pair plus a read/write property, an Old_
    ''' getter and a Touched_ check. Both fields are Protected, so a subclass can write them
    ''' directly without going through the setters.
    ''' </summary>
    Protected m_ID As Long
    Protected o_ID As Long
    Public Property ID() As Long
        Get
            Return m_ID
        End Get
        Set(value As Long)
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
            ' True whenever the current value differs from the baseline. Setting a value back to
            ' what SetOrigs recorded makes it untouched again. For example, with baseline 5,
            ' setting 7 gives True and setting 5 again gives False.
            Return (m_ID <> o_ID)
        End Get
    End Property
#End Region

#Region " NESTEmployerID : String[100] "
    Protected m_NESTEmployerID As String
    Protected o_NESTEmployerID As String
    Public Property NESTEmployerID() As String
        Get
            Return m_NESTEmployerID
        End Get
        Set(value As String)
            m_NESTEmployerID = value
        End Set
    End Property
    Public ReadOnly Property Old_NESTEmployerID() As String
        Get
            Return o_NESTEmployerID
        End Get
    End Property
    Public ReadOnly Property Touched_NESTEmployerID() As Boolean
        Get
            ' String Touched_ checks use the Visual Basic <> operator, which treats Nothing and ""
            ' as equal. Assigning Nothing to a field whose baseline is "" therefore does not count
            ' as a change. Case sensitivity follows the Option Compare setting in force.
            Return (m_NESTEmployerID <> o_NESTEmployerID)
        End Get
    End Property
#End Region

#Region " ContRef : String[100] "
    Protected m_ContRef As String
    Protected o_ContRef As String
    Public Property ContRef() As String
        Get
            Return m_ContRef
        End Get
        Set(value As String)
            m_ContRef = value
        End Set
    End Property
    Public ReadOnly Property Old_ContRef() As String
        Get
            Return o_ContRef
        End Get
    End Property
    Public ReadOnly Property Touched_ContRef() As Boolean
        Get
            Return (m_ContRef <> o_ContRef)
        End Get
    End Property
#End Region

#Region " TotalAmount : String[100] "
    ''' <summary>
    ''' TotalAmount is kept as text, so Touched_TotalAmount compares characters rather than numbers:
    ''' "10.0" against a baseline of "10.00" reports True.
    ''' </summary>
    Protected m_TotalAmount As String
    Protected o_TotalAmount As String
    Public Property TotalAmount() As String
        Get
            Return m_TotalAmount
        End Get
        Set(value As String)
            m_TotalAmount = value
        End Set
    End Property
    Public ReadOnly Property Old_TotalAmount() As String
        Get
            Return o_TotalAmount
        End Get
    End Property
    Public ReadOnly Property Touched_TotalAmount() As Boolean
        Get
            Return (m_TotalAmount <> o_TotalAmount)
        End Get
    End Property
#End Region

#Region " Status : String[100] "
    Protected m_Status As String
    Protected o_Status As String
    Public Property Status() As String
        Get
            Return m_Status
        End Get
        Set(value As String)
            m_Status = value
        End Set
    End Property
    Public ReadOnly Property Old_Status() As String
        Get
            Return o_Status
        End Get
    End Property
    Public ReadOnly Property Touched_Status() As Boolean
        Get
            Return (m_Status <> o_Status)
        End Get
    End Property
#End Region

#Region " EPED : String[100] "
    Protected m_EPED As String
    Protected o_EPED As String
    Public Property EPED() As String
        Get
            Return m_EPED
        End Get
        Set(value As String)
            m_EPED = value
        End Set
    End Property
    Public ReadOnly Property Old_EPED() As String
        Get
            Return o_EPED
        End Get
    End Property
    Public ReadOnly Property Touched_EPED() As Boolean
        Get
            Return (m_EPED <> o_EPED)
        End Get
    End Property
#End Region

#Region " EPSD : String[100] "
    Protected m_EPSD As String
    Protected o_EPSD As String
    Public Property EPSD() As String
        Get
            Return m_EPSD
        End Get
        Set(value As String)
            m_EPSD = value
        End Set
    End Property
    Public ReadOnly Property Old_EPSD() As String
        Get
            Return o_EPSD
        End Get
    End Property
    Public ReadOnly Property Touched_EPSD() As Boolean
        Get
            Return (m_EPSD <> o_EPSD)
        End Get
    End Property
#End Region

#Region " DueDate : String[100] "
    Protected m_DueDate As String
    Protected o_DueDate As String
    Public Property DueDate() As String
        Get
            Return m_DueDate
        End Get
        Set(value As String)
            m_DueDate = value
        End Set
    End Property
    Public ReadOnly Property Old_DueDate() As String
        Get
            Return o_DueDate
        End Get
    End Property
    Public ReadOnly Property Touched_DueDate() As Boolean
        Get
            Return (m_DueDate <> o_DueDate)
        End Get
    End Property
#End Region


#Region " PaymentSource : String[100] "
    Protected m_PaymentSource As String
    Protected o_PaymentSource As String
    Public Property PaymentSource() As String
        Get
            Return m_PaymentSource
        End Get
        Set(value As String)
            m_PaymentSource = value
        End Set
    End Property
    Public ReadOnly Property Old_PaymentSource() As String
        Get
            Return o_PaymentSource
        End Get
    End Property
    Public ReadOnly Property Touched_PaymentSource() As Boolean
        Get
            Return (m_PaymentSource <> o_PaymentSource)
        End Get
    End Property
#End Region

#Region " Frequency : String[100] "
    Protected m_Frequency As String
    Protected o_Frequency As String
    Public Property Frequency() As String
        Get
            Return m_Frequency
        End Get
        Set(value As String)
            m_Frequency = value
        End Set
    End Property
    Public ReadOnly Property Old_Frequency() As String
        Get
            Return o_Frequency
        End Get
    End Property
    Public ReadOnly Property Touched_Frequency() As Boolean
        Get
            Return (m_Frequency <> o_Frequency)
        End Get
    End Property
#End Region


#Region " Methods and usefull stuff "


    ''' <summary>
    ''' Init resets only the current values and leaves the o_ baseline alone. Calling it on a
    ''' populated object makes every field whose baseline was non-empty, or non-zero for ID, report
    ''' Touched.
    ''' </summary>
    Public Sub Init()

        ' Assigning Nothing to a Long yields 0, so a fresh or reset row has ID 0.
        m_ID = Nothing
        m_NESTEmployerID = ""
        m_ContRef = ""
        m_TotalAmount = ""
        m_Status = ""
        m_EPED = ""
        m_EPSD = ""
        m_DueDate = ""
        m_PaymentSource = ""
        m_Frequency = ""

    End Sub


    ''' <summary>
    ''' Copies every current value into its o_ partner, which clears all Touched_ flags at once.
    ''' After this call, the values present become the baseline that later edits are measured
    ''' against.
    ''' </summary>
    Public Sub SetOrigs()
        o_ID = m_ID
        o_NESTEmployerID = m_NESTEmployerID
        o_ContRef = m_ContRef
        o_TotalAmount = m_TotalAmount
        o_Status = m_Status
        o_EPED = m_EPED
        o_EPSD = m_EPSD
        o_DueDate = m_DueDate
        o_PaymentSource = m_PaymentSource
        o_Frequency = m_Frequency
    End Sub

    ''' <summary>
    ''' Init runs before SetOrigs so the baseline holds empty strings rather than Nothing. A new
    ''' object therefore reports no field as touched, and every string Old_ property returns "".
    ''' </summary>
    Public Sub New()
        Init()
        SetOrigs()
    End Sub

#End Region


End Class
