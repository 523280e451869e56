''' <summary>
''' Holds one car record as a Long key plus string fields, each kept twice: a current value and an
''' original snapshot. Each field has a read/write property, an Old_ property that returns the
''' snapshot, and a Touched_ property that compares the two. SetOrigs copies every current value
''' into its snapshot, so edits made after that call show up as Touched. Clear and InitNew reset the
''' fields and then take a new snapshot. IsBlank and Touched each summarise the field set, but they
''' check different subsets of fields.
''' </summary>
Public Class PayrolledCar

#Region " Private Data "
    ''' <summary>
    ''' Each m_ field is the live value and its o_ partner is the value captured by the last
    ''' SetOrigs call, which Clear and InitNew both make; only prcID is numeric, all other pairs
    ''' compare as text.
    ''' </summary>
    Protected m_prcID As Long, o_prcID As Long
    Protected m_empID As String, o_empID As String
    Protected m_Make As String, o_Make As String
    Protected m_CO2 As String, o_CO2 As String
    Protected m_Fuel As String, o_Fuel As String
    Protected m_ID As String, o_ID As String
    Protected m_Amendment As String, o_Amendment As String
    Protected m_Price As String, o_Price As String
    Protected m_AvailFrom As String, o_AvailFrom As String
    Protected m_CashEquiv As String, o_CashEquiv As String
    Protected m_AvailTo As String, o_AvailTo As String
    Protected m_FreeFuelProvided As String, o_FreeFuelProvided As String
    Protected m_FreeFuelCashEquiv As String, o_FreeFuelCashEquiv As String
    Protected m_FreeFuelWithdrawn As String, o_FreeFuelWithdrawn As String
    Protected m_FPSComplete As String, o_FPSComplete As String
    Protected m_Date1stReg As String, o_Date1stReg As String
    Protected m_ZeroEmissionsMiles As String, o_ZeroEmissionsMiles As String
#End Region

#Region " Public Properties "

#Region " prcID "

    ''' <summary>
    ''' Record key; any value above zero makes IsBlank return False whatever the other fields hold,
    ''' yet changing it does not affect the aggregate Touched.
    ''' </summary>
    Public Property prcID As Long
        Get
            Return m_prcID
        End Get
        Set(value As Long)
            m_prcID = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the key as it stood at the last SetOrigs, Clear or InitNew.
    ''' </summary>
    Public ReadOnly Property Old_prcID As Long
        Get
            Return o_prcID
        End Get
    End Property
    ''' <summary>
    ''' For example, a record created with key 0 and then given 17 reports True here until SetOrigs
    ''' is called.
    ''' </summary>
    Public ReadOnly Property Touched_prcID As Boolean
        Get
            Return (o_prcID <> m_prcID)
        End Get
    End Property
#End Region

#Region " empID "

    ''' <summary>
    ''' Kept as text even though InitNew takes a Long, so InitNew(42) stores "42"; it is left out of
    ''' both IsBlank and the aggregate Touched.
    ''' </summary>
    Public Property empID As String
        Get
            Return m_empID
        End Get
        Set(value As String)
            m_empID = value
        End Set
    End Property
    Public ReadOnly Property Old_empID As String
        Get
            Return o_empID
        End Get
    End Property
    Public ReadOnly Property Touched_empID As Boolean
        Get
            ' VB string inequality treats Nothing and "" as equal, so assigning Nothing after
            ' Clear does not count as a change here or in the other text fields.
            Return (o_empID <> m_empID)
        End Get
    End Property
#End Region

#Region " Make "

    Public Property Make As String
        Get
            Return m_Make
        End Get
        Set(value As String)
            m_Make = value
        End Set
    End Property
    Public ReadOnly Property Old_Make As String
        Get
            Return o_Make
        End Get
    End Property
    Public ReadOnly Property Touched_Make As Boolean
        Get
            Return (o_Make <> m_Make)
        End Get
    End Property
#End Region

#Region " CO2 "

    Public Property CO2 As String
        Get
            Return m_CO2
        End Get
        Set(value As String)
            m_CO2 = value
        End Set
    End Property
    Public ReadOnly Property Old_CO2 As String
        Get
            Return o_CO2
        End Get
    End Property
    Public ReadOnly Property Touched_CO2 As Boolean
        Get
            Return (o_CO2 <> m_CO2)
        End Get
    End Property
#End Region

