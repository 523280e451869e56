' Holds one employee's year-end record as editable text fields. Each field is kept twice: the m_
' value that callers read and set, and an o_ snapshot taken by SetOrigs, so each Touched_ property
' can report whether that field has changed since the last snapshot. Construction runs New, then
' InitNew, then Clear, which blanks the fields and then takes the snapshot, so a fresh object
' reports nothing touched. Name and Address build display text from the stored parts, and IsBlank
' decides whether anything has been filled in. A separate growable array of P6NILandV entries,
' keyed by the first letter of their NILetter, is filled through AddNILL or AddNILLNoCheck,
' ordered by SortNI and read through NILs, NIL_No and NICount, with the two private helper classes
' at the end doing the matching and ordering.
Imports System.Data.OleDb

''' <summary>
''' Amounts, codes and flags such as Week1 are all stored as plain strings and are never parsed or
''' validated anywhere in this class.
''' </summary>
Public Class P60Rec

#Region " Private Member Variables "
  ''' <summary>
  ''' Every field is an m_/o_ pair: m_ is the live value and o_ is the copy made by SetOrigs. Only
  ''' SetOrigs writes the o_ fields, so a Touched_ flag stays True until SetOrigs or Clear runs
  ''' again.
  ''' </summary>
  Protected m_ID As Long, o_ID As Long
  Protected m_EmployeeID As String, o_EmployeeID As String
  Protected m_NINO As String, o_NINO As String
  Protected m_ForenamesOrInitials As String, o_ForenamesOrInitials As String
  Protected m_Surname As String, o_Surname As String

  Protected m_PayID As String, o_PayID As String
  Protected m_Line1 As String, o_Line1 As String
  Protected m_Line2 As String, o_Line2 As String
  Protected m_Line3 As String, o_Line3 As String
  Protected m_Line4 As String, o_Line4 As String
  Protected m_UKPostcode As String, o_UKPostcode As String
  Protected m_ForeignCountry As String, o_ForeignCountry As String

  Protected m_PayinPrevEmployment As String, o_PayinPrevEmployment As String
  Protected m_TaxInPrevEmployment As String, o_TaxInPrevEmployment As String
  Protected m_PayInThisEmployment As String, o_PayInThisEmployment As String
  Protected m_TaxinThisEmployment As String, o_TaxinThisEmployment As String
  Protected m_TotalPayForYear As String, o_TotalPayForYear As String
  Protected m_TotalTaxForYear As String, o_TotalTaxForYear As String
  Protected m_FinalTaxCode As String, o_FinalTaxCode As String
  Protected m_Week1 As String, o_Week1 As String
  Protected m_Month1 As String, o_Month1 As String
  Protected m_StudentLoanDeductions As String, o_StudentLoanDeductions As String
  Protected m_PGLoanDeductions As String, o_PGLoanDeductions As String

  Protected m_SSPYTD As String, o_SSPYTD As String
  Protected m_SMPYTD As String, o_SMPYTD As String
  Protected m_OSPPYTD As String, o_OSPPYTD As String
  Protected m_SAPYTD As String, o_SAPYTD As String
  Protected m_ASPPYTD As String, o_ASPPYTD As String
  Protected m_ShPPYTD As String, o_ShPPYTD As String
  Protected m_SPBPYTD As String, o_SPBPYTD As String
  Protected m_SNCPYTD As String, o_SNCPYTD As String

  ''' <summary>
  ''' Letter-keyed entries. Unlike the other fields they have no o_ copy and are not reset by Clear
  ''' or SetOrigs. The array stays Nothing until the first AddNILL or AddNILLNoCheck call, which is
  ''' why the readers below guard against a Nothing array.
  ''' </summary>
  Protected m_NILs() As P6NILandV

  Protected m_Email As String, o_Email As String
  Protected m_EmailPaySlip As String, o_EmailPaySlip As String
  Protected m_EmailPassword As String, o_EmailPassword As String
