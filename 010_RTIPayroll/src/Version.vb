''' <summary>
''' Holds edition flags for the whole module and the wording used for the people being paid. The
''' private Edition property returns "S", so IsStandard is true and IsLite and IsPension are false,
''' and code such as PayPerList reads IsLite to trim its choices. The five text fields start with
''' employee wording. SetEmpText copies IsPension into m_IsPen and switches every text to pensioner
''' wording when it is set, so the texts and IsPensions match the edition only after SetEmpText has
''' run.
''' </summary>
Public Module Version

    '$$Ver11.0
    '$$Dt20210220

    Private m_IsPen As Boolean
    Private m_EmpText As String = "Employee"
    Private m_LEmpText As String = "employee"
    Private m_PEmpText As String = "an employee"
    Private m_CPEmpText As String = "An Employee"
    Private m_EmpPluralTxt As String = "employees"

    Public ReadOnly Property EmpText As String
        Get
            Return m_EmpText
        End Get
    End Property

    Public ReadOnly Property LEmpText As String
        Get
            Return m_LEmpText
        End Get
    End Property

    Public ReadOnly Property PEmpText As String
        Get
            Return m_PEmpText
        End Get
    End Property

    Public ReadOnly Property CPEmpText As String
        Get
            Return m_CPEmpText
        End Get
    End Property

    Public ReadOnly Property EmpPluralTxt As String
        Get
            Return m_EmpPluralTxt
        End Get
    End Property

    Public ReadOnly Property IsPensions As Boolean
        Get
            Return m_IsPen
        End Get
    End Property

    Private ReadOnly Property Edition As String
        Get
            '$$Edition
            Edition = "S"
        End Get
    End Property

    Public ReadOnly Property IsLite As Boolean
        Get
            Return Edition = "L"
        End Get
    End Property

    Public ReadOnly Property IsStandard As Boolean
        Get
            Return Edition = "S"
        End Get
    End Property

    Public ReadOnly Property IsPension As Boolean
        Get
            Return Edition = "P"
        End Get
    End Property

    Public Sub SetEmpText()

        m_IsPen = IsPension

        m_EmpText = IIf(m_IsPen, "Pensioner", "Employee")
        m_PEmpText = IIf(m_IsPen, "a pensioner", "an employee")
        m_CPEmpText = IIf(m_IsPen, "A Pensioner", "An Employee")
        m_LEmpText = IIf(m_IsPen, "pensioner", "employee")
        m_EmpPluralTxt = IIf(m_IsPen, "pensioners", "employees")

    End Sub

End Module