#Region " Fuel "

    Public Property Fuel As String
        Get
            Return m_Fuel
        End Get
        Set(value As String)
            m_Fuel = value
        End Set
    End Property
    Public ReadOnly Property Old_Fuel As String
        Get
            Return o_Fuel
        End Get
    End Property
    Public ReadOnly Property Touched_Fuel As Boolean
        Get
            Return (o_Fuel <> m_Fuel)
        End Get
    End Property
#End Region

#Region " ID "

    ''' <summary>
    ''' Separate from prcID: only prcID takes part in the numeric key test of IsBlank, while this
    ''' counts only as one of the text fields.
    ''' </summary>
    Public Property ID As String
        Get
            Return m_ID
        End Get
        Set(value As String)
            m_ID = value
        End Set
    End Property
    Public ReadOnly Property Old_ID As String
        Get
            Return o_ID
        End Get
    End Property
    Public ReadOnly Property Touched_ID As Boolean
        Get
            Return (o_ID <> m_ID)
        End Get
    End Property
#End Region

#Region " Amendment "

    Public Property Amendment As String
        Get
            Return m_Amendment
        End Get
        Set(value As String)
            m_Amendment = value
        End Set
    End Property
    Public ReadOnly Property Old_Amendment As String
        Get
            Return o_Amendment
        End Get
    End Property
    Public ReadOnly Property Touched_Amendment As Boolean
        Get
            Return (o_Amendment <> m_Amendment)
        End Get
    End Property
#End Region

#Region " Price "

    ''' <summary>
    ''' Held and compared as text, so changing "100" to "100.00" makes Touched_Price and Touched
    ''' True even though the amount is the same.
    ''' </summary>
    Public Property Price As String
        Get
            Return m_Price
        End Get
        Set(value As String)
            m_Price = value
        End Set
    End Property
    Public ReadOnly Property Old_Price As String
        Get
            Return o_Price
        End Get
    End Property
    Public ReadOnly Property Touched_Price As Boolean
        Get
            Return (o_Price <> m_Price)
        End Get
    End Property
#End Region

#Region " AvailFrom "

    ''' <summary>
    ''' Dates are stored as strings with no parsing, so rewriting the same date in a different
    ''' format counts as a change.
    ''' </summary>
    Public Property AvailFrom As String
        Get
            Return m_AvailFrom
        End Get
        Set(value As String)
            m_AvailFrom = value
        End Set
    End Property
    Public ReadOnly Property Old_AvailFrom As String
        Get
            Return o_AvailFrom
        End Get
    End Property
    Public ReadOnly Property Touched_AvailFrom As Boolean
        Get
            Return (o_AvailFrom <> m_AvailFrom)
        End Get
    End Property
#End Region

#Region " CashEquiv "

    Public Property CashEquiv As String
        Get
            Return m_CashEquiv
        End Get
        Set(value As String)
            m_CashEquiv = value
        End Set
    End Property
    Public ReadOnly Property Old_CashEquiv As String
        Get
            Return o_CashEquiv
        End Get
    End Property
    Public ReadOnly Property Touched_CashEquiv As Boolean
        Get
            Return (o_CashEquiv <> m_CashEquiv)
        End Get
    End Property
#End Region

#Region " AvailTo "

    Public Property AvailTo As String
        Get
            Return m_AvailTo
        End Get
        Set(value As String)
            m_AvailTo = value
        End Set
    End Property
    Public ReadOnly Property Old_AvailTo As String
        Get
            Return o_AvailTo
        End Get
    End Property
    Public ReadOnly Property Touched_AvailTo As Boolean
        Get
            Return (o_AvailTo <> m_AvailTo)
        End Get
    End Property
#End Region

#Region " FreeFuelProvided "

    Public Property FreeFuelProvided As String
        Get
            Return m_FreeFuelProvided
        End Get
        Set(value As String)
            m_FreeFuelProvided = value
        End Set
    End Property
    Public ReadOnly Property Old_FreeFuelProvided As String
        Get
            Return o_FreeFuelProvided
        End Get
    End Property
    Public ReadOnly Property Touched_FreeFuelProvided As Boolean
        Get
            Return (o_FreeFuelProvided <> m_FreeFuelProvided)
        End Get
    End Property
#End Region