#End Region
#Region " Public Interface "
  Public Property ID() As Long
    Get
      Return m_ID
    End Get
    Set(ByVal Value As Long)
      m_ID = Value
    End Set
  End Property
  ''' <summary>
  ''' Value captured by the last SetOrigs, still readable while the live ID is being edited.
  ''' </summary>
  Public ReadOnly Property Old_ID() As Long
    Get
      Return o_ID
    End Get
  End Property
  ''' <summary>
  ''' Compares the live ID with the snapshot. For example, after SetOrigs with ID 0, setting ID to 5
  ''' makes this True until SetOrigs is called again.
  ''' </summary>
  Public ReadOnly Property Touched_ID() As Boolean
    Get
      Return (o_ID <> m_ID)
    End Get
  End Property

  Public Property EmployeeID() As String
    Get
      Return m_EmployeeID
    End Get
    Set(ByVal Value As String)
      m_EmployeeID = Value
    End Set
  End Property
  Public ReadOnly Property Old_EmployeeID() As String
    Get
      Return o_EmployeeID
    End Get
  End Property
  ''' <summary>
  ''' Like the other string Touched_ flags, this uses VB's &lt;&gt; on strings, which treats Nothing
  ''' and "" as equal, so switching a field between those two does not count as a change.
  ''' </summary>
  Public ReadOnly Property Touched_EmployeeID() As Boolean
    Get
      Return (o_EmployeeID <> m_EmployeeID)
    End Get
  End Property
  Public Property NINO() As String
    Get
      Return m_NINO
    End Get
    Set(ByVal Value As String)
      m_NINO = Value
    End Set
  End Property
  Public ReadOnly Property Old_NINO() As String
    Get
      Return o_NINO
    End Get
  End Property
  Public ReadOnly Property Touched_NINO() As Boolean
    Get
      Return (o_NINO <> m_NINO)
    End Get
  End Property
  Public Property ForenamesOrInitials() As String
    Get
      Return m_ForenamesOrInitials
    End Get
    Set(ByVal Value As String)
      m_ForenamesOrInitials = Value
    End Set
  End Property
  Public ReadOnly Property Old_ForenamesOrInitials() As String
    Get
      Return o_ForenamesOrInitials
    End Get
  End Property
  Public ReadOnly Property Touched_ForenamesOrInitials() As Boolean
    Get
      Return (o_ForenamesOrInitials <> m_ForenamesOrInitials)
    End Get
  End Property
  Public Property Surname() As String
    Get
      Return m_Surname
    End Get
    Set(ByVal Value As String)
      m_Surname = Value
    End Set
  End Property
  Public ReadOnly Property Old_Surname() As String
    Get
      Return o_Surname
    End Get
  End Property
  Public ReadOnly Property Touched_Surname() As Boolean
    Get
      Return (o_Surname <> m_Surname)
    End Get
  End Property
  ''' <summary>
  ''' Joins forenames and surname with one space and trims the ends, so a missing part leaves no
  ''' stray space. Forenames "J" with an empty surname gives "J", and both empty gives "".
  ''' </summary>
  Public ReadOnly Property Name() As String
    Get
      Return Trim(ForenamesOrInitials & " " & m_Surname)
    End Get
  End Property
  Public Property PayID() As String
    Get
      Return m_PayID
    End Get
    Set(ByVal Value As String)
      m_PayID = Value
    End Set
  End Property
  Public ReadOnly Property Old_PayID() As String
    Get
      Return o_PayID
    End Get
  End Property
  Public ReadOnly Property Touched_PayID() As Boolean
    Get
      Return (o_PayID <> m_PayID)
    End Get
  End Property
  Public Property Line1() As String
    Get
      Return m_Line1
    End Get
    Set(ByVal Value As String)
      m_Line1 = Value
    End Set
  End Property
  Public ReadOnly Property Old_Line1() As String
    Get
      Return o_Line1
    End Get
  End Property
  Public ReadOnly Property Touched_Line1() As Boolean
    Get
      Return (o_Line1 <> m_Line1)
    End Get
  End Property
  Public Property Line2() As String
    Get
      Return m_Line2
    End Get
    Set(ByVal Value As String)
      m_Line2 = Value
    End Set
  End Property
  Public ReadOnly Property Old_Line2() As String
    Get
      Return o_Line2
    End Get
  End Property
  Public ReadOnly Property Touched_Line2() As Boolean
    Get
      Return (o_Line2 <> m_Line2)
    End Get
  End Property
  Public Property Line3() As String
    Get
      Return m_Line3
    End Get
    Set(ByVal Value As String)
      m_Line3 = Value
    End Set
  End Property
  Public ReadOnly Property Old_Line3() As String
    Get
      Return o_Line3
    End Get
  End Property
  Public ReadOnly Property Touched_Line3() As Boolean
    Get
      Return (o_Line3 <> m_Line3)
    End Get
  End Property
  Public Property Line4() As String
    Get
      Return m_Line4
    End Get
    Set(ByVal Value As String)
      m_Line4 = Value
    End Set
  End Property
  Public ReadOnly Property Old_Line4() As String
    Get
      Return o_Line4
    End Get
  End Property
  Public ReadOnly Property Touched_Line4() As Boolean
    Get
      Return (o_Line4 <> m_Line4)
    End Get
  End Property
  Public Property UKPostcode() As String
    Get
      Return m_UKPostcode
    End Get
    Set(ByVal Value As String)
      m_UKPostcode = Value
    End Set
  End Property
  Public ReadOnly Property Old_UKPostcode() As String
    Get
      Return o_UKPostcode
    End Get
  End Property
  Public ReadOnly Property Touched_UKPostcode() As Boolean
    Get
      Return (o_UKPostcode <> m_UKPostcode)
    End Get
  End Property
  Public Property ForeignCountry() As String
    Get
      Return m_ForeignCountry
    End Get
    Set(ByVal Value As String)
      m_ForeignCountry = Value
    End Set
  End Property
  Public ReadOnly Property Old_ForeignCountry() As String
    Get
      Return o_ForeignCountry
    End Get
  End Property
  Public ReadOnly Property Touched_ForeignCountry() As Boolean
    Get
      Return (o_ForeignCountry <> m_ForeignCountry)
    End Get
  End Property
  ''' <summary>
  ''' Builds a multi-line block starting with Name, then each non-empty address line. A vbCrLf is
  ''' inserted only when text already exists and the next part is non-empty, so empty lines are
  ''' skipped rather than leaving gaps. With an empty name, Line1 "" and Line2 "X", the result
  ''' starts with "X" and has no leading line break.
  ''' </summary>
  Public ReadOnly Property Address() As String
    Get
      Dim S As String
      S = Name
      S &= IIf(S <> "" And m_Line1 <> "", vbCrLf, "") & m_Line1
      S &= IIf(S <> "" And m_Line2 <> "", vbCrLf, "") & m_Line2
      S &= IIf(S <> "" And m_Line3 <> "", vbCrLf, "") & m_Line3
      S &= IIf(S <> "" And m_Line4 <> "", vbCrLf, "") & m_Line4
      ' The postcode takes priority: ForeignCountry is appended only when UKPostcode is empty, so
      ' at most one of the two ever appears.
      If m_UKPostcode <> "" Then
        S &= IIf(S <> "", vbCrLf, "") & m_UKPostcode
      ElseIf m_ForeignCountry <> "" Then
        S &= IIf(S <> "", vbCrLf, "") & m_ForeignCountry
      End If
      Return S
    End Get
  End Property
  Public Property PayinPrevEmployment() As String
    Get
      Return m_PayinPrevEmployment
    End Get
    Set(ByVal Value As String)
      m_PayinPrevEmployment = Value
    End Set
  End Property
  Public ReadOnly Property Old_PayinPrevEmployment() As String
    Get
      Return o_PayinPrevEmployment
    End Get
  End Property
  Public ReadOnly Property Touched_PayinPrevEmployment() As Boolean
    Get
      Return (o_PayinPrevEmployment <> m_PayinPrevEmployment)
    End Get
  End Property
  Public Property TaxInPrevEmployment() As String
    Get
      Return m_TaxInPrevEmployment
    End Get
    Set(ByVal Value As String)
      m_TaxInPrevEmployment = Value
    End Set
  End Property
  Public ReadOnly Property Old_TaxInPrevEmployment() As String
    Get
      Return o_TaxInPrevEmployment
    End Get
  End Property
  Public ReadOnly Property Touched_TaxInPrevEmployment() As Boolean
    Get
      Return (o_TaxInPrevEmployment <> m_TaxInPrevEmployment)
    End Get
  End Property
  Public Property PayInThisEmployment() As String
    Get
      Return m_PayInThisEmployment
    End Get
    Set(ByVal Value As String)
      m_PayInThisEmployment = Value
    End Set
  End Property
  Public ReadOnly Property Old_PayInThisEmployment() As String
    Get
      Return o_PayInThisEmployment
    End Get
  End Property
  Public ReadOnly Property Touched_PayInThisEmployment() As Boolean
    Get
      Return (o_PayInThisEmployment <> m_PayInThisEmployment)
    End Get
  End Property
  Public Property TaxinThisEmployment() As String
    Get
      Return m_TaxinThisEmployment
    End Get
    Set(ByVal Value As String)
      m_TaxinThisEmployment = Value
    End Set
  End Property
  Public ReadOnly Property Old_TaxinThisEmployment() As String
    Get
      Return o_TaxinThisEmployment
    End Get
  End Property
  Public ReadOnly Property Touched_TaxinThisEmployment() As Boolean
    Get
      Return (o_TaxinThisEmployment <> m_TaxinThisEmployment)
    End Get
  End Property
  Public Property TotalPayForYear() As String
    Get
      Return m_TotalPayForYear
    End Get
    Set(ByVal Value As String)
      m_TotalPayForYear = Value
    End Set
  End Property
  Public ReadOnly Property Old_TotalPayForYear() As String
    Get
      Return o_TotalPayForYear
    End Get
  End Property
  Public ReadOnly Property Touched_TotalPayForYear() As Boolean
    Get
      Return (o_TotalPayForYear <> m_TotalPayForYear)
    End Get
  End Property
  Public Property TotalTaxForYear() As String
    Get
      Return m_TotalTaxForYear
    End Get
    Set(ByVal Value As String)
      m_TotalTaxForYear = Value
    End Set
  End Property
  Public ReadOnly Property Old_TotalTaxForYear() As String
    Get
      Return o_TotalTaxForYear
    End Get
  End Property
  Public ReadOnly Property Touched_TotalTaxForYear() As Boolean
    Get
      Return (o_TotalTaxForYear <> m_TotalTaxForYear)
    End Get
  End Property
  Public Property FinalTaxCode() As String
    Get
      Return m_FinalTaxCode
    End Get
    Set(ByVal Value As String)
      m_FinalTaxCode = Value
    End Set
  End Property
  Public ReadOnly Property Old_FinalTaxCode() As String
    Get
      Return o_FinalTaxCode
    End Get
  End Property
  Public ReadOnly Property Touched_FinalTaxCode() As Boolean
    Get
      Return (o_FinalTaxCode <> m_FinalTaxCode)
    End Get
  End Property
  Public Property Week1() As String
    Get
      Return m_Week1
    End Get
    Set(ByVal Value As String)
      m_Week1 = Value
    End Set
  End Property
  Public ReadOnly Property Old_Week1() As String
    Get
      Return o_Week1
    End Get
  End Property
  Public ReadOnly Property Touched_Week1() As Boolean
    Get
      Return (o_Week1 <> m_Week1)
    End Get
  End Property
  Public Property Month1() As String
    Get
      Return m_Month1
    End Get
    Set(ByVal Value As String)
      m_Month1 = Value
    End Set
  End Property
  Public ReadOnly Property Old_Month1() As String
    Get
      Return o_Month1
    End Get
  End Property
  Public ReadOnly Property Touched_Month1() As Boolean
    Get
      Return (o_Month1 <> m_Month1)
    End Get
  End Property
  Public Property StudentLoanDeductions() As String
    Get
      Return m_StudentLoanDeductions
    End Get
    Set(ByVal Value As String)
      m_StudentLoanDeductions = Value
    End Set
  End Property
  Public ReadOnly Property Old_StudentLoanDeductions() As String
    Get
      Return o_StudentLoanDeductions
    End Get
  End Property
  Public ReadOnly Property Touched_StudentLoanDeductions() As Boolean
    Get
      Return (o_StudentLoanDeductions <> m_StudentLoanDeductions)
    End Get
  End Property
  Public Property PGLoanDeductions() As String
    Get
      Return m_PGLoanDeductions
    End Get
    Set(ByVal Value As String)
      m_PGLoanDeductions = Value
    End Set
  End Property
  Public ReadOnly Property Old_PGLoanDeductions() As String
    Get
      Return o_PGLoanDeductions
    End Get
  End Property
  Public ReadOnly Property Touched_PGLoanDeductions() As Boolean
    Get
      Return (o_PGLoanDeductions <> m_PGLoanDeductions)
    End Get
  End Property
  Public Property SSPYTD() As String
    Get
      Return m_SSPYTD
    End Get
    Set(ByVal Value As String)
      m_SSPYTD = Value
    End Set
  End Property
  Public ReadOnly Property Old_SSPYTD() As String
    Get
      Return o_SSPYTD
    End Get
  End Property
  Public ReadOnly Property Touched_SSPYTD() As Boolean
    Get
      Return (o_SSPYTD <> m_SSPYTD)
    End Get
  End Property
  Public Property SMPYTD() As String
    Get
      Return m_SMPYTD
    End Get
    Set(ByVal Value As String)
      m_SMPYTD = Value
    End Set
  End Property
  Public ReadOnly Property Old_SMPYTD() As String
    Get
      Return o_SMPYTD
    End Get
  End Property
  Public ReadOnly Property Touched_SMPYTD() As Boolean
    Get
      Return (o_SMPYTD <> m_SMPYTD)
    End Get
  End Property
  Public Property OSPPYTD() As String
    Get
      Return m_OSPPYTD
    End Get
    Set(ByVal Value As String)
      m_OSPPYTD = Value
    End Set
  End Property
  Public ReadOnly Property Old_OSPPYTD() As String
    Get
      Return o_OSPPYTD
    End Get
  End Property
  Public ReadOnly Property Touched_OSPPYTD() As Boolean
    Get
      Return (o_OSPPYTD <> m_OSPPYTD)
    End Get
  End Property
      Public Property SAPYTD() As String
          Get
              Return m_SAPYTD
          End Get
          Set(ByVal Value As String)
              m_SAPYTD = Value
          End Set
      End Property
      Public ReadOnly Property Old_SAPYTD() As String
          Get
              Return o_SAPYTD
          End Get
      End Property
      Public ReadOnly Property Touched_SAPYTD() As Boolean
          Get
              Return (o_SAPYTD <> m_SAPYTD)
          End Get
      End Property
      Public Property ASPPYTD() As String
          Get
              Return m_ASPPYTD
          End Get
          Set(ByVal Value As String)
              m_ASPPYTD = Value
          End Set
      End Property
      Public ReadOnly Property Old_ASPPYTD() As String
          Get
              Return o_ASPPYTD
          End Get
      End Property
      Public ReadOnly Property Touched_ASPPYTD() As Boolean
          Get
              Return (o_ASPPYTD <> m_ASPPYTD)
          End Get
      End Property
      Public Property ShPPYTD() As String
          Get
              Return m_ShPPYTD
          End Get
          Set(ByVal Value As String)
              m_ShPPYTD = Value
          End Set
      End Property
      Public ReadOnly Property Old_ShPPYTD() As String
          Get
              Return o_ShPPYTD
          End Get
      End Property
      Public ReadOnly Property Touched_ShPPYTD() As Boolean
          Get
              Return (o_ShPPYTD <> m_ShPPYTD)
          End Get
      End Property
      Public Property SPBPYTD() As String
          Get
              Return m_SPBPYTD
          End Get
          Set(ByVal Value As String)
              m_SPBPYTD = Value
          End Set
      End Property
      Public ReadOnly Property Old_SPBPYTD() As String
          Get
              Return o_SPBPYTD
          End Get
      End Property
      Public ReadOnly Property Touched_SPBPYTD() As Boolean
          Get
              Return (o_SPBPYTD <> m_SPBPYTD)
          End Get
      End Property
      Public Property SNCPYTD() As String
          Get
              Return m_SNCPYTD
          End Get
          Set(ByVal Value As String)
              m_SNCPYTD = Value
          End Set
      End Property
      Public ReadOnly Property Old_SNCPYTD() As String
          Get
              Return o_SNCPYTD
          End Get
      End Property
      Public ReadOnly Property Touched_SNCPYTD() As Boolean
          Get
              Return (o_SNCPYTD <> m_SNCPYTD)
          End Get
      End Property
  ''' <summary>
  ''' Default indexer by zero-based position with no bounds or Nothing check. An index past the end,
  ''' or any call before an entry exists, raises an exception; NIL_No is the one-based form that
  ''' falls back to a blank entry instead.
  ''' </summary>
  Default Public ReadOnly Property NILs(ByVal i As Integer) As P6NILandV
    Get
      Return m_NILs(i)
    End Get
  End Property
  ''' <summary>
  ''' Overloaded default indexer that looks an entry up by letter, comparing only the upper-cased
  ''' first character of L, so "abc" finds the entry whose NILetter is "A". Array.Find returns
  ''' Nothing when no entry matches and raises ArgumentNullException before any entry has been
  ''' added. The result is typed Object, so callers must cast it.
  ''' </summary>
  Default Public ReadOnly Property NILs(ByVal L As String) As Object
    Get
      Dim F As New P60NILnVFndr(L)
      Return Array.Find(m_NILs, AddressOf F.IsMatch)
    End Get
  End Property
  ''' <summary>
  ''' One-based access: i of 1 reads element 0. When the array is Nothing or i points past the last
  ''' element, a new blank P6NILandV is returned instead of raising, so reading beyond NICount
  ''' yields an empty entry rather than an error.
  ''' </summary>
  Public ReadOnly Property NIL_No(ByVal i As Integer) As P6NILandV
    Get
      Dim Ind As Integer = i - 1
      ' AndAlso matters here: UBound on a Nothing array would raise, so the Nothing test must
      ' short-circuit first.
      If Not (m_NILs Is Nothing) AndAlso (UBound(m_NILs) >= Ind) Then
        Return m_NILs(Ind)
      Else
        Return New P6NILandV
      End If
    End Get
  End Property
  ''' <summary>
  ''' Reading Length on a Nothing array raises NullReferenceException, which is caught so the count
  ''' is 0 before any entry has been added.
  ''' </summary>
  Public ReadOnly Property NICount() As Integer
    Get
      Try
        Return m_NILs.Length
      Catch ex As Exception
        Return 0
      End Try
    End Get
  End Property
  Public Property Email() As String
    Get
      Return m_Email
    End Get
    Set(ByVal Value As String)
      m_Email = Value
    End Set
  End Property
  Public ReadOnly Property Old_Email() As String
    Get
      Return o_Email
    End Get
  End Property
  Public ReadOnly Property Touched_Email() As Boolean
    Get
      Return (o_Email <> m_Email)
    End Get
  End Property
  Public Property EmailPaySlip() As String
    Get
      Return m_EmailPaySlip
    End Get
    Set(ByVal Value As String)
      m_EmailPaySlip = Value
    End Set
  End Property
  Public ReadOnly Property Old_EmailPaySlip() As String
    Get
      Return o_EmailPaySlip
    End Get
  End Property
  Public ReadOnly Property Touched_EmailPaySlip() As Boolean
    Get
      Return (o_EmailPaySlip <> m_EmailPaySlip)
    End Get
  End Property
  Public Property EmailPassword() As String
    Get
      Return m_EmailPassword
    End Get
    Set(ByVal Value As String)
      m_EmailPassword = Value
    End Set
  End Property
  Public ReadOnly Property Old_EmailPassword() As String
    Get
      Return o_EmailPassword
    End Get
  End Property
  Public ReadOnly Property Touched_EmailPassword() As Boolean
    Get
      Return (o_EmailPassword <> m_EmailPassword)
    End Get
  End Property
#End Region
#Region " CheckBankDetlas "
  ''' <summary>
  ''' After construction every string field is "" and ID is 0, with the snapshot matching, so
  ''' IsBlank is True and no Touched_ flag is set.
  ''' </summary>
  Public Sub New()
    InitNew()
  End Sub
  ''' <summary>
  ''' Returns False as soon as ID is positive; otherwise counts the non-empty string fields and
  ''' returns False if there is at least one. NILs entries are not examined, so a record holding
  ''' only NI entries still reports blank. Because VB string &lt;&gt; treats Nothing as "", a field
  ''' set to Nothing counts as empty.
  ''' </summary>
  Public ReadOnly Property IsBlank(Optional ByVal TestMode As Boolean = False) As Boolean
    Get
      Dim T As Integer = 0
      IsBlank = True
      If m_ID > 0 Then
        IsBlank = False
        Exit Property
      End If
      ' Each non-empty field adds one to T; only whether T is zero matters, not how large it gets.
      If m_EmployeeID <> "" Then T += 1
      If m_NINO <> "" Then T += 1
      If m_ForenamesOrInitials <> "" Then T += 1
      If m_Surname <> "" Then T += 1

      If m_PayID <> "" Then T += 1
      If m_Line1 <> "" Then T += 1
      If m_Line2 <> "" Then T += 1
      If m_Line3 <> "" Then T += 1
      If m_Line4 <> "" Then T += 1
      If m_UKPostcode <> "" Then T += 1
      If m_ForeignCountry <> "" Then T += 1

      If m_PayinPrevEmployment <> "" Then T += 1
      If m_TaxInPrevEmployment <> "" Then T += 1
      If m_PayInThisEmployment <> "" Then T += 1
      If m_TaxinThisEmployment <> "" Then T += 1
      If m_TotalPayForYear <> "" Then T += 1
      If m_TotalTaxForYear <> "" Then T += 1
      If m_FinalTaxCode <> "" Then T += 1
      If m_Week1 <> "" Then T += 1
      If m_Month1 <> "" Then T += 1
      If m_StudentLoanDeductions <> "" Then T += 1
      If m_PGLoanDeductions <> "" Then T += 1

      If m_SSPYTD <> "" Then T += 1
      If m_SMPYTD <> "" Then T += 1
      If m_OSPPYTD <> "" Then T += 1
      If m_SAPYTD <> "" Then T += 1
      If m_ASPPYTD <> "" Then T += 1
      If m_ShPPYTD <> "" Then T += 1
      If m_SPBPYTD <> "" Then T += 1
      If m_SNCPYTD <> "" Then T += 1

      If m_Email <> "" Then T += 1
      If m_EmailPaySlip <> "" Then T += 1
      If m_EmailPassword <> "" Then T += 1

      ' Both statements after Then belong to the single-line If, so Exit runs only when T > 0;
      ' otherwise the True set at the start is what gets returned.
      If T > 0 Then IsBlank = False : Exit Property

    End Get
  End Property
#End Region
  ''' <summary>
  ''' Reset used by the constructor; it only delegates to Clear, so a fresh object and an explicit
  ''' reset end in the same state.
  ''' </summary>
  Public Sub InitNew()
    Clear()
  End Sub
  ''' <summary>
  ''' Blanks every scalar field and then calls SetOrigs, so the snapshot equals the blank values and
  ''' nothing reports as touched. m_NILs is not reset here, so entries added earlier survive a
  ''' Clear.
  ''' </summary>
  Public Sub Clear()
    m_ID = 0
    m_EmployeeID = ""
    m_NINO = ""
    m_ForenamesOrInitials = ""
    m_Surname = ""

    m_PayID = ""
    m_Line1 = ""
    m_Line2 = ""
    m_Line3 = ""
    m_Line4 = ""
    m_UKPostcode = ""
    m_ForeignCountry = ""

    m_PayinPrevEmployment = ""
    m_TaxInPrevEmployment = ""
    m_PayInThisEmployment = ""
    m_TaxinThisEmployment = ""
    m_TotalPayForYear = ""
    m_TotalTaxForYear = ""
    m_FinalTaxCode = ""
    m_Week1 = ""
    m_Month1 = ""
    m_StudentLoanDeductions = ""
    m_PGLoanDeductions = ""

    m_SSPYTD = ""
    m_SMPYTD = ""
    m_OSPPYTD = ""
    m_SAPYTD = ""
    m_ASPPYTD = ""
    m_ShPPYTD = ""
    m_SPBPYTD = ""
    m_SNCPYTD = ""

    m_Email = ""
    m_EmailPaySlip = ""
    m_EmailPassword = ""

    ' Must come after the blanking: taking the snapshot first would leave every previously filled
    ' field reporting as touched.
    SetOrigs()
  End Sub
  ''' <summary>
  ''' Copies each live value into its o_ field. Call it after loading a record, so later edits show
  ''' up through the Touched_ properties while the Old_ properties still return the loaded values.
  ''' </summary>
  Public Sub SetOrigs()
    o_ID = m_ID
    o_EmployeeID = m_EmployeeID
    o_NINO = m_NINO
    o_ForenamesOrInitials = m_ForenamesOrInitials
    o_Surname = m_Surname

    o_PayID = m_PayID
    o_Line1 = m_Line1
    o_Line2 = m_Line2
    o_Line3 = m_Line3
    o_Line4 = m_Line4
    o_UKPostcode = m_UKPostcode
    o_ForeignCountry = m_ForeignCountry

    o_PayinPrevEmployment = m_PayinPrevEmployment
    o_TaxInPrevEmployment = m_TaxInPrevEmployment
    o_PayInThisEmployment = m_PayInThisEmployment
    o_TaxinThisEmployment = m_TaxinThisEmployment
    o_TotalPayForYear = m_TotalPayForYear
    o_TotalTaxForYear = m_TotalTaxForYear
    o_FinalTaxCode = m_FinalTaxCode
    o_Week1 = m_Week1
    o_Month1 = m_Month1
    o_StudentLoanDeductions = m_StudentLoanDeductions
    o_PGLoanDeductions = m_PGLoanDeductions

    o_SSPYTD = m_SSPYTD
    o_SMPYTD = m_SMPYTD
    o_OSPPYTD = m_OSPPYTD
    o_SAPYTD = m_SAPYTD
    o_ASPPYTD = m_ASPPYTD
    o_ShPPYTD = m_ShPPYTD
    o_SPBPYTD = m_SPBPYTD
    o_SNCPYTD = m_SNCPYTD

    o_Email = m_Email
    o_EmailPaySlip = m_EmailPaySlip
    o_EmailPassword = m_EmailPassword
  End Sub

  ''' <summary>
  ''' Matching uses only the upper-cased first character of L, and existing entries receive the new
  ''' values through their own Add, so entries added this way have at most one entry per letter.
  ''' </summary>
  Public Sub AddNILL(ByVal L As String, ByVal LEL As String, ByVal LELtoPT As String, _
                          ByVal PTtoUAP As String, ByVal UAPtoUEL As String, ByVal EmployeeNIC As String)
    ' Finds the existing L record, or adds it if necessary.
    Dim F As New P60NILnVFndr(L)
    Dim i As Integer = -1
    Dim UB As Integer = -1
    ' UBound raises on a Nothing array; that error is swallowed so UB stays -1, meaning there are
    ' no entries yet.
    Try : UB = UBound(m_NILs) : Catch ex As Exception : End Try
    If (UB >= 0) AndAlso Not (m_NILs Is Nothing) Then
      ' i stays -1 when no entry matches. For example, with entries for "A" and "C", an L of "c"
      ' gives index 1.
      If Array.Exists(m_NILs, AddressOf F.IsMatch) Then i = Array.FindIndex(m_NILs, AddressOf F.IsMatch)
    End If
    If i < 0 Then
      ' Appends one slot. With UB -1 the array becomes a single element at index 0; with UB 2 it
      ' grows to four elements and the new entry sits at index 3. ReDim Preserve keeps the
      ' existing entries.
      i = UB + 1
      ReDim Preserve m_NILs(i)
      m_NILs(i) = New P6NILandV(L)
    End If
    ' Runs for both a found entry and a newly created one, so the values always reach the entry
    ' through Add rather than through its constructor.
    m_NILs(i).Add(LEL, LELtoPT, PTtoUAP, UAPtoUEL, EmployeeNIC)
  End Sub
  ''' <summary>
  ''' Always appends a new entry built from all the values at once and skips the letter lookup.
  ''' Calling it twice for the same letter therefore leaves two entries, and NILs(L) then returns
  ''' the first of them.
  ''' </summary>
  Public Sub AddNILLNoCheck(ByVal L As String, ByVal LEL As String, ByVal LELtoPT As String, _
                  ByVal PTtoUAP As String, ByVal UAPtoUEL As String, ByVal EmployeeNIC As String)
    Dim F As New P60NILnVFndr(L)
    Dim UB As Integer = 0
    ' UB starts at 0 because on a Nothing array UBound raises before the +1 is applied, leaving
    ' the first entry at index 0. With three entries UBound is 2, so the new entry goes at index
    ' 3.
    Try : UB = UBound(m_NILs) + 1 : Catch ex As Exception : End Try
    ReDim Preserve m_NILs(UB)
    m_NILs(UB) = New P6NILandV(L, LEL, LELtoPT, PTtoUAP, UAPtoUEL, EmployeeNIC)
  End Sub
  ''' <summary>
  ''' Orders entries by NILetter using the comparer below; String.Compare is culture-aware and
  ''' case-sensitive. Any exception, such as the one Array.Sort raises for a Nothing array, is
  ''' swallowed, so calling this before any entry exists does nothing.
  ''' </summary>
  Public Sub SortNI()
    Try : Array.Sort(Me.m_NILs, New P60NILnVComp) : Catch ex As Exception : End Try
  End Sub
  ''' <summary>
  ''' Predicate holder for Array.Find, Exists and FindIndex: it keeps one upper-cased character and
  ''' tests entries against it.
  ''' </summary>
  Private Class P60NILnVFndr
    Private m_Letter As String
    Public Property Letter() As String
      Get
        Return UCase(Left(m_Letter, 1))
      End Get
      Set(ByVal Value As String)
        m_Letter = UCase(Left(Value, 1))
      End Set
    End Property
    Public Sub New()
    End Sub
    Public Sub New(ByVal fLetter As String)
      m_Letter = UCase(Left(fLetter, 1))
    End Sub
    ''' <summary>
    ''' A Char argument is upper-cased directly and stored as a one-character string.
    ''' </summary>
    Public Sub New(ByVal fLetter As Char)
      m_Letter = UCase(fLetter)
    End Sub

    ''' <summary>
    ''' Uses plain = on strings, so the match is exact and, unless Option Compare Text is in force,
    ''' case-sensitive. An entry whose NILetter is lower case or longer than one character never
    ''' matches.
    ''' </summary>
    Public Function IsMatch(ByVal R As P6NILandV) As Boolean
      Return (R.NILetter = m_Letter)
    End Function
  End Class
  ''' <summary>
  ''' Comparer used by SortNI. A Nothing NILetter sorts before any other value, since String.Compare
  ''' ranks Nothing lowest.
  ''' </summary>
  Private Class P60NILnVComp : Implements IComparer(Of P6NILandV)
    Public Function Compare(ByVal x As P6NILandV, ByVal y As P6NILandV) As Integer Implements System.Collections.Generic.IComparer(Of P6NILandV).Compare
      Return String.Compare(x.NILetter, y.NILetter)
    End Function
  End Class
End Class
