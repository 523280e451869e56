' Defines list rows that pair display text with a code and a position ID, and BindingList
' collections of them that hold fixed option sets for combo and list boxes. Each list subclass
' builds its rows in its constructor through AddRow, which gives each row its insertion position
' as ID. InitList binds a collection to a control with nothing selected. SetLFList, SetLFListIB
' and SetYNList select the row whose Ref matches a code, and GetLFList reads the selected code
' back. A matching MonthFld and MonthFlds pair lists twelve monthly periods from a tax-year start
' date, and SetMNList selects one of them.
Imports TalviVio

Public Module Lists

    ''' <summary>
    ''' One selectable row. Text is what a control shows and Ref is the code read back. ID is the
    ''' row's position in its list, and the selection helpers below use it directly as a
    ''' SelectedIndex.
    ''' </summary>
    Public Class ListFld

        Public Property ID As Integer
            Get
                Return m_ID
            End Get
            Set(value As Integer)
                m_ID = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(value As String)
                m_Text = value
            End Set
        End Property

        Public Property Ref As String
            Get
                Return m_Ref
            End Get
            Set(value As String)
                m_Ref = value
            End Set
        End Property

        ''' <summary>
        ''' AltRef is stored as a string but exposed as an integer. An empty value reads as 0, and
        ''' any other text goes through Visual Basic's implicit string-to-integer conversion, so
        ''' only numeric text can be read back.
        ''' </summary>
        Public Property AltRef As Integer
            Get
                If String.IsNullOrEmpty(m_AltRef) Then Return 0
                Return m_AltRef
            End Get
            Set(value As Integer)
                m_AltRef = value
            End Set
        End Property

        ''' <summary>
        ''' Every constructor funnels through here, so unset parts default to empty strings and ID
        ''' to -1. Used as a SelectedIndex, an ID of -1 means no selection.
        ''' </summary>
        Private Sub Init(Optional ByVal fTxt As String = "", Optional ByVal fRef As String = "", _
                Optional ByVal fAltRef As String = "", Optional ByVal fID As Long = -1)

            m_Text = fTxt
            m_Ref = fRef
            m_AltRef = fAltRef
            m_ID = fID

        End Sub

        Public Sub New()
            Init()
        End Sub

        Public Sub New(ByVal fTxt As String)
            Init(fTxt)
        End Sub

        Public Sub New(ByVal fTxt As String, ByVal fRef As String)
            Init(fTxt, fRef)
        End Sub

        Public Sub New(ByVal fTxt As String, ByVal fRef As String, ByVal fID As Integer)
            Init(fTxt, fRef, , fID)
        End Sub
        Public Sub New(ByVal fTxt As String, ByVal fRef As String, ByVal fAltRef As String, ByVal fID As Integer)
            Init(fTxt, fRef, fAltRef, fID)
        End Sub

        Public Overrides Function ToString() As String
            Return m_Text
        End Function

        Dim m_ID As Integer

        Dim m_Text As String

        Dim m_Ref As String

        Dim m_AltRef As String

    End Class

    ''' <summary>
    ''' Base for every option list. Rows should be added through AddRow so that each row's ID
    ''' matches its index.
    ''' </summary>
    Public Class ListFlds
        Inherits ComponentModel.BindingList(Of ListFld)

        Public Sub ClearList()
            Clear()
        End Sub

        ''' <summary>
        ''' Each row is appended at index Count and given that index as its ID, so the third row
        ''' gets ID 2. This holds only while rows are appended and not removed or reordered one by
        ''' one.
        ''' </summary>
        Public Sub AddRow(ByVal Txt As String, ByVal Ref As String)
            Dim X As Integer = Count
            Insert(X, New ListFld(Txt, Ref, X))
        End Sub

        Public Sub AddRow(ByVal Txt As String)
            Dim X As Integer = Count
            Insert(X, New ListFld(Txt, Txt, X))
        End Sub

        ''' <summary>
        ''' The integer Ref and AltRef are converted to strings for the ListFld constructor, so a
        ''' Ref of 3 is stored as "3".
        ''' </summary>
        Public Sub AddRow(ByVal Txt As String, ByVal Ref As Integer, ByVal AltRef As Integer)
            Dim X As Integer = Count
            Insert(X, New ListFld(Txt, Ref, AltRef, X))
        End Sub

    End Class

    Public Class YesNoList
        Inherits ListFlds
        Public Sub New()
            AddRow("Yes", "yes")
            AddRow("No", "no")
        End Sub
    End Class

    Public Class FuelType
        Inherits ListFlds
        Public Sub New()
            AddRow("Diesel cars meeting Euro standard 6d", "F")
            AddRow("All other diesel cars", "D")
            AddRow("All other cars", "A")
        End Sub
    End Class

    Public Class NICList
        Inherits ListFlds
        Public Sub New()

            AddRow("A")
            AddRow("B")
            AddRow("C")
            AddRow("D")
            AddRow("E")
            AddRow("F")
            AddRow("H")
            AddRow("I")
            AddRow("J")
            AddRow("K")
            AddRow("L")
            AddRow("M")
            AddRow("N")
            AddRow("S")
            AddRow("V")
            AddRow("X")
            AddRow("Z")
        End Sub
    End Class

    Public Class NICalcMethod
        Inherits ListFlds
        Public Sub New()

            AddRow("Calculate as a normal employee", "AL")
            AddRow("Directors' Cumulative NIC", "AN")
        End Sub
    End Class

    Public Class PayPerList
        Inherits ListFlds
        Public Sub New(Optional ByVal ExcOneOff As Boolean = False)

            AddRow("Weekly", "W1")
            AddRow("Two Weekly", "W2")
            AddRow("Four Weekly", "W4")
            AddRow("Monthly", "M1")
            ' IsLite comes from the Version module. Lite editions get only the four regular
            ' periods, and ExcOneOff removes just the one-off entry from the full list.
            If Not IsLite Then
                AddRow("Quarterly", "M3")
                AddRow("Six Monthly", "M6")
                AddRow("Annually", "MA")
                If Not ExcOneOff Then AddRow("One-off", "IO")
                AddRow("Irregular", "IR")
            End If

        End Sub
    End Class

    Public Class StartDecList
        Inherits ListFlds
        Public Sub New()

            ' The N/A row has an empty Ref. SetLFList never selects it, because it treats an empty
            ' code as a request to clear the selection. SetLFListIB does match it.
            AddRow("N/A", "")
            AddRow("This is their first job since the start of the tax year (6th April)", "A")
            AddRow("This is currently their only job", "B")
            AddRow("They have another job or pension", "C")

        End Sub
    End Class

    Public Class SecEmpState
        Inherits ListFlds
        Public Sub New()
            AddRow("Intends to live in the UK for 183 days or more", "OVER")
            AddRow("Intends to live in the UK for less than 183 days", "UNDER")
            AddRow("Will be working for the employer both inside and outside the UK, but will be living abroad", "INOUT")

        End Sub
    End Class

    Public Class HourWorkedList
        Inherits ListFlds
        Public Sub New()
            Clear()

            AddRow("Up to 15.99", "A")
            AddRow("16-29.99 hrs", "B")
            AddRow("30 hrs or more", "C")
            AddRow("Other", "D")

        End Sub
    End Class

    Public Class HourWorkedList2014
        Inherits HourWorkedList
        Public Sub New()
            ' The base HourWorkedList constructor has already run and added its four rows, so they
            ' are cleared first. Without this the list would hold nine rows, and these five would
            ' get IDs 4 to 8.
            Clear()

            AddRow("Up to 15.99", "A")
            AddRow("16-23.99 hrs", "B")
            AddRow("24-29.99 hrs", "C")
            AddRow("30 hrs or more", "D")
            AddRow("Other", "E")

        End Sub
    End Class

    Public Class LateReason

        Inherits ListFlds
        Public Sub New(ByVal TYED As Date)

            AddRow("Notional payment: Payment to Expat by third party or overseas employer", "A")
            AddRow("Notional payment: Employment related security", "B")
            AddRow("Notional payment: Other", "C")
            AddRow("Payment subject to Class 1 NICs but P11D/P9D for tax", "D")
            ' Reason E appears only for dates before 2017. When it is absent, F, G and H each move
            ' up one position, and their IDs move with them.
            If TYED.Year < 2017 Then AddRow("Micro Employer using temporary ""on or before"" relaxation", "E")
            AddRow("No working sheet required; Impractical to report", "F")
            AddRow("Reasonable excuse", "G")
            AddRow("Correction to earlier submission", "H")
        End Sub
    End Class

    Public Class TCPTypeList
        Inherits ListFlds
        Public Sub New()

            AddRow("N/A", "")
            AddRow("A. Trivial Commutation Lump Sum (TCLS)", "A")
            AddRow("B. Small Pot Lump Sum (Personal Pension)", "B")
            AddRow("C. Small Pot Lump Sum (Occupational Pension)", "C")
        End Sub
    End Class

    Public Class SLPlanTypeList
        Inherits ListFlds
        Public Sub New()
            AddRow("Plan Type 1", "1")
            AddRow("Plan Type 2", "2")
            AddRow("Plan Type 4", "4")
        End Sub
    End Class

    Public Class DEARateList
        Inherits ListFlds
        Public Sub New()
            AddRow("Standard", "StandardRate")
            AddRow("Higher", "HigherRate")
        End Sub
    End Class

    Public Class AEPayPerList
        Inherits ListFlds

        Private Dict As Generic.Dictionary(Of String, ListFld)

        ''' <summary>
        ''' Replaces the base two-argument AddRow so that each row is also registered in Dict, which
        ''' must already exist. Dict.Add throws on a repeated Ref, and Dict does not reflect rows
        ''' added through other overloads or removed later.
        ''' </summary>
        Public Overloads Sub AddRow(ByVal Txt As String, ByVal Ref As String)
            Dim X As Integer = Count
            Dim Fld As ListFld = New ListFld(Txt, Ref, X)
            Insert(X, Fld)
            Dict.Add(Ref, Fld)
        End Sub

        Public Sub New()

            Dict = New Generic.Dictionary(Of String, ListFld)
            Dict.Clear()

            AddRow("Weekly", "W1")
            AddRow("Fortnightly", "W2")
            AddRow("Four Weekly", "W4")
            AddRow("Monthly", "M1")

        End Sub

        ''' <summary>
        ''' An unknown key returns a new blank row with ID -1 instead of Nothing, so callers can
        ''' read Ref and ID without a null check. This includes a key that differs only in case,
        ''' since the dictionary uses the default case-sensitive comparer.
        ''' </summary>
        Public Function LookUp(ByVal Ky As String) As ListFld
            If Dict.ContainsKey(Ky) Then
                Return Dict(Ky)
            Else
                Return (New ListFld("", ""))
            End If
        End Function

    End Class

    Public Class AENonPaytReas
        Inherits ListFlds
        Public Sub New()

            AddRow("N/A", "NA")
            AddRow("Member has left your employment", "LEFT")
            AddRow("Member is on family leave", "FLEAVE")
            AddRow("Member has chosen to stop contributions", "STOPPED")
            AddRow("Member has insufficient earnings", "INSEARN")
            AddRow("Member has opted out", "OPTOUT")
            AddRow("Employer duties are being fulfilled elsewhere", "ELSEWHERE")

        End Sub
    End Class

    Public Class Reports
        Inherits ListFlds
        Public Sub New()

            AddRow("Pay and Tax Summary", "TXNISUM")
            AddRow("Pension Contribution Summary", "PENCSUM")
            AddRow("Employer Payment Schedule", "EPSCHED")

        End Sub
    End Class

    ''' <summary>
    ''' Selects the first item whose Ref equals R, ignoring case, and uses that item's ID as the
    ''' SelectedIndex. For example, "m1" on a PayPerList selects Monthly at index 3. An empty R or
    ''' no match leaves the selection cleared.
    ''' </summary>
    Public Sub SetLFList(ByRef cbo As ComboBox, ByVal R As String)

        Dim N As Long = -1
        Dim LFld As ListFld

        If R = "" Then
            cbo.SelectedIndex = N
            Exit Sub
        End If

        For Each LFld In cbo.Items
            If StrComp(LFld.Ref, R, CompareMethod.Text) = 0 Then N = LFld.ID : Exit For
        Next

        cbo.SelectedIndex = N

    End Sub

    ''' <summary>
    ''' Same as SetLFList, except that an empty R is compared like any other code. It therefore
    ''' selects a row whose Ref is empty, such as the N/A row of StartDecList.
    ''' </summary>
    Public Sub SetLFListIB(ByRef cbo As ComboBox, ByVal R As String)

        Dim N As Long = -1
        Dim LFld As ListFld

        For Each LFld In cbo.Items
            If StrComp(LFld.Ref, R, CompareMethod.Text) = 0 Then N = LFld.ID : Exit For
        Next

        cbo.SelectedIndex = N

    End Sub

    ''' <summary>
    ''' Unlike the ListFld helpers, this searches item by item for a matching ID instead of using
    ''' the ID as an index. The combo box must hold MonthFld items, or the DirectCast fails.
    ''' </summary>
    Public Sub SetMNList(ByVal cbo As ComboBox, ByVal Dt As Date)
        Dim X As Integer = -1
        Dim N As Integer

        N = GeneralCalcs.CalcPerNoOld("M", Dt)
        ' The period number from GeneralCalcs.CalcPerNoOld is stepped back by one, with 0 wrapping
        ' to 12. A result of 1 selects the item with ID 12, and a result of 5 selects ID 4.
        N -= 1
        If N = 0 Then N = 12
        For cX As Integer = 0 To cbo.Items.Count - 1
            If DirectCast(cbo.Items(cX), MonthFld).ID = N Then X = cX : Exit For
        Next
        cbo.SelectedIndex = X
    End Sub

    ''' <summary>
    ''' Returns an empty string when nothing is selected, so a cleared box and an N/A row read back
    ''' the same.
    ''' </summary>
    Public Function GetLFList(ByRef cbo As ComboBox) As String
        Dim LFld As ListFld = cbo.SelectedItem
        If LFld Is Nothing Then Return ""

        Return LFld.Ref

    End Function

    ''' <summary>
    ''' Turns R into "yes" or "no" through RTI.SToB, matching the Refs that YesNoList uses.
    ''' </summary>
    Public Sub SetYNList(ByVal cbo As ComboBox, ByVal R As String)
        Dim Vl As String = IIf(RTI.SToB(R), "yes", "no")
        SetLFList(cbo, Vl)
    End Sub

    ''' <summary>
    ''' The selection is cleared after binding, because binding a non-empty list selects its first
    ''' item.
    ''' </summary>
    Public Sub InitList(ByRef Cbo As ComboBox, ByVal L As ListFlds)

        Cbo.DataSource = L
        Cbo.DisplayMember = "Text"
        Cbo.SelectedIndex = -1

    End Sub

    Public Sub InitList(ByRef Lst As ListBox, ByVal L As ListFlds)

        Lst.DataSource = L
        Lst.DisplayMember = "Text"
        Lst.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Month lists display MonthRef, which MonthFlds sets to the period number as text, so the box
    ''' shows "1" to "12".
    ''' </summary>
    Public Sub InitList(ByRef Cbo As ComboBox, ByVal L As MonthFlds)

        Cbo.DataSource = L
        Cbo.DisplayMember = "MonthRef"
        Cbo.SelectedIndex = -1

    End Sub

    Public Class MonthFld

        Private m_StartDate As Date
        Private m_EndDate As Date
        Private m_MonthRef As String
        Private m_ID As Integer

        Sub New(ByVal SD As Date, ByVal ED As Date, ByVal M As String, ByVal N As Integer)
            m_StartDate = SD
            m_EndDate = ED
            m_MonthRef = M
            m_ID = N
        End Sub
        Public Property StartDate As Date
            Get
                Return m_StartDate
            End Get
            Set(value As Date)
                m_StartDate = value
            End Set
        End Property

        Public Property EndDate As Date
            Get
                Return m_EndDate
            End Get
            Set(value As Date)
                m_EndDate = value
            End Set
        End Property

        Public Property MonthRef As String
            Get
                Return m_MonthRef
            End Get
            Set(value As String)
                m_MonthRef = value
            End Set
        End Property

        Public Property ID As Integer
            Get
                Return m_ID
            End Get
            Set(value As Integer)
                m_ID = value
            End Set
        End Property

    End Class

    Public Class MonthFlds
        Inherits ComponentModel.BindingList(Of MonthFld)

        ''' <summary>
        ''' Builds twelve consecutive periods starting from the tax-year start that
        ''' GeneralCalcs.GetTaxYrStartDate gives for Dt. Each period ends the day before the next
        ''' one begins. From a start of 6 April, period 1 runs from 6 April to 5 May and period 12
        ''' from 6 March to 5 April.
        ''' </summary>
        Sub New(ByVal Dt As Date)
            Dim SDt As Date = GeneralCalcs.GetTaxYrStartDate(Dt)
            Dim EDt As Date
            Dim N As Integer
            Dim M As MonthFld

            For N = 1 To 12

                EDt = SDt.AddMonths(1).AddDays(-1)

                M = New MonthFld(SDt, EDt, N.ToString, N)
                ' SDt advances from its own current value, not from the original start. So if
                ' AddMonths clamps a late day, for example 31 January to 28 February, the shorter
                ' day carries into all later periods.
                SDt = SDt.AddMonths(1)

                Add(M)
            Next
        End Sub

    End Class

End Module