#Region " FreeFuelCashEquiv "

    Public Property FreeFuelCashEquiv As String
        Get
            Return m_FreeFuelCashEquiv
        End Get
        Set(value As String)
            m_FreeFuelCashEquiv = value
        End Set
    End Property
    Public ReadOnly Property Old_FreeFuelCashEquiv As String
        Get
            Return o_FreeFuelCashEquiv
        End Get
    End Property
    Public ReadOnly Property Touched_FreeFuelCashEquiv As Boolean
        Get
            Return (o_FreeFuelCashEquiv <> m_FreeFuelCashEquiv)
        End Get
    End Property
#End Region

#Region " FreeFuelWithdrawn "

    Public Property FreeFuelWithdrawn As String
        Get
            Return m_FreeFuelWithdrawn
        End Get
        Set(value As String)
            m_FreeFuelWithdrawn = value
        End Set
    End Property
    Public ReadOnly Property Old_FreeFuelWithdrawn As String
        Get
            Return o_FreeFuelWithdrawn
        End Get
    End Property
    Public ReadOnly Property Touched_FreeFuelWithdrawn As Boolean
        Get
            Return (o_FreeFuelWithdrawn <> m_FreeFuelWithdrawn)
        End Get
    End Property
#End Region

#Region " FPSComplete "

    ''' <summary>
    ''' Any non-empty text, including "False" or "0", makes IsBlank return False because only
    ''' emptiness is tested.
    ''' </summary>
    Public Property FPSComplete As String
        Get
            Return m_FPSComplete
        End Get
        Set(value As String)
            m_FPSComplete = value
        End Set
    End Property
    Public ReadOnly Property Old_FPSComplete As String
        Get
            Return o_FPSComplete
        End Get
    End Property
    Public ReadOnly Property Touched_FPSComplete As Boolean
        Get
            Return (o_FPSComplete <> m_FPSComplete)
        End Get
    End Property
#End Region

#Region " Date1stReg "

    Public Property Date1stReg As String
        Get
            Return m_Date1stReg
        End Get
        Set(value As String)
            m_Date1stReg = value
        End Set
    End Property
    Public ReadOnly Property Old_Date1stReg As String
        Get
            Return o_Date1stReg
        End Get
    End Property
    Public ReadOnly Property Touched_Date1stReg As Boolean
        Get
            ' The operands are in reverse order compared with the other fields, which gives the
            ' same result because <> is symmetric.
            Return (m_Date1stReg <> o_Date1stReg)
        End Get
    End Property
#End Region

#Region " ZeroEmissionsMiles "

    Public Property ZeroEmissionsMiles As String
        Get
            Return m_ZeroEmissionsMiles
        End Get
        Set(value As String)
            m_ZeroEmissionsMiles = value
        End Set
    End Property
    Public ReadOnly Property Old_ZeroEmissionsMiles As String
        Get
            Return o_ZeroEmissionsMiles
        End Get
    End Property
    Public ReadOnly Property Touched_ZeroEmissionsMiles As Boolean
        Get
            Return (m_ZeroEmissionsMiles <> o_ZeroEmissionsMiles)
        End Get
    End Property
#End Region

#End Region

#Region " Construction/Destruction "
    ''' <summary>
    ''' Calls InitNew(0), so a new instance has empID "0" rather than empty and starts with Touched
    ''' False.
    ''' </summary>
    Public Sub New()
        Call InitNew(0)
    End Sub
#End Region

