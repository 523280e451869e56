''' <summary>
''' Holds a letter and five amount fields, each as a string with a current (m_) copy and an original
''' (o_) copy. Every constructor goes through InitNew to a matching Clear overload, and every Clear
''' ends with SetOrigs, so a fresh object reports every Touched_ property as False. Setters change
''' only the m_ copy, and each Touched_ property compares that copy with its o_ copy until SetOrigs
''' runs again. Add accumulates amounts into the five numeric fields through AddString. IsBlank
''' reports whether all six current values are empty.
''' </summary>
Public Class P6NILandV
    ''' <summary>
    ''' The m_ fields hold current values, and the o_ fields hold the values as of the last
    ''' SetOrigs. Both are Protected, so a subclass can reach them without going through the
    ''' properties.
    ''' </summary>
    Protected m_NILetter As String
    Protected o_NILetter As String
    Public Property NILetter() As String
        Get
            Return m_NILetter
        End Get
        Set(ByVal Value As String)
            ' Unlike the Clear overloads, this setter neither cuts the value to one character nor
            ' changes its case, so "ab" is stored as given.
            m_NILetter = Value
        End Set
    End Property
    Public ReadOnly Property Old_NILetter() As String
        Get
            Return o_NILetter
        End Get
    End Property
    ''' <summary>
    ''' True once NILetter differs from its value at the last SetOrigs; setting it back to the
    ''' original makes this False again. VB string comparison treats Nothing as equal to an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property Touched_NILetter() As Boolean
        Get
            Return (o_NILetter <> m_NILetter)
        End Get
    End Property
    Protected m_LEL As String
    Protected o_LEL As String
    Public Property LEL() As String
        Get
            Return m_LEL
        End Get
        Set(ByVal Value As String)
            m_LEL = Value
        End Set
    End Property
    Public ReadOnly Property Old_LEL() As String
        Get
            Return o_LEL
        End Get
    End Property
    Public ReadOnly Property Touched_LEL() As Boolean
        Get
            Return (o_LEL <> m_LEL)
        End Get
    End Property
    Protected m_LELtoPT As String
    Protected o_LELtoPT As String
    Public Property LELtoPT() As String
        Get
            Return m_LELtoPT
        End Get
        Set(ByVal Value As String)
            m_LELtoPT = Value
        End Set
    End Property
    Public ReadOnly Property Old_LELtoPT() As String
        Get
            Return o_LELtoPT
        End Get
    End Property
    Public ReadOnly Property Touched_LELtoPT() As Boolean
        Get
            Return (o_LELtoPT <> m_LELtoPT)
        End Get
    End Property
    Protected m_PTtoUAP As String
    Protected o_PTtoUAP As String
    Public Property PTtoUAP() As String
        Get
            Return m_PTtoUAP
        End Get
        Set(ByVal Value As String)
            m_PTtoUAP = Value
        End Set
    End Property
    Public ReadOnly Property Old_PTtoUAP() As String
        Get
            Return o_PTtoUAP
        End Get
    End Property
    Public ReadOnly Property Touched_PTtoUAP() As Boolean
        Get
            Return (o_PTtoUAP <> m_PTtoUAP)
        End Get
    End Property
    Protected m_UAPtoUEL As String
    Protected o_UAPtoUEL As String
    Public Property UAPtoUEL() As String
        Get
            Return m_UAPtoUEL
        End Get
        Set(ByVal Value As String)
            m_UAPtoUEL = Value
        End Set
    End Property
    Public ReadOnly Property Old_UAPtoUEL() As String
        Get
            Return o_UAPtoUEL
        End Get
    End Property
    Public ReadOnly Property Touched_UAPtoUEL() As Boolean
        Get
            Return (o_UAPtoUEL <> m_UAPtoUEL)
        End Get
    End Property
    Protected m_EmployeeNIC As String
    Protected o_EmployeeNIC As String
    Public Property EmployeeNIC() As String
        Get
            Return m_EmployeeNIC
        End Get
        Set(ByVal Value As String)
            m_EmployeeNIC = Value
        End Set
    End Property
    Public ReadOnly Property Old_EmployeeNIC() As String
        Get
            Return o_EmployeeNIC
        End Get
    End Property
    Public ReadOnly Property Touched_EmployeeNIC() As Boolean
        Get
            Return (o_EmployeeNIC <> m_EmployeeNIC)
        End Get
    End Property

    ''' <summary>
    ''' Every field becomes an empty string and is snapshotted, so IsBlank is True and no Touched_
    ''' flag is set.
    ''' </summary>
    Public Sub New()
        InitNew()
    End Sub

    Public Sub New(ByVal l As String)
        InitNew(l)
    End Sub

    ''' <summary>
    ''' The letter is reduced to one upper-case character, while the amounts are stored exactly as
    ''' passed.
    ''' </summary>
    Public Sub New(ByVal l As String, ByVal LEL As String, ByVal LELtoPT As String, ByVal PTtoUAP As String, ByVal UAPtoUEL As String, ByVal EmployeeNIC As String)
        InitNew(l, LEL, LELtoPT, PTtoUAP, UAPtoUEL, EmployeeNIC)
    End Sub

    ''' <summary>
    ''' Counts the non-empty current values and returns True only when that count is zero; the o_
    ''' copies play no part. For example, an object built with New("a") is not blank because
    ''' NILetter holds "A".
    ''' </summary>
    Public ReadOnly Property IsBlank(Optional ByVal TestMode As Boolean = False) As Boolean
        Get
            Dim TotalFields As Integer = 0
            Dim Blank As Boolean = True

            If m_NILetter <> "" Then
                TotalFields = TotalFields + 1
            End If
            If m_LEL <> "" Then
                TotalFields = TotalFields + 1
            End If
            If m_LELtoPT <> "" Then
                TotalFields = TotalFields + 1
            End If
            If m_PTtoUAP <> "" Then
                TotalFields = TotalFields + 1
            End If
            If m_UAPtoUEL <> "" Then
                TotalFields = TotalFields + 1
            End If
            If m_EmployeeNIC <> "" Then
                TotalFields = TotalFields + 1
            End If

            If TotalFields > 0 Then
                Blank = False
            End If
            Return (Blank)
        End Get
    End Property

    Public Sub InitNew()
        Clear()
    End Sub

    Public Sub InitNew(ByVal l As String)
        Clear(l)
    End Sub

    Public Sub InitNew(ByVal l As String, ByVal LEL As String, ByVal LELtoPT As String, ByVal PTtoUAP As String, ByVal UAPtoUEL As String, ByVal EmployeeNIC As String)
        Clear(l, LEL, LELtoPT, PTtoUAP, UAPtoUEL, EmployeeNIC)
    End Sub

    Public Sub Clear()
        m_NILetter = ""
        m_LEL = ""
        m_LELtoPT = ""
        m_PTtoUAP = ""
        m_UAPtoUEL = ""
        m_EmployeeNIC = ""

        SetOrigs()
    End Sub

    Public Sub Clear(ByVal l As String)
        ' Left takes at most the first character, so "abc" becomes "A" and an empty string stays
        ' empty.
        m_NILetter = UCase(Left(l, 1))
        m_LEL = ""
        m_LELtoPT = ""
        m_PTtoUAP = ""
        m_UAPtoUEL = ""
        m_EmployeeNIC = ""

        SetOrigs()
    End Sub

    Public Sub Clear(ByVal l As String, ByVal LEL As String, ByVal LELtoPT As String, ByVal PTtoUAP As String, ByVal UAPtoUEL As String, ByVal EmployeeNIC As String)
        m_NILetter = UCase(Left(l, 1))
        ' The amounts are stored as given, without the CDecS and FormatC2 round trip that Add
        ' applies when both sides are present.
        m_LEL = LEL
        m_LELtoPT = LELtoPT
        m_PTtoUAP = PTtoUAP
        m_UAPtoUEL = UAPtoUEL
        m_EmployeeNIC = EmployeeNIC

        ' Runs last so that the values just set count as original, which leaves every Touched_
        ' property False.
        SetOrigs()
    End Sub

    ''' <summary>
    ''' Copies every m_ field to its o_ twin, which clears all six Touched_ flags at once.
    ''' </summary>
    Public Sub SetOrigs()
        o_NILetter = m_NILetter
        o_LEL = m_LEL
        o_LELtoPT = m_LELtoPT
        o_PTtoUAP = m_PTtoUAP
        o_UAPtoUEL = m_UAPtoUEL
        o_EmployeeNIC = m_EmployeeNIC
    End Sub

    ''' <summary>
    ''' Adds each argument to the matching running amount and leaves NILetter alone. SetOrigs is not
    ''' called, so a changed total reads as touched afterwards. An empty argument leaves its field
    ''' unchanged, and an empty field takes the argument exactly as given.
    ''' </summary>
    Public Sub Add(ByVal LEL As String, ByVal LELtoPT As String, ByVal PTtoUAP As String, ByVal UAPtoUEL As String, ByVal EmployeeNIC As String)
        m_LEL = AddString(m_LEL, LEL)
        m_LELtoPT = AddString(m_LELtoPT, LELtoPT)
        m_PTtoUAP = AddString(m_PTtoUAP, PTtoUAP)
        m_UAPtoUEL = AddString(m_UAPtoUEL, UAPtoUEL)
        m_EmployeeNIC = AddString(m_EmployeeNIC, EmployeeNIC)
    End Sub

    ''' <summary>
    ''' If both strings are non-empty, each goes through CDecS and the sum goes through FormatC2. If
    ''' only one is non-empty, it is returned unreformatted, and two empty strings give an empty
    ''' string. For example, ("", "12.5") returns "12.5" as typed, while ("10", "2.5") returns
    ''' FormatC2 of 12.5.
    ''' </summary>
    Private Function AddString(ByVal S1 As String, ByVal S2 As String) As String
        If S1 <> "" And S2 <> "" Then
            Return (FormatC2(CDecS(S1) + CDecS(S2)))
        Else
            If S1 <> "" Then
                Return (S1)
            Else
                If S2 <> "" Then
                    Return (S2)
                Else
                    Return ("")
                End If
            End If
        End If
    End Function
End Class
