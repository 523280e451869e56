' Holds one monthly record for a payroll, with every figure kept as text except the Manual and
' NewRec flags. Each value sits in a current field (m_) paired with a snapshot field (o_): the
' public property reads and writes the current value, Old_ returns the snapshot, and Touched_
' reports whether the two now differ. SetOrigs takes the snapshot, and Clear blanks every current
' field and then snapshots. The InitNew overloads build a new record, and the second one works out
' the period dates from a start date and a month number. IsBlank and Period give derived views
' over the current values.
Option Strict On

' P32 Record

Public Class P32Rec

#Region "Private Data"

    ''' <summary>
    ''' Flags a record that has not come from existing data, and both InitNew overloads set it True.
    ''' Neither Clear nor SetOrigs touches it, and it has no o_ partner, so it never counts toward
    ''' Touched_ tracking and keeps its value through a Clear.
    ''' </summary>
    Protected m_NewRec As Boolean

    ''' <summary>
    ''' Each m_ field holds the current value and its o_ partner holds the value captured by the
    ''' last SetOrigs. Every Touched_ property compares the two, so the o_ fields must only be
    ''' written by SetOrigs or the change tracking loses its baseline.
    ''' </summary>
    Protected m_PayrollID As String
    Protected o_PayrollID As String
    Protected m_P32ID As String
    Protected o_P32ID As String
    Protected m_MonthNo As String
    Protected o_MonthNo As String
    Protected m_TYStartDate As String
    Protected o_TYStartDate As String
    Protected m_PymtFromDt As String
    Protected o_PymtFromDt As String
    Protected m_PymtToDt As String
    Protected o_PymtToDt As String
    Protected m_PAYEIncTax As String
    Protected o_PAYEIncTax As String
    Protected m_StudLoanDeds As String
    Protected o_StudLoanDeds As String
    Protected m_GrossNICs As String
    Protected o_GrossNICs As String
    Protected m_IncTaxSubCont As String
    Protected o_IncTaxSubCont As String
    Protected m_CISDedMade As String
    Protected o_CISDedMade As String
    Protected m_CISDedSuffered As String
    Protected o_CISDedSuffered As String
    Protected m_SSPRec As String
    Protected o_SSPRec As String
    Protected m_SMPRec As String
    Protected o_SMPRec As String
    Protected m_SMPNIComp As String
    Protected o_SMPNIComp As String
    Protected m_OSPPRec As String
    Protected o_OSPPRec As String
    Protected m_OSPPNIComp As String
    Protected o_OSPPNIComp As String
    Protected m_ASPPRec As String
    Protected o_ASPPRec As String
    Protected m_ASPPNIComp As String
    Protected o_ASPPNIComp As String
    Protected m_SAPRec As String
    Protected o_SAPRec As String
    Protected m_SAPNIComp As String
    Protected o_SAPNIComp As String
    Protected m_SPBPRec As String
    Protected o_SPBPRec As String
    Protected m_SPBPNIComp As String
    Protected o_SPBPNIComp As String
    Protected m_SNCPRec As String
    Protected o_SNCPRec As String
    Protected m_SNCPNIComp As String
    Protected o_SNCPNIComp As String
    Protected m_TotDedsFromNICs As String
    Protected o_TotDedsFromNICs As String
    Protected m_NetNICs As String
    Protected o_NetNICs As String
    Protected m_AmountDue As String
    Protected o_AmountDue As String
    ''' <summary>
    ''' Manual and NewRec are the only Boolean values. IsBlank does not count Manual, so a record
    ''' with Manual = True and all text empty still reports as blank.
    ''' </summary>
    Protected m_Manual As Boolean = False
    Protected o_Manual As Boolean = False
    Protected m_ALRelevantPayToDate As String
    Protected o_ALRelevantPayToDate As String
    Protected m_ALAllowanceToDate As String
    Protected o_ALAllowanceToDate As String
    Protected m_ALDueToDate As String
    Protected o_ALDueToDate As String
    Protected m_ALPreviouslyPaid As String
    Protected o_ALPreviouslyPaid As String
    Protected m_ALDueThisMonth As String
    Protected o_ALDueThisMonth As String
    ''' <summary>
    ''' EmpAllow is the last pair. Adding a field means declaring both an m_ and an o_ field, adding
    ''' the property, Old_ and Touched_ trio, and adding it to Clear, SetOrigs and IsBlank, or it
    ''' will escape reset, snapshot or the blank test.
    ''' </summary>
    Protected m_EmpAllow As String
    Protected o_EmpAllow As String

    ''' <summary>
    ''' Builds a day/month label from the two stored period dates. It parses them back with CDate,
    ''' so the result depends on them holding text CDate can read.
    ''' </summary>
    Public ReadOnly Property Period() As String
        Get
            Dim res As String = ""
            Try
                ' With the ISO-style text written by the second InitNew, day 6 of month 4 through
                ' day 5 of month 5 gives "06/04 to 05/05".
                res = Format(CDate(m_PymtFromDt), "dd/MM") & " to " & Format(CDate(m_PymtToDt), "dd/MM")
            Catch ex As Exception
                res = ""
            End Try
            Return res
        End Get
    End Property

#End Region

    ''' <summary>
    ''' NewRec has no Old_ or Touched_ companion because there is no snapshot field for it.
    ''' </summary>
    Public Property NewRec() As Boolean
        Get
            Return m_NewRec
        End Get
        Set(ByVal Value As Boolean)
            m_NewRec = Value
        End Set
    End Property

    ''' <summary>
    ''' The second InitNew sets this from its PRID argument before snapshotting, so on a freshly
    ''' built record it is treated as original and not as a change.
    ''' </summary>
    Public Property PayrollID() As String
        Get
            Return m_PayrollID
        End Get
        Set(ByVal Value As String)
            m_PayrollID = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the value captured by the last SetOrigs, not the value first loaded. A later
    ''' SetOrigs moves this baseline.
    ''' </summary>
    Public ReadOnly Property Old_PayrollID() As String
        Get
            Return o_PayrollID
        End Get
    End Property

    ''' <summary>
    ''' The comparison is by value and not a dirty flag, so setting a field back to its snapshot
    ''' makes Touched_ False again. VB string comparison treats Nothing and "" as equal, so
    ''' switching between them is not a change, but "1" and "1.00" are.
    ''' </summary>
    Public ReadOnly Property Touched_PayrollID() As Boolean
        Get
            Return m_PayrollID <> o_PayrollID
        End Get
    End Property

    Public Property P32ID() As String
        Get
            Return m_P32ID
        End Get
        Set(ByVal Value As String)
            m_P32ID = Value
        End Set
    End Property

    Public ReadOnly Property Old_P32ID() As String
        Get
            Return o_P32ID
        End Get
    End Property

    Public ReadOnly Property Touched_P32ID() As Boolean
        Get
            Return m_P32ID <> o_P32ID
        End Get
    End Property

    ''' <summary>
    ''' Stored as text. The second InitNew fills it with CStr of its integer month, so month 3 is
    ''' held as "3" and comparisons against it are textual.
    ''' </summary>
    Public Property MonthNo() As String
        Get
            Return m_MonthNo
        End Get
        Set(ByVal Value As String)
            m_MonthNo = Value
        End Set
    End Property

    Public ReadOnly Property Old_MonthNo() As String
        Get
            Return o_MonthNo
        End Get
    End Property

    Public ReadOnly Property Touched_MonthNo() As Boolean
        Get
            Return m_MonthNo <> o_MonthNo
        End Get
    End Property

    ''' <summary>
    ''' The second InitNew writes the start date here in yyyy-MM-dd form. The setter accepts any
    ''' text without checking it.
    ''' </summary>
    Public Property TYStartDate() As String
        Get
            Return m_TYStartDate
        End Get
        Set(ByVal Value As String)
            m_TYStartDate = Value
        End Set
    End Property

    Public ReadOnly Property Old_TYStartDate() As String
        Get
            Return o_TYStartDate
        End Get
    End Property

    Public ReadOnly Property Touched_TYStartDate() As Boolean
        Get
            Return m_TYStartDate <> o_TYStartDate
        End Get
    End Property

    ''' <summary>
    ''' Period parses this value with CDate. Setting text that CDate cannot read does not fail here,
    ''' but it makes Period return an empty string.
    ''' </summary>
    Public Property PymtFromDt() As String
        Get
            Return m_PymtFromDt
        End Get
        Set(ByVal Value As String)
            m_PymtFromDt = Value
        End Set
    End Property

    Public ReadOnly Property Old_PymtFromDt() As String
        Get
            Return o_PymtFromDt
        End Get
    End Property

    Public ReadOnly Property Touched_PymtFromDt() As Boolean
        Get
            Return m_PymtFromDt <> o_PymtFromDt
        End Get
    End Property

    Public Property PymtToDt() As String
        Get
            Return m_PymtToDt
        End Get
        Set(ByVal Value As String)
            m_PymtToDt = Value
        End Set
    End Property

    Public ReadOnly Property Old_PymtToDt() As String
        Get
            Return o_PymtToDt
        End Get
    End Property

    Public ReadOnly Property Touched_PymtToDt() As Boolean
        Get
            Return m_PymtToDt <> o_PymtToDt
        End Get
    End Property

    ''' <summary>
    ''' All amount properties from here on store raw text with no numeric checks. Any non-empty
    ''' text, including "0", counts as filled in IsBlank and is compared as text by Touched_.
    ''' </summary>
    Public Property PAYEIncTax() As String
        Get
            Return m_PAYEIncTax
        End Get
        Set(ByVal Value As String)
            m_PAYEIncTax = Value
        End Set
    End Property

    Public ReadOnly Property Old_PAYEIncTax() As String
        Get
            Return o_PAYEIncTax
        End Get
    End Property

    Public ReadOnly Property Touched_PAYEIncTax() As Boolean
        Get
            Return m_PAYEIncTax <> o_PAYEIncTax
        End Get
    End Property

    Public Property StudLoanDeds() As String
        Get
            Return m_StudLoanDeds
        End Get
        Set(ByVal Value As String)
            m_StudLoanDeds = Value
        End Set
    End Property

    Public ReadOnly Property Old_StudLoanDeds() As String
        Get
            Return o_StudLoanDeds
        End Get
    End Property

    Public ReadOnly Property Touched_StudLoanDeds() As Boolean
        Get
            Return m_StudLoanDeds <> o_StudLoanDeds
        End Get
    End Property

    Public Property GrossNICs() As String
        Get
            Return m_GrossNICs
        End Get
        Set(ByVal Value As String)
            m_GrossNICs = Value
        End Set
    End Property

    Public ReadOnly Property Old_GrossNICs() As String
        Get
            Return o_GrossNICs
        End Get
    End Property

    Public ReadOnly Property Touched_GrossNICs() As Boolean
        Get
            Return m_GrossNICs <> o_GrossNICs
        End Get
    End Property

    Public Property IncTaxSubCont() As String
        Get
            Return m_IncTaxSubCont
        End Get
        Set(ByVal Value As String)
            m_IncTaxSubCont = Value
        End Set
    End Property

    Public ReadOnly Property Old_IncTaxSubCont() As String
        Get
            Return o_IncTaxSubCont
        End Get
    End Property

    Public ReadOnly Property Touched_IncTaxSubCont() As Boolean
        Get
            Return m_IncTaxSubCont <> o_IncTaxSubCont
        End Get
    End Property

    Public Property CISDedMade() As String
        Get
            Return m_CISDedMade
        End Get
        Set(ByVal Value As String)
            m_CISDedMade = Value
        End Set
    End Property

    Public ReadOnly Property Old_CISDedMade() As String
        Get
            Return o_CISDedMade
        End Get
    End Property

    Public ReadOnly Property Touched_CISDedMade() As Boolean
        Get
            Return m_CISDedMade <> o_CISDedMade
        End Get
    End Property

    Public Property CISDedSuffered() As String
        Get
            Return m_CISDedSuffered
        End Get
        Set(ByVal Value As String)
            m_CISDedSuffered = Value
        End Set
    End Property

    Public ReadOnly Property Old_CISDedSuffered() As String
        Get
            Return o_CISDedSuffered
        End Get
    End Property

    Public ReadOnly Property Touched_CISDedSuffered() As Boolean
        Get
            Return m_CISDedSuffered <> o_CISDedSuffered
        End Get
    End Property

    Public Property SSPRec() As String
        Get
            Return m_SSPRec
        End Get
        Set(ByVal Value As String)
            m_SSPRec = Value
        End Set
    End Property

    Public ReadOnly Property Old_SSPRec() As String
        Get
            Return o_SSPRec
        End Get
    End Property

    Public ReadOnly Property Touched_SSPRec() As Boolean
        Get
            Return m_SSPRec <> o_SSPRec
        End Get
    End Property

    Public Property SMPRec() As String
        Get
            Return m_SMPRec
        End Get
        Set(ByVal Value As String)
            m_SMPRec = Value
        End Set
    End Property

    Public ReadOnly Property Old_SMPRec() As String
        Get
            Return o_SMPRec
        End Get
    End Property

    Public ReadOnly Property Touched_SMPRec() As Boolean
        Get
            Return m_SMPRec <> o_SMPRec
        End Get
    End Property

    Public Property SMPNIComp() As String
        Get
            Return m_SMPNIComp
        End Get
        Set(ByVal Value As String)
            m_SMPNIComp = Value
        End Set
    End Property

    Public ReadOnly Property Old_SMPNIComp() As String
        Get
            Return o_SMPNIComp
        End Get
    End Property

    Public ReadOnly Property Touched_SMPNIComp() As Boolean
        Get
            Return m_SMPNIComp <> o_SMPNIComp
        End Get
    End Property

    Public Property OSPPRec() As String
        Get
            Return m_OSPPRec
        End Get
        Set(ByVal Value As String)
            m_OSPPRec = Value
        End Set
    End Property

    Public ReadOnly Property Old_OSPPRec() As String
        Get
            Return o_OSPPRec
        End Get
    End Property

    Public ReadOnly Property Touched_OSPPRec() As Boolean
        Get
            Return m_OSPPRec <> o_OSPPRec
        End Get
    End Property

    Public Property OSPPNIComp() As String
        Get
            Return m_OSPPNIComp
        End Get
        Set(ByVal Value As String)
            m_OSPPNIComp = Value
        End Set
    End Property

    Public ReadOnly Property Old_OSPPNIComp() As String
        Get
            Return o_OSPPNIComp
        End Get
    End Property

    Public ReadOnly Property Touched_OSPPNIComp() As Boolean
        Get
            Return m_OSPPNIComp <> o_OSPPNIComp
        End Get
    End Property

    Public Property ASPPRec() As String
        Get
            Return m_ASPPRec
        End Get
        Set(ByVal Value As String)
            m_ASPPRec = Value
        End Set
    End Property

    Public ReadOnly Property Old_ASPPRec() As String
        Get
            Return o_ASPPRec
        End Get
    End Property

    Public ReadOnly Property Touched_ASPPRec() As Boolean
        Get
            Return m_ASPPRec <> o_ASPPRec
        End Get
    End Property

    Public Property ASPPNIComp() As String
        Get
            Return m_ASPPNIComp
        End Get
        Set(ByVal Value As String)
            m_ASPPNIComp = Value
        End Set
    End Property

    Public ReadOnly Property Old_ASPPNIComp() As String
        Get
            Return o_ASPPNIComp
        End Get
    End Property

    Public ReadOnly Property Touched_ASPPNIComp() As Boolean
        Get
            Return m_ASPPNIComp <> o_ASPPNIComp
        End Get
    End Property

    Public Property SAPRec() As String
        Get
            Return m_SAPRec
        End Get
        Set(ByVal Value As String)
            m_SAPRec = Value
        End Set
    End Property

    Public ReadOnly Property Old_SAPRec() As String
        Get
            Return o_SAPRec
        End Get
    End Property

    Public ReadOnly Property Touched_SAPRec() As Boolean
        Get
            Return m_SAPRec <> o_SAPRec
        End Get
    End Property

    Public Property SAPNIComp() As String
        Get
            Return m_SAPNIComp
        End Get
        Set(ByVal Value As String)
            m_SAPNIComp = Value
        End Set
    End Property

    Public ReadOnly Property Old_SAPNIComp() As String
        Get
            Return o_SAPNIComp
        End Get
    End Property

    Public ReadOnly Property Touched_SAPNIComp() As Boolean
        Get
            Return m_SAPNIComp <> o_SAPNIComp
        End Get
    End Property

    Public Property SPBPRec() As String
        Get
            Return m_SPBPRec
        End Get
        Set(ByVal Value As String)
            m_SPBPRec = Value
        End Set
    End Property

    Public ReadOnly Property Old_SPBPRec() As String
        Get
            Return o_SPBPRec
        End Get
    End Property

    Public ReadOnly Property Touched_SPBPRec() As Boolean
        Get
            Return m_SPBPRec <> o_SPBPRec
        End Get
    End Property

    Public Property SPBPNIComp() As String
        Get
            Return m_SPBPNIComp
        End Get
        Set(ByVal Value As String)
            m_SPBPNIComp = Value
        End Set
    End Property

    Public ReadOnly Property Old_SPBPNIComp() As String
        Get
            Return o_SPBPNIComp
        End Get
    End Property

    Public ReadOnly Property Touched_SPBPNIComp() As Boolean
        Get
            Return m_SPBPNIComp <> o_SPBPNIComp
        End Get
    End Property

    Public Property SNCPRec() As String
        Get
            Return m_SNCPRec
        End Get
        Set(ByVal Value As String)
            m_SNCPRec = Value
        End Set
    End Property

    Public ReadOnly Property Old_SNCPRec() As String
        Get
            Return o_SNCPRec
        End Get
    End Property

    Public ReadOnly Property Touched_SNCPRec() As Boolean
        Get
            Return m_SNCPRec <> o_SNCPRec
        End Get
    End Property

    Public Property SNCPNIComp() As String
        Get
            Return m_SNCPNIComp
        End Get
        Set(ByVal Value As String)
            m_SNCPNIComp = Value
        End Set
    End Property

    Public ReadOnly Property Old_SNCPNIComp() As String
        Get
            Return o_SNCPNIComp
        End Get
    End Property

    Public ReadOnly Property Touched_SNCPNIComp() As Boolean
        Get
            Return m_SNCPNIComp <> o_SNCPNIComp
        End Get
    End Property

    ''' <summary>
    ''' Nothing in this record computes this field or NetNICs and AmountDue from the other amounts.
    ''' Each value is whatever a caller sets.
    ''' </summary>
    Public Property TotDedsFromNICs() As String
        Get
            Return m_TotDedsFromNICs
        End Get
        Set(ByVal Value As String)
            m_TotDedsFromNICs = Value
        End Set
    End Property

    Public ReadOnly Property Old_TotDedsFromNICs() As String
        Get
            Return o_TotDedsFromNICs
        End Get
    End Property

    Public ReadOnly Property Touched_TotDedsFromNICs() As Boolean
        Get
            Return m_TotDedsFromNICs <> o_TotDedsFromNICs
        End Get
    End Property

    Public Property NetNICs() As String
        Get
            Return m_NetNICs
        End Get
        Set(ByVal Value As String)
            m_NetNICs = Value
        End Set
    End Property

    Public ReadOnly Property Old_NetNICs() As String
        Get
            Return o_NetNICs
        End Get
    End Property

    Public ReadOnly Property Touched_NetNICs() As Boolean
        Get
            Return m_NetNICs <> o_NetNICs
        End Get
    End Property

    Public Property AmountDue() As String
        Get
            Return m_AmountDue
        End Get
        Set(ByVal Value As String)
            m_AmountDue = Value
        End Set
    End Property

    Public ReadOnly Property Old_AmountDue() As String
        Get
            Return o_AmountDue
        End Get
    End Property

    Public ReadOnly Property Touched_AmountDue() As Boolean
        Get
            Return m_AmountDue <> o_AmountDue
        End Get
    End Property

    ''' <summary>
    ''' Cleared to False by Clear and by the second InitNew. It is the only tracked flag, so
    ''' Touched_Manual is a plain Boolean inequality.
    ''' </summary>
    Public Property Manual() As Boolean
        Get
            Return m_Manual
        End Get
        Set(ByVal Value As Boolean)
            m_Manual = Value
        End Set
    End Property

    Public ReadOnly Property Old_Manual() As Boolean
        Get
            Return o_Manual
        End Get
    End Property

    Public ReadOnly Property Touched_Manual() As Boolean
        Get
            Return m_Manual <> o_Manual
        End Get
    End Property

    ''' <summary>
    ''' The AL fields follow the same pattern as the amounts above. They take part in Clear,
    ''' SetOrigs and IsBlank like every other text field.
    ''' </summary>
    Public Property ALRelevantPayToDate() As String
        Get
            Return m_ALRelevantPayToDate
        End Get
        Set(ByVal Value As String)
            m_ALRelevantPayToDate = Value
        End Set
    End Property

    Public ReadOnly Property Old_ALRelevantPayToDate() As String
        Get
            Return o_ALRelevantPayToDate
        End Get
    End Property

    Public ReadOnly Property Touched_ALRelevantPayToDate() As Boolean
        Get
            Return m_ALRelevantPayToDate <> o_ALRelevantPayToDate
        End Get
    End Property

    Public Property ALAllowanceToDate() As String
        Get
            Return m_ALAllowanceToDate
        End Get
        Set(ByVal Value As String)
            m_ALAllowanceToDate = Value
        End Set
    End Property

    Public ReadOnly Property Old_ALAllowanceToDate() As String
        Get
            Return o_ALAllowanceToDate
        End Get
    End Property

    Public ReadOnly Property Touched_ALAllowanceToDate() As Boolean
        Get
            Return m_ALAllowanceToDate <> o_ALAllowanceToDate
        End Get
    End Property

    Public Property ALDueToDate() As String
        Get
            Return m_ALDueToDate
        End Get
        Set(ByVal Value As String)
            m_ALDueToDate = Value
        End Set
    End Property

    Public ReadOnly Property Old_ALDueToDate() As String
        Get
            Return o_ALDueToDate
        End Get
    End Property

    Public ReadOnly Property Touched_ALDueToDate() As Boolean
        Get
            Return m_ALDueToDate <> o_ALDueToDate
        End Get
    End Property

    Public Property ALPreviouslyPaid() As String
        Get
            Return m_ALPreviouslyPaid
        End Get
        Set(ByVal Value As String)
            m_ALPreviouslyPaid = Value
        End Set
    End Property

    Public ReadOnly Property Old_ALPreviouslyPaid() As String
        Get
            Return o_ALPreviouslyPaid
        End Get
    End Property

    Public ReadOnly Property Touched_ALPreviouslyPaid() As Boolean
        Get
            Return m_ALPreviouslyPaid <> o_ALPreviouslyPaid
        End Get
    End Property

    Public Property ALDueThisMonth() As String
        Get
            Return m_ALDueThisMonth
        End Get
        Set(ByVal Value As String)
            m_ALDueThisMonth = Value
        End Set
    End Property

    Public ReadOnly Property Old_ALDueThisMonth() As String
        Get
            Return o_ALDueThisMonth
        End Get
    End Property

    Public ReadOnly Property Touched_ALDueThisMonth() As Boolean
        Get
            Return m_ALDueThisMonth <> o_ALDueThisMonth
        End Get
    End Property

    Public Property EmpAllow() As String
        Get
            Return m_EmpAllow
        End Get
        Set(ByVal Value As String)
            m_EmpAllow = Value
        End Set
    End Property

    Public ReadOnly Property Old_EmpAllow() As String
        Get
            Return o_EmpAllow
        End Get
    End Property

    Public ReadOnly Property Touched_EmpAllow() As Boolean
        Get
            Return m_EmpAllow <> o_EmpAllow
        End Get
    End Property

    ''' <summary>
    ''' Construction goes through InitNew, so a new instance starts with NewRec True, all text
    ''' fields "" and a snapshot equal to those blanks. No Touched_ property is True until a setter
    ''' changes something.
    ''' </summary>
    Public Sub New()
        InitNew()
    End Sub

    ' Check if record is blank

    Public ReadOnly Property IsBlank(Optional ByVal TestMode As Boolean = False) As Boolean
        Get
            ' Counts the text fields that hold a non-empty value. Manual and NewRec are not
            ' counted. A field holding Nothing compares equal to "" in VB, so it counts as empty
            ' too.
            Dim FilledOut As Integer = 0
            If m_PayrollID <> "" Then FilledOut += 1
            If m_P32ID <> "" Then FilledOut += 1
            If m_MonthNo <> "" Then FilledOut += 1
            If m_TYStartDate <> "" Then FilledOut += 1
            If m_PymtFromDt <> "" Then FilledOut += 1
            If m_PymtToDt <> "" Then FilledOut += 1
            If m_PAYEIncTax <> "" Then FilledOut += 1
            If m_StudLoanDeds <> "" Then FilledOut += 1
            If m_GrossNICs <> "" Then FilledOut += 1
            If m_IncTaxSubCont <> "" Then FilledOut += 1
            If m_CISDedMade <> "" Then FilledOut += 1
            If m_CISDedSuffered <> "" Then FilledOut += 1
            If m_SSPRec <> "" Then FilledOut += 1
            If m_SMPRec <> "" Then FilledOut += 1
            If m_SMPNIComp <> "" Then FilledOut += 1
            If m_OSPPRec <> "" Then FilledOut += 1
            If m_OSPPNIComp <> "" Then FilledOut += 1
            If m_ASPPRec <> "" Then FilledOut += 1
            If m_ASPPNIComp <> "" Then FilledOut += 1
            If m_SAPRec <> "" Then FilledOut += 1
            If m_SAPNIComp <> "" Then FilledOut += 1
            If m_SPBPRec <> "" Then FilledOut += 1
            If m_SPBPNIComp <> "" Then FilledOut += 1
            If m_SNCPRec <> "" Then FilledOut += 1
            If m_SNCPNIComp <> "" Then FilledOut += 1
            If m_TotDedsFromNICs <> "" Then FilledOut += 1
            If m_NetNICs <> "" Then FilledOut += 1
            If m_AmountDue <> "" Then FilledOut += 1
            If m_ALRelevantPayToDate <> "" Then FilledOut += 1
            If m_ALAllowanceToDate <> "" Then FilledOut += 1
            If m_ALDueToDate <> "" Then FilledOut += 1
            If m_ALPreviouslyPaid <> "" Then FilledOut += 1
            If m_ALDueThisMonth <> "" Then FilledOut += 1
            If m_EmpAllow <> "" Then FilledOut += 1
            ' The result is True only when the count stays at zero. A record from the second
            ' InitNew is never blank, because it already has a payroll ID, month and dates.
            Dim res As Boolean = True
            If FilledOut > 0 Then res = False
            Return res
        End Get
    End Property

    ''' <summary>
    ''' NewRec is set before Clear, and this is safe because Clear leaves that flag alone. Clear
    ''' already snapshots, so afterwards every Touched_ property is False.
    ''' </summary>
    Public Sub InitNew()
        m_NewRec = True
        Clear()
        SetOrigs()
    End Sub

    ''' <summary>
    ''' Prepares a new record for month MN of a year starting at DT. It derives the payment period
    ''' and stores the start date, month and payroll ID, then snapshots so these filled values are
    ''' the baseline.
    ''' </summary>
    Public Sub InitNew(ByVal DT As String, ByVal MN As Integer, ByVal PRID As String)
        ' Clear runs first so no values from earlier use of this instance survive into the new
        ' record. NewRec is set afterwards, and Clear does not reset it anyway.
        Clear()
        m_NewRec = True
        m_MonthNo = CStr(MN)
        ' CDate throws if DT cannot be read as a date, and the exception leaves the record already
        ' cleared. The parse follows the usual CDate rules for the current culture.
        Dim StartDt As Date = CDate(DT)
        ' Set Pay To Date and From Date
        Dim PayFrom As Date = StartDt.AddMonths(MN - 1)
        ' The period runs from start plus MN-1 months to start plus MN months less a day. A start
        ' on day 6 of month 4 with MN 3 gives day 6 of month 6 to day 5 of month 7. AddMonths
        ' clamps to month end, so a start on day 31 with MN 2 begins on the last day of the next
        ' month. MN 0 gives the month before the start.
        Dim PayTo As Date = StartDt.AddMonths(MN).AddDays(-1)
        ' Dates are stored as yyyy-MM-dd text, which Period can turn back into dates with CDate.
        m_PymtFromDt = Format(PayFrom, "yyyy-MM-dd")
        m_PymtToDt = Format(PayTo, "yyyy-MM-dd")
        m_TYStartDate = Format(StartDt, "yyyy-MM-dd")
        m_PayrollID = PRID
        m_Manual = False
        ' Snapshotting last makes the derived dates, month and payroll ID part of the baseline.
        ' Only later edits show up as Touched_.
        SetOrigs()
    End Sub

    ''' <summary>
    ''' Blanks every text field and Manual, then snapshots. Any pending changes are discarded, and
    ''' Old_ values also become blank. NewRec is left as it was.
    ''' </summary>
    Public Sub Clear()
        m_PayrollID = ""
        m_P32ID = ""
        m_MonthNo = ""
        m_TYStartDate = ""
        m_PymtFromDt = ""
        m_PymtToDt = ""
        m_PAYEIncTax = ""
        m_StudLoanDeds = ""
        m_GrossNICs = ""
        m_IncTaxSubCont = ""
        m_CISDedMade = ""
        m_CISDedSuffered = ""
        m_SSPRec = ""
        m_SMPRec = ""
        m_SMPNIComp = ""
        m_OSPPRec = ""
        m_OSPPNIComp = ""
        m_ASPPRec = ""
        m_ASPPNIComp = ""
        m_SAPRec = ""
        m_SAPNIComp = ""
        m_SPBPRec = ""
        m_SPBPNIComp = ""
        m_SNCPRec = ""
        m_SNCPNIComp = ""
        m_TotDedsFromNICs = ""
        m_NetNICs = ""
        m_AmountDue = ""
        ' Manual is reset to False here, not to an empty string, because it is the only Boolean
        ' among the tracked values.
        m_Manual = False
        m_ALRelevantPayToDate = ""
        m_ALAllowanceToDate = ""
        m_ALDueToDate = ""
        m_ALPreviouslyPaid = ""
        m_ALDueThisMonth = ""
        m_EmpAllow = ""
        ' Without this call the o_ fields would keep the pre-Clear values, and every field that
        ' had content would report Touched_.
        SetOrigs()
    End Sub

    ''' <summary>
    ''' Copies each current value into its snapshot field, making the present state the baseline for
    ''' every Old_ and Touched_ property. Call it whenever the current values should stop counting
    ''' as changes.
    ''' </summary>
    Public Sub SetOrigs()
        o_PayrollID = m_PayrollID
        o_P32ID = m_P32ID
        o_MonthNo = m_MonthNo
        o_TYStartDate = m_TYStartDate
        o_PymtFromDt = m_PymtFromDt
        o_PymtToDt = m_PymtToDt
        o_PAYEIncTax = m_PAYEIncTax
        o_StudLoanDeds = m_StudLoanDeds
        o_GrossNICs = m_GrossNICs
        o_IncTaxSubCont = m_IncTaxSubCont
        o_CISDedMade = m_CISDedMade
        o_CISDedSuffered = m_CISDedSuffered
        o_SSPRec = m_SSPRec
        o_SMPRec = m_SMPRec
        o_SMPNIComp = m_SMPNIComp
        o_OSPPRec = m_OSPPRec
        o_OSPPNIComp = m_OSPPNIComp
        o_ASPPRec = m_ASPPRec
        o_ASPPNIComp = m_ASPPNIComp
        o_SAPRec = m_SAPRec
        o_SAPNIComp = m_SAPNIComp
        o_SPBPRec = m_SPBPRec
        o_SPBPNIComp = m_SPBPNIComp
        o_SNCPRec = m_SNCPRec
        o_SNCPNIComp = m_SNCPNIComp
        o_TotDedsFromNICs = m_TotDedsFromNICs
        o_NetNICs = m_NetNICs
        o_AmountDue = m_AmountDue
        ' Manual is snapshotted like the text fields, so Touched_Manual is also reset here.
        o_Manual = m_Manual
        o_ALRelevantPayToDate = m_ALRelevantPayToDate
        o_ALAllowanceToDate = m_ALAllowanceToDate
        o_ALDueToDate = m_ALDueToDate
        o_ALPreviouslyPaid = m_ALPreviouslyPaid
        o_ALDueThisMonth = m_ALDueThisMonth
        o_EmpAllow = m_EmpAllow
    End Sub

End Class