#Region "IsBlank Property"

    ''' <summary>
    ''' The record is blank only when the key is zero or negative and every text field except empID
    ''' is empty; for example, key 0 with just Price = "5" gives False, and key 3 gives False at
    ''' once.
    ''' </summary>
    Public ReadOnly Property IsBlank(Optional ByVal TestMode As Boolean = False) As Boolean
        Get
            Dim i As Integer = 0
            Dim b As Boolean = True

            ' A positive key decides the result without checking any text field; zero or a
            ' negative key falls through to the field checks.
            If m_prcID > 0 Then
                b = False
            Else
                ' The count is only compared with zero, so its exact size does not matter; empID
                ' is left out, so the "0" set by the constructor does not stop a record being
                ' blank.
                If m_Make <> "" Then i = i + 1
                If m_CO2 <> "" Then i = i + 1
                If m_Fuel <> "" Then i = i + 1
                If m_ID <> "" Then i = i + 1
                If m_Amendment <> "" Then i = i + 1
                If m_Price <> "" Then i = i + 1
                If m_AvailFrom <> "" Then i = i + 1
                If m_CashEquiv <> "" Then i = i + 1
                If m_AvailTo <> "" Then i = i + 1
                If m_FreeFuelProvided <> "" Then i = i + 1
                If m_FreeFuelCashEquiv <> "" Then i = i + 1
                If m_FreeFuelWithdrawn <> "" Then i = i + 1
                If m_FPSComplete <> "" Then i = i + 1
                If m_Date1stReg <> "" Then i = i + 1
                If m_ZeroEmissionsMiles <> "" Then i = i + 1
                ' Example: one non-empty field gives i = 1, which turns b False; all fields empty
                ' leaves i = 0 and b stays True.
                If i > 0 Then
                    b = False
                End If
            End If
            Return b
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The order matters: Clear resets everything and takes a snapshot with empID "", then empID is
    ''' set, and the final SetOrigs makes the snapshot match; without it, InitNew(7) would leave
    ''' Touched_empID True with an old value of "".
    ''' </summary>
    Public Sub InitNew(ByVal empID As Long)

        Clear()
        m_empID = CStr(empID)
        SetOrigs()
    End Sub

    ''' <summary>
    ''' Resets every field, including the key, to 0 or "" and then takes a new snapshot, so
    ''' afterwards every Touched_ property is False; unlike InitNew, it leaves empID as "".
    ''' </summary>
    Public Sub Clear()

        m_prcID = 0
        m_empID = ""
        m_Make = ""
        m_CO2 = ""
        m_Fuel = ""
        m_ID = ""
        m_Amendment = ""
        m_Price = ""
        m_AvailFrom = ""
        m_CashEquiv = ""
        m_AvailTo = ""
        m_FreeFuelProvided = ""
        m_FreeFuelCashEquiv = ""
        m_FreeFuelWithdrawn = ""
        m_FPSComplete = ""
        m_Date1stReg = ""
        m_ZeroEmissionsMiles = ""
        ' Without this call, the snapshots would keep their earlier values and the cleared fields
        ' would show as touched.
        SetOrigs()
    End Sub

    ''' <summary>
    ''' Makes the current values the new baseline; calling it after assigning values read from
    ''' storage means later Touched checks report only edits made since then.
    ''' </summary>
    Public Sub SetOrigs()
        o_prcID = m_prcID
        o_empID = m_empID
        o_Make = m_Make
        o_CO2 = m_CO2
        o_Fuel = m_Fuel
        o_ID = m_ID
        o_Amendment = m_Amendment
        o_Price = m_Price
        o_AvailFrom = m_AvailFrom
        o_CashEquiv = m_CashEquiv
        o_AvailTo = m_AvailTo
        o_FreeFuelProvided = m_FreeFuelProvided
        o_FreeFuelCashEquiv = m_FreeFuelCashEquiv
        o_FreeFuelWithdrawn = m_FreeFuelWithdrawn
        o_FPSComplete = m_FPSComplete
        o_Date1stReg = m_Date1stReg
        o_ZeroEmissionsMiles = m_ZeroEmissionsMiles
    End Sub

    ''' <summary>
    ''' Checks the 15 text fields other than empID; a change to prcID or empID alone leaves this
    ''' False even though their own Touched_ properties return True.
    ''' </summary>
    Public ReadOnly Property Touched As Boolean
        Get
            Dim i As Integer
            i = 0
            If o_Make <> m_Make Then i = i + 1
            If o_CO2 <> m_CO2 Then i = i + 1
            If o_Fuel <> m_Fuel Then i = i + 1
            If o_ID <> m_ID Then i = i + 1
            If o_Amendment <> m_Amendment Then i = i + 1
            If o_Price <> m_Price Then i = i + 1
            If o_AvailFrom <> m_AvailFrom Then i = i + 1
            If o_CashEquiv <> m_CashEquiv Then i = i + 1
            If o_AvailTo <> m_AvailTo Then i = i + 1
            If o_FreeFuelProvided <> m_FreeFuelProvided Then i = i + 1
            If o_FreeFuelCashEquiv <> m_FreeFuelCashEquiv Then i = i + 1
            If o_FreeFuelWithdrawn <> m_FreeFuelWithdrawn Then i = i + 1
            If o_FPSComplete <> m_FPSComplete Then i = i + 1
            If o_Date1stReg <> m_Date1stReg Then i = i + 1
            If o_ZeroEmissionsMiles <> m_ZeroEmissionsMiles Then i = i + 1
            ' Example: after SetOrigs, changing only CO2 from "120" to "95" gives i = 1 and
            ' returns True; setting it back to "120" returns False again.
            If i > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
