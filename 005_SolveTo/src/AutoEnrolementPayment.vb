''' <summary>
''' Keeps twenty text values for one payment record, using the same current-and-baseline pairing as
''' AutoEnrolement: each public property edits an m_ field, each Old_ property reads the o_ field
''' that SetOrigs last filled, and each Touched_ property reports whether the two differ. The
''' constructor calls InitNew, which empties every value through Clear and then takes the baseline,
''' so a new instance is blank and unchanged. Every value is held as a plain string, including the
''' ones whose names mention earnings, contributions or dates, so nothing here parses, rounds or
''' checks formats. Callers that load stored data should call SetOrigs afterwards so that only later
''' edits show as touched.
''' </summary>
Public Class AutoEnrolementPayment
    ''' <summary>
    ''' Fields come in m_/o_ pairs: m_ holds the text the caller last set, and o_ holds the copy
    ''' taken by SetOrigs; in the shown code the o_ fields are written nowhere else.
    ''' </summary>
    Protected m_Surname As String
    Protected o_Surname As String

    Protected m_NINO As String
    Protected o_NINO As String

    Protected m_AltID As String
    Protected o_AltID As String

    Protected m_PenEarn As String
    Protected o_PenEarn As String

    Protected m_EmpCont As String
    Protected o_EmpCont As String

    Protected m_MbrCont As String
    Protected o_MbrCont As String

    Protected m_PartEarnForEmpCont As String
    Protected o_PartEarnForEmpCont As String

    Protected m_PartOrNoPaytReason As String
    Protected o_PartOrNoPaytReason As String

    Protected m_EffDateOfPpartOrNonPayt As String
    Protected o_EffDateOfPpartOrNonPayt As String

    Protected m_SecondGrpName As String
    Protected o_SecondGrpName As String

    Protected m_EffDateOfGrpChange As String
    Protected o_EffDateOfGrpChange As String

    Protected m_NewPaytSrc As String
    Protected o_NewPaytSrc As String

    Protected m_PenEarnForSecondGrp As String
    Protected o_PenEarnForSecondGrp As String

    Protected m_EmpContForSecondGrp As String
    Protected o_EmpContForSecondGrp As String

    Protected m_MbrContForSecondGrp As String
    Protected o_MbrContForSecondGrp As String

    Protected m_OptOutRefNo As String
    Protected o_OptOutRefNo As String

    Protected m_OptOutFormSubmitted As String
    Protected o_OptOutFormSubmitted As String

    Protected m_PenEarnforSecondEmp As String
    Protected o_PenEarnforSecondEmp As String

    Protected m_EmpContForSecondEmp As String
    Protected o_EmpContForSecondEmp As String

    Protected m_MbrContForSecondEmp As String
    Protected o_MbrContForSecondEmp As String


    ''' <summary>
    ''' Stores the value exactly as passed, with no trimming, case change or validation, so " Smith"
    ''' and "Smith" are different values for Touched_Surname, and both count as filled in IsBlank.
    ''' </summary>
    Public Property Surname() As String
        Get
            Return m_Surname
        End Get
        Set(ByVal value As String)
            m_Surname = value
        End Set
    End Property

    Public ReadOnly Property Old_Surname() As String
        Get
            Return o_Surname
        End Get
    End Property

    ''' <summary>
    ''' A value comparison, not a change flag: with baseline "Smith", setting "Jones" gives True and
    ''' setting "Smith" again gives False. Nothing and "" compare equal under VB string rules, so
    ''' assigning Nothing to a blank field does not mark it touched.
    ''' </summary>
    Public ReadOnly Property Touched_Surname() As Boolean
        Get
            Return o_Surname <> m_Surname
        End Get
    End Property

    Public Property NINO() As String
        Get
            Return m_NINO
        End Get
        Set(ByVal value As String)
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
            Return o_NINO <> m_NINO
        End Get
    End Property

    Public Property AltID() As String
        Get
            Return m_AltID
        End Get
        Set(ByVal value As String)
            m_AltID = value
        End Set
    End Property

    Public ReadOnly Property Old_AltID() As String
        Get
            Return o_AltID
        End Get
    End Property

    Public ReadOnly Property Touched_AltID() As Boolean
        Get
            Return o_AltID <> m_AltID
        End Get
    End Property

    ''' <summary>
    ''' Held as text, so numeric equality does not count: with baseline "0.00", setting "0" makes
    ''' Touched_PenEarn True even though the amounts match, and "0" also makes IsBlank False.
    ''' </summary>
    Public Property PenEarn() As String
        Get
            Return m_PenEarn
        End Get
        Set(ByVal value As String)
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
            Return o_PenEarn <> m_PenEarn
        End Get
    End Property

    Public Property EmpCont() As String
        Get
            Return m_EmpCont
        End Get
        Set(ByVal value As String)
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
            Return o_EmpCont <> m_EmpCont
        End Get
    End Property

    Public Property MbrCont() As String
        Get
            Return m_MbrCont
        End Get
        Set(ByVal value As String)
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
            Return o_MbrCont <> m_MbrCont
        End Get
    End Property

    Public Property PartEarnForEmpCont() As String
        Get
            Return m_PartEarnForEmpCont
        End Get
        Set(ByVal value As String)
            m_PartEarnForEmpCont = value
        End Set
    End Property

    Public ReadOnly Property Old_PartEarnForEmpCont() As String
        Get
            Return o_PartEarnForEmpCont
        End Get
    End Property

    Public ReadOnly Property Touched_PartEarnForEmpCont() As Boolean
        Get
            Return o_PartEarnForEmpCont <> m_PartEarnForEmpCont
        End Get
    End Property

    Public Property PartOrNoPaytReason() As String
        Get
            Return m_PartOrNoPaytReason
        End Get
        Set(ByVal value As String)
            m_PartOrNoPaytReason = value
        End Set
    End Property

    Public ReadOnly Property Old_PartOrNoPaytReason() As String
        Get
            Return o_PartOrNoPaytReason
        End Get
    End Property

    Public ReadOnly Property Touched_PartOrNoPaytReason() As Boolean
        Get
            Return o_PartOrNoPaytReason <> m_PartOrNoPaytReason
        End Get
    End Property

    ''' <summary>
    ''' The date is kept as whatever text the caller passes, with no format enforced, so two
    ''' spellings of the same day are different values for Touched_EffDateOfPpartOrNonPayt.
    ''' </summary>
    Public Property EffDateOfPpartOrNonPayt() As String
        Get
            Return m_EffDateOfPpartOrNonPayt
        End Get
        Set(ByVal value As String)
            m_EffDateOfPpartOrNonPayt = value
        End Set
    End Property

    Public ReadOnly Property Old_EffDateOfPpartOrNonPayt() As String
        Get
            Return o_EffDateOfPpartOrNonPayt
        End Get
    End Property

    Public ReadOnly Property Touched_EffDateOfPpartOrNonPayt() As Boolean
        Get
            Return o_EffDateOfPpartOrNonPayt <> m_EffDateOfPpartOrNonPayt
        End Get
    End Property

    ''' <summary>
    ''' This and the following properties through MbrContForSecondGrp are independent strings; the
    ''' class does not require them to be filled together, so any subset can be set and each is
    ''' tracked on its own.
    ''' </summary>
    Public Property SecondGrpName() As String
        Get
            Return m_SecondGrpName
        End Get
        Set(ByVal value As String)
            m_SecondGrpName = value
        End Set
    End Property

    Public ReadOnly Property Old_SecondGrpName() As String
        Get
            Return o_SecondGrpName
        End Get
    End Property

    Public ReadOnly Property Touched_SecondGrpName() As Boolean
        Get
            Return o_SecondGrpName <> m_SecondGrpName
        End Get
    End Property

    Public Property EffDateOfGrpChange() As String
        Get
            Return m_EffDateOfGrpChange
        End Get
        Set(ByVal value As String)
            m_EffDateOfGrpChange = value
        End Set
    End Property

    Public ReadOnly Property Old_EffDateOfGrpChange() As String
        Get
            Return o_EffDateOfGrpChange
        End Get
    End Property

    Public ReadOnly Property Touched_EffDateOfGrpChange() As Boolean
        Get
            Return o_EffDateOfGrpChange <> m_EffDateOfGrpChange
        End Get
    End Property

    Public Property NewPaytSrc() As String
        Get
            Return m_NewPaytSrc
        End Get
        Set(ByVal value As String)
            m_NewPaytSrc = value
        End Set
    End Property

    Public ReadOnly Property Old_NewPaytSrc() As String
        Get
            Return o_NewPaytSrc
        End Get
    End Property

    Public ReadOnly Property Touched_NewPaytSrc() As Boolean
        Get
            Return o_NewPaytSrc <> m_NewPaytSrc
        End Get
    End Property

    Public Property PenEarnForSecondGrp() As String
        Get
            Return m_PenEarnForSecondGrp
        End Get
        Set(ByVal value As String)
            m_PenEarnForSecondGrp = value
        End Set
    End Property

    Public ReadOnly Property Old_PenEarnForSecondGrp() As String
        Get
            Return o_PenEarnForSecondGrp
        End Get
    End Property

    Public ReadOnly Property Touched_PenEarnForSecondGrp() As Boolean
        Get
            Return o_PenEarnForSecondGrp <> m_PenEarnForSecondGrp
        End Get
    End Property

    Public Property EmpContForSecondGrp() As String
        Get
            Return m_EmpContForSecondGrp
        End Get
        Set(ByVal value As String)
            m_EmpContForSecondGrp = value
        End Set
    End Property

    Public ReadOnly Property Old_EmpContForSecondGrp() As String
        Get
            Return o_EmpContForSecondGrp
        End Get
    End Property

    Public ReadOnly Property Touched_EmpContForSecondGrp() As Boolean
        Get
            Return o_EmpContForSecondGrp <> m_EmpContForSecondGrp
        End Get
    End Property

    Public Property MbrContForSecondGrp() As String
        Get
            Return m_MbrContForSecondGrp
        End Get
        Set(ByVal value As String)
            m_MbrContForSecondGrp = value
        End Set
    End Property

    Public ReadOnly Property Old_MbrContForSecondGrp() As String
        Get
            Return o_MbrContForSecondGrp
        End Get
    End Property

    Public ReadOnly Property Touched_MbrContForSecondGrp() As Boolean
        Get
            Return o_MbrContForSecondGrp <> m_MbrContForSecondGrp
        End Get
    End Property

    ''' <summary>
    ''' OptOutRefNo and OptOutFormSubmitted are separate strings, and the class enforces no link
    ''' between them; OptOutFormSubmitted is text rather than a Boolean, so whatever marker the
    ''' caller uses is compared as text.
    ''' </summary>
    Public Property OptOutRefNo() As String
        Get
            Return m_OptOutRefNo
        End Get
        Set(ByVal value As String)
            m_OptOutRefNo = value
        End Set
    End Property

    Public ReadOnly Property Old_OptOutRefNo() As String
        Get
            Return o_OptOutRefNo
        End Get
    End Property

    Public ReadOnly Property Touched_OptOutRefNo() As Boolean
        Get
            Return o_OptOutRefNo <> m_OptOutRefNo
        End Get
    End Property

    Public Property OptOutFormSubmitted() As String
        Get
            Return m_OptOutFormSubmitted
        End Get
        Set(ByVal value As String)
            m_OptOutFormSubmitted = value
        End Set
    End Property

    Public ReadOnly Property Old_OptOutFormSubmitted() As String
        Get
            Return o_OptOutFormSubmitted
        End Get
    End Property

    Public ReadOnly Property Touched_OptOutFormSubmitted() As Boolean
        Get
            Return o_OptOutFormSubmitted <> m_OptOutFormSubmitted
        End Get
    End Property

    ''' <summary>
    ''' The three ForSecondEmp values follow the same pattern as the second-group ones and are not
    ''' checked against PenEarn, EmpCont or MbrCont or against each other.
    ''' </summary>
    Public Property PenEarnforSecondEmp() As String
        Get
            Return m_PenEarnforSecondEmp
        End Get
        Set(ByVal value As String)
            m_PenEarnforSecondEmp = value
        End Set
    End Property

    Public ReadOnly Property Old_PenEarnforSecondEmp() As String
        Get
            Return o_PenEarnforSecondEmp
        End Get
    End Property

    Public ReadOnly Property Touched_PenEarnforSecondEmp() As Boolean
        Get
            Return o_PenEarnforSecondEmp <> m_PenEarnforSecondEmp
        End Get
    End Property

    Public Property EmpContForSecondEmp() As String
        Get
            Return m_EmpContForSecondEmp
        End Get
        Set(ByVal value As String)
            m_EmpContForSecondEmp = value
        End Set
    End Property

    Public ReadOnly Property Old_EmpContForSecondEmp() As String
        Get
            Return o_EmpContForSecondEmp
        End Get
    End Property

    Public ReadOnly Property Touched_EmpContForSecondEmp() As Boolean
        Get
            Return o_EmpContForSecondEmp <> m_EmpContForSecondEmp
        End Get
    End Property

    Public Property MbrContForSecondEmp() As String
        Get
            Return m_MbrContForSecondEmp
        End Get
        Set(ByVal value As String)
            m_MbrContForSecondEmp = value
        End Set
    End Property

    Public ReadOnly Property Old_MbrContForSecondEmp() As String
        Get
            Return o_MbrContForSecondEmp
        End Get
    End Property

    Public ReadOnly Property Touched_MbrContForSecondEmp() As Boolean
        Get
            Return o_MbrContForSecondEmp <> m_MbrContForSecondEmp
        End Get
    End Property


    ''' <summary>
    ''' Leaves all twenty current values and baselines as "", so IsBlank is True and every Touched_
    ''' property is False.
    ''' </summary>
    Public Sub New()
        Me.InitNew()
    End Sub

    ''' <summary>
    ''' Counts how many of the twenty current values are non-empty and returns True only when none
    ''' are; baselines play no part. Example: a record with only NINO set gives a count of 1 and
    ''' returns False, even if NINO still equals its baseline.
    ''' </summary>
    Public ReadOnly Property IsBlank() As Boolean
        Get
            Dim retval As Boolean = True
            Dim fieldsnotblanktotal As Integer = 0
            If m_Surname <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_NINO <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_AltID <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_PenEarn <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_EmpCont <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_MbrCont <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_PartEarnForEmpCont <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_PartOrNoPaytReason <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_EffDateOfPpartOrNonPayt <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_SecondGrpName <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_EffDateOfGrpChange <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_NewPaytSrc <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_PenEarnForSecondGrp <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_EmpContForSecondGrp <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_MbrContForSecondGrp <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_OptOutRefNo <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_OptOutFormSubmitted <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_PenEarnforSecondEmp <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_EmpContForSecondEmp <> "" Then
                fieldsnotblanktotal += 1
            End If
            If m_MbrContForSecondEmp <> "" Then
                fieldsnotblanktotal += 1
            End If
            If fieldsnotblanktotal > 0 Then
                retval = False
            End If
            Return retval
        End Get
    End Property

    ''' <summary>
    ''' Resets a reused instance to the state a new one has; Clear already sets the baseline, so the
    ''' SetOrigs call after it copies the same empty values again.
    ''' </summary>
    Public Sub InitNew()
        Me.Clear()
        Me.SetOrigs()
    End Sub

    ''' <summary>
    ''' Empties every current value and then calls SetOrigs, so the baselines become "" too, and any
    ''' edits since the last baseline stop showing as touched.
    ''' </summary>
    Public Sub Clear()
        m_Surname = ""
        m_NINO = ""
        m_AltID = ""
        m_PenEarn = ""
        m_EmpCont = ""
        m_MbrCont = ""
        m_PartEarnForEmpCont = ""
        m_PartOrNoPaytReason = ""
        m_EffDateOfPpartOrNonPayt = ""
        m_SecondGrpName = ""
        m_EffDateOfGrpChange = ""
        m_NewPaytSrc = ""
        m_PenEarnForSecondGrp = ""
        m_EmpContForSecondGrp = ""
        m_MbrContForSecondGrp = ""
        m_OptOutRefNo = ""
        m_OptOutFormSubmitted = ""
        m_PenEarnforSecondEmp = ""
        m_EmpContForSecondEmp = ""
        m_MbrContForSecondEmp = ""
        Me.SetOrigs()
    End Sub

    ''' <summary>
    ''' Takes all twenty current values as the new baselines; call it after loading a record or
    ''' after its edits have been stored. A field added to the class must be handled here, in Clear
    ''' and in IsBlank, or its changes and contents will be missed.
    ''' </summary>
    Public Sub SetOrigs()
        o_Surname = m_Surname
        o_NINO = m_NINO
        o_AltID = m_AltID
        o_PenEarn = m_PenEarn
        o_EmpCont = m_EmpCont
        o_MbrCont = m_MbrCont
        o_PartEarnForEmpCont = m_PartEarnForEmpCont
        o_PartOrNoPaytReason = m_PartOrNoPaytReason
        o_EffDateOfPpartOrNonPayt = m_EffDateOfPpartOrNonPayt
        o_SecondGrpName = m_SecondGrpName
        o_EffDateOfGrpChange = m_EffDateOfGrpChange
        o_NewPaytSrc = m_NewPaytSrc
        o_PenEarnForSecondGrp = m_PenEarnForSecondGrp
        o_EmpContForSecondGrp = m_EmpContForSecondGrp
        o_MbrContForSecondGrp = m_MbrContForSecondGrp
        o_OptOutRefNo = m_OptOutRefNo
        o_OptOutFormSubmitted = m_OptOutFormSubmitted
        o_PenEarnforSecondEmp = m_PenEarnforSecondEmp
        o_EmpContForSecondEmp = m_EmpContForSecondEmp
        o_MbrContForSecondEmp = m_MbrContForSecondEmp
    End Sub

End Class
