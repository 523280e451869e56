' Holds a template's drawable items in one growable DataItem array and lays them out across pages.
' Items are appended one at a time or in blocks: a table item expands into one text cell per
' column and row, optionally with a thin rule under each row, and any item can be copied onto
' another page or moved down by whole rows. Lookups pass the array to Array.Find or Array.FindAll
' with a small predicate object that holds the wanted page or reference. TemplateDataItem supplies
' the copy constructors and size and page arithmetic, and DocData fills "[name]" placeholders in
' item text from a dictionary of values.
Partial Public Class Template

    ''' <summary>
    ''' Predicate holder for Array.FindAll: the page number is set once in the constructor and
    ''' compared against each item's Page.
    ''' </summary>
    Private Class Pagefinder
        Protected m_Page As Integer

        Public Property Page() As Integer
            Get
                Return m_Page
            End Get

            Set(ByVal Value As Integer)
                ' Negative pages are clamped to 0, so a negative request behaves like a request
                ' for page 0.
                If Value < 0 Then
                    m_Page = 0
                Else
                    m_Page = Value
                End If
            End Set
        End Property

        Public Sub New(ByVal Pg As Integer)

            Page = Pg

        End Sub
        ''' <summary>
        ''' Val turns the item's Page into a number, and anything Val reads as 0 counts as page 0.
        ''' Such items match every requested page, so for page 2 the result holds the page-2 items
        ''' plus all page-0 items.
        ''' </summary>
        Public Function Find(ByVal DI As TemplateDataItem) As Boolean
            Dim V As Double = Val(DI.Page)
            If V = 0 Or V = m_Page Then
                Find = True
            Else
                Find = False
            End If
        End Function


        ''' <summary>
        ''' Exact page match only, so page-0 items are left out unless page 0 itself is requested.
        ''' </summary>
        Public Function FindSelect(ByVal DI As TemplateDataItem) As Boolean
            Dim V As Double = Val(DI.Page)
            If V = m_Page Then
                FindSelect = True
            Else
                FindSelect = False
            End If
        End Function


    End Class

    ''' <summary>
    ''' Predicate holder that finds a table item by its reference.
    ''' </summary>
    Private Class DIfinder
        Protected m_Ref As String

        Public Property Ref() As String
            Get
                Return m_Ref
            End Get

            Set(ByVal Value As String)
                If Value < 0 Then
                    m_Ref = CStr(0)
                Else
                    m_Ref = Value
                End If
            End Set
        End Property

        Public Sub New(ByVal Ref As String)

            m_Ref = Ref

        End Sub
        ''' <summary>
        ''' The type test ignores case, so "Table" and "TABLE" both match, but Ref must match
        ''' exactly.
        ''' </summary>
        Public Function Find(ByVal DI As TemplateDataItem) As Boolean
            Find = UCase(DI.Type) = "TABLE" And DI.Ref = m_Ref
        End Function
    End Class

    ''' <summary>
    ''' Same as DIfinder, but it matches items of type "LINE".
    ''' </summary>
    Private Class DILinefinder
        Protected m_Ref As String

        Public Property Ref() As String
            Get
                Return m_Ref
            End Get

            Set(ByVal Value As String)
                If Value < 0 Then
                    m_Ref = CStr(0)
                Else
                    m_Ref = Value
                End If
            End Set
        End Property

        Public Sub New(ByVal Ref As String)

            m_Ref = Ref

        End Sub
        Public Function Find(ByVal DI As TemplateDataItem) As Boolean
            Find = UCase(DI.Type) = "LINE" And DI.Ref = m_Ref
        End Function
    End Class


    ''' <summary>
    ''' Gives the highest Page found among the items, and never less than 1, so an empty or missing
    ''' array still counts as one page.
    ''' </summary>
    Public ReadOnly Property PageCount() As Integer
        Get
            Dim PC As Integer = 1
            If Not DataItem Is Nothing Then
                For I As Integer = 0 To DataItem.GetUpperBound(0)
                    If PC < DataItem(I).Page Then
                        PC = DataItem(I).Page
                    End If
                Next I
            End If
            Return PC
        End Get
    End Property

    ''' <summary>
    ''' Items for one page together with the page-0 items that appear on every page; see
    ''' Pagefinder.Find.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal PG As Integer) As TemplateDataItem()
        Get
            Dim Pf As New Pagefinder(PG)
            Item = Array.FindAll(DataItem, AddressOf Pf.Find)
        End Get
    End Property
    ''' <summary>
    ''' Only the items whose page equals PG, with no page-0 items added.
    ''' </summary>
    Public ReadOnly Property SpecPageDataItem(ByVal PG As Integer) As TemplateDataItem()
        Get
            Dim Pf As New Pagefinder(PG)
            SpecPageDataItem = Array.FindAll(DataItem, AddressOf Pf.FindSelect)
        End Get
    End Property

    ''' <summary>
    ''' First table item whose Ref matches, or Nothing when none does.
    ''' </summary>
    Public ReadOnly Property GetTableDataItem(ByVal Ref As String) As TemplateDataItem
        Get
            Dim DIF As New DIfinder(Ref)
            GetTableDataItem = Array.Find(DataItem, AddressOf DIF.Find)
        End Get
    End Property
    Public ReadOnly Property GetLineDataItem(ByVal Ref As String) As TemplateDataItem
        Get
            Dim DILF As New DILinefinder(Ref)
            GetLineDataItem = Array.Find(DataItem, AddressOf DILF.Find)
        End Get
    End Property

    ''' <summary>
    ''' Grows the array by one slot and stores a copy, so later changes to DI do not reach the
    ''' stored item. ReDim Preserve copies the whole array on every call.
    ''' </summary>
    Public Sub AddItem(ByVal DI As TemplateDataItem)
        Dim UB As Integer
        If DataItem Is Nothing Then
            ReDim DataItem(0)
            UB = 0
        Else
            UB = DataItem.GetUpperBound(0) + 1
            ReDim Preserve DataItem(UB)
        End If
        DataItem(UB) = New TemplateDataItem(DI)
    End Sub
    ''' <summary>
    ''' Copies items while dropping page EPG: items on EPG are skipped and items after it move back
    ''' one page. With EPG = 3, an item on page 5 is stored on page 4 and one on page 2 stays on
    ''' page 2.
    ''' </summary>
    Public Sub AddItem2(ByVal DI As TemplateDataItem, ByVal EPG As Integer)
        Dim UB As Integer
        ' This exit comes before the array grows, so a skipped item leaves no empty slot.
        If DI.Page = EPG Then Exit Sub
        If DataItem Is Nothing Then
            ReDim DataItem(0)
            UB = 0
        Else
            UB = DataItem.GetUpperBound(0) + 1
            ReDim Preserve DataItem(UB)
        End If
        Dim CurPg As UInteger = DI.Page
        If CurPg < CUInt(EPG) Then
            DataItem(UB) = New TemplateDataItem(DI)
        Else
            If CurPg <> CUInt(EPG) AndAlso CurPg > CUInt(EPG) Then
                DataItem(UB) = New TemplateDataItem(DI, DI.Page - 1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Appends a copy of DI placed on page NPG instead of its own page.
    ''' </summary>
    Public Sub AddItem(ByVal DI As TemplateDataItem, ByVal NPG As Integer)
        Dim UB As Integer
        If DataItem Is Nothing Then
            ReDim DataItem(0)
            UB = 0
        Else
            UB = DataItem.GetUpperBound(0) + 1
            ReDim Preserve DataItem(UB)
        End If
        DataItem(UB) = New TemplateDataItem(DI, NPG)
    End Sub

    ''' <summary>
    ''' Expands a table item into NR rows of text cells on page NPG, each row RowHeight tall
    ''' starting at DI.Y1. When the item has a bottom border, each row also gets a horizontal rule.
    ''' Each cell's text becomes the placeholder "[" &amp; column value &amp; row number &amp; "]",
    ''' with rows numbered from SRC, so column "Qty" with SRC = 5 gives "[Qty5]" and then "[Qty6]".
    ''' </summary>
    Public Sub AddTableItem(ByVal DI As TemplateDataItem,
                            ByVal NPG As Integer,
                            ByVal NR As Integer,
                            ByVal SRC As Integer)
        Dim c() As TemplateDataItemCol = DI.Col
        If c Is Nothing OrElse c.Length <= 0 Then Exit Sub

        Dim NC As Integer = c.Length
        Dim NewUB As Integer, LB As Integer
        ' Count of new slots minus one, which makes it an upper-bound offset. NR = 2 and NC = 3
        ' give 5, and with a border the NR extra rule slots make it 7, so 8 slots are added.
        Dim NelmntsAdded As Integer = NR * NC - 1
        Dim H As Integer = 0

        If DI.BottomBorderSpecified AndAlso DI.BottomBorder = True Then
            NelmntsAdded += NR
            H = 1
        End If

        If DataItem Is Nothing Then
            ReDim DataItem(NelmntsAdded)
            LB = 0
        Else
            LB = DataItem.GetUpperBound(0) + 1
            NewUB = LB + NelmntsAdded
            ReDim Preserve DataItem(NewUB)
        End If

        For RN As Integer = 0 To NR - 1
            For I As Integer = 0 To NC - 1
                ' Each row takes NC + H slots. With NC = 3 and a border, row 0 fills slots 0 to 2
                ' with its rule at 3, and row 1 fills 4 to 6 with its rule at 7.
                Dim EI As Integer = RN * (NC + H) + I

                DataItem(LB + EI) =
                    New TemplateDataItem(DI,
                                         NPG,
                                         c(I).X1,
                                         c(I).X2,
                                         DI.Y1 + DI.RowHeight * RN,
                                         DI.Y1 + DI.RowHeight * (RN + 1),
                                         True,
                                         c(I).Value & CStr(SRC + RN),
                                         "CText",
                                         c(I).Alignment)

            Next

            If DI.BottomBorderSpecified AndAlso DI.BottomBorder = True Then
                ' The rule sits right after its row's cells and matches the NC + H stride used
                ' above, because H is 1 whenever this branch runs.
                Dim HI As Integer = RN * (NC + 1) + NC
                DataItem(LB + HI) = New TemplateDataItem
                DataItem(LB + HI).InitHLine(DI, DI.Y1 + DI.RowHeight * (RN + 1), 0.1D, NPG)
            End If
        Next
    End Sub

    Public Sub AddTableItem(ByVal DI As TemplateDataItem,
                            ByVal V() As String,
                            ByVal NPG As Long,
                            ByVal LN As Integer,
                            ByVal BI As Boolean,
                            ByVal FirstCellFromTmp As Boolean)
        Dim c() As TemplateDataItemCol = DI.Col
        If c Is Nothing OrElse c.Length <= 0 Then Exit Sub

        Dim NC As Integer = c.Length
        Dim NI As Integer = 0
        Dim NewUB As Integer, LB As Integer
        Dim NV As Integer = 0
        Dim H As Integer = 0

        ' A missing V gives zero cells. With no border the ReDim below then keeps the array at its
        ' current size.
        If V IsNot Nothing Then NV = UBound(V) + 1

        If BI AndAlso
         DI.BottomBorderSpecified AndAlso
         DI.BottomBorder = True Then
            H = 1
        End If

        If DataItem Is Nothing Then
            LB = 0
        Else
            LB = DataItem.GetUpperBound(0) + 1
        End If

        ' NI stays 0, so the new upper bound is just one slot per value. H adds the rule's slot.
        NewUB = LB + NI + NV - 1

        ReDim Preserve DataItem(NewUB + H)

        For I As Integer = 0 To NV - 1
            ' TxtIsPrmName is False here, so the constructor copies DI.Text, and the loop then
            ' overwrites it with the real value.
            DataItem(LB + I) =
                New TemplateDataItem(
                DI,
                NPG,
                c(I).X1,
                c(I).X2,
                DI.Y1 + DI.RowHeight * LN,
                DI.Y1 + DI.RowHeight * (LN + 1),
                False,
                "",
                "CText",
                c(I).Alignment
                )

            ' With FirstCellFromTmp set, the first cell shows the template's own column-0 value
            ' instead of V(0).
            If Not FirstCellFromTmp OrElse I > 0 Then
                DataItem(LB + I).Text = V(I)
            Else
                DataItem(LB + I).Text = DI.Col(0).Value
            End If
        Next

        If BI AndAlso
         DI.BottomBorderSpecified AndAlso
         DI.BottomBorder = True Then
            ' The rule starts at the third column's left edge when there are at least three
            ' columns, and otherwise at the table's left edge.
            Dim X As Decimal = DI.X1
            If UBound(c) >= 2 Then
                X = c(2).X1
            End If

            ' The rule goes in the slot right after the NV cells, which is the extra slot reserved
            ' through H.
            Dim HI As Integer = NV
            DataItem(LB + HI) = New TemplateDataItem
            ' Raising the rule by 0.1 keeps it just inside the bottom of the row instead of on the
            ' next row's top edge.
            DataItem(LB + HI).InitHLine(
                                        DI,
                                        DI.Y1 + DI.RowHeight * (LN + 1) - 0.1,
                                        0.1D,
                                        NPG,
                                        X)
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy of DI on page NPG, moved down ln rows. Both Y values move by RowHeight * ln,
    ''' so the height stays the same, and the text and type are kept.
    ''' </summary>
    Public Sub AddRelativeItem(ByVal DI As TemplateDataItem, ByVal NPG As Integer, ByVal ln As Integer)
        Dim Ind As Integer
        If DataItem Is Nothing Then
            ReDim DataItem(0)
            Ind = 0
        Else
            Ind = DataItem.GetUpperBound(0) + 1
            ReDim Preserve DataItem(Ind)
        End If
        DataItem(Ind) = New TemplateDataItem(DI, NPG, DI.X1, DI.X2, DI.RowHeight * ln + DI.Y1, DI.RowHeight * ln + DI.Y2, False, DI.Text, DI.Type, DI.Alignment)
    End Sub
End Class

Partial Public Class TemplateDataItem

    Public ReadOnly Property Width() As Decimal
        Get
            Return X2 - X1
        End Get
    End Property
    Public ReadOnly Property Height() As Decimal
        Get
            Return Y2 - Y1
        End Get
    End Property

    ''' <summary>
    ''' Whole rows that fit the table's height; other types give 0. A partial row is dropped,
    ''' so 100/30 and 105/30 both give 3.
    ''' </summary>
    Public ReadOnly Property RowsPerPage() As UInteger
        Get
            Try
                If UCase(Type) = "TABLE" Then
                    ' A zero or unusable RowHeight lands in the Catch below and gives 0.
                    RowsPerPage = CInt(Math.Floor((Y2 - Y1) / RowHeight))
                Else
                    RowsPerPage = 0
                End If
            Catch ex As Exception
                RowsPerPage = 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Pages needed for R rows, rounded up. With 3 rows per page, R = 7 gives 3. A non-table item
    ''' or R = 0 gives 0.
    ''' </summary>
    Default Public ReadOnly Property NoPages(ByVal R As UInteger) As UInteger
        Get
            Dim ODIUT As UInteger = RowsPerPage
            If ODIUT > 0 And R > 0 Then
                NoPages = CUInt(Math.Ceiling(CDec(R) / ODIUT))
            Else
                NoPages = 0
            End If
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copy constructor. Col is copied with Array.Clone, which copies only the array, so both items
    ''' share the same column objects. Font is copied into a new font object. A Nothing DI leaves
    ''' every field at its default.
    ''' </summary>
    Public Sub New(ByVal DI As TemplateDataItem)
        MyBase.New()
        If Not DI Is Nothing Then
            pageField = DI.Page
            typeField = DI.Type
            refField = DI.Ref
            alignmentField = DI.Alignment
            x1Field = DI.X1
            y1Field = DI.Y1
            x2Field = DI.X2
            y2Field = DI.Y2
            rowHeightField = DI.RowHeight
            rowHeightFieldSpecified = DI.RowHeightSpecified
            If Not DI.Col Is Nothing Then
                colField = DI.Col.Clone
            End If
            bottomBorderField = DI.BottomBorder
            bottomBorderFieldSpecified = DI.BottomBorderSpecified
            lineWidthField = DI.LineWidth
            lineWidthFieldSpecified = DI.LineWidthSpecified
            textField = DI.Text
            fontField = New TemplateDataItemFont(DI.Font)
            colourField = DI.Colour
        End If
    End Sub

    ''' <summary>
    ''' Same copy, but the item is placed on page NPG.
    ''' </summary>
    Public Sub New(ByVal DI As TemplateDataItem, ByVal NPG As UInteger)
        MyBase.New()
        If Not DI Is Nothing Then
            pageField = NPG
            typeField = DI.Type
            refField = DI.Ref
            alignmentField = DI.Alignment
            x1Field = DI.X1
            y1Field = DI.Y1
            x2Field = DI.X2
            y2Field = DI.Y2
            rowHeightField = DI.RowHeight
            rowHeightFieldSpecified = DI.RowHeightSpecified
            If Not DI.Col Is Nothing Then
                colField = DI.Col.Clone
            End If
            bottomBorderField = DI.BottomBorder
            bottomBorderFieldSpecified = DI.BottomBorderSpecified
            lineWidthField = DI.LineWidth
            lineWidthFieldSpecified = DI.LineWidthSpecified
            textField = DI.Text
            fontField = New TemplateDataItemFont(DI.Font)
            colourField = DI.Colour
        End If
    End Sub
    ''' <summary>
    ''' Copy that takes new bounds, page, type and alignment. An empty Alg keeps DI's alignment.
    ''' </summary>
    Public Sub New(ByVal DI As TemplateDataItem,
                   ByVal NPG As UInteger,
                   ByVal X1 As Decimal,
                   ByVal X2 As Decimal,
                   ByVal Y1 As Decimal,
                   ByVal Y2 As Decimal,
                   ByVal TxtIsPrmName As Boolean,
                   ByVal C As String,
                   ByVal Typ As String,
                   ByVal Alg As String)
        MyBase.New()
        If DI IsNot Nothing Then
            pageField = NPG
            typeField = Typ
            refField = DI.Ref
            alignmentField = IIf(Alg <> "", Alg, DI.Alignment)
            x1Field = X1
            y1Field = Y1
            x2Field = X2
            y2Field = Y2
            rowHeightField = DI.RowHeight
            rowHeightFieldSpecified = DI.RowHeightSpecified
            If DI.Col IsNot Nothing Then
                colField = DI.Col.Clone()
            End If
            bottomBorderField = DI.BottomBorder
            bottomBorderFieldSpecified = DI.BottomBorderSpecified
            lineWidthField = DI.LineWidth
            lineWidthFieldSpecified = DI.LineWidthSpecified
            ' "[C]" is the placeholder form that DocData.ProcessTemplateItem replaces. Otherwise,
            ' or when C is empty, DI's own text is kept.
            If TxtIsPrmName And C <> "" Then
                textField = "[" & C & "]"
            Else
                textField = DI.Text
            End If
            fontField = New TemplateDataItemFont(DI.Font)
            colourField = DI.Colour
        End If
    End Sub

    ''' <summary>
    ''' Turns this item into a horizontal line at height Y across DI's width. Fields not set here,
    ''' such as Ref, Text and Font, keep whatever this item already had, which is the default on a
    ''' new item.
    ''' </summary>
    Public Sub InitHLine(ByVal DI As TemplateDataItem,
                         ByVal Y As Decimal,
                         ByVal LW As Decimal,
                         ByVal PG As Integer)

        If DI Is Nothing Then Exit Sub

        pageField = PG
        typeField = "Line"
        x1Field = DI.X1
        y1Field = Y
        x2Field = DI.X2
        y2Field = Y
        lineWidthField = LW
        lineWidthFieldSpecified = True
        colourField = DI.Colour
    End Sub

    ''' <summary>
    ''' Same as the first InitHLine, but the line starts at X_OR instead of DI.X1.
    ''' </summary>
    Public Sub InitHLine(ByVal DI As TemplateDataItem,
                         ByVal Y As Decimal,
                         ByVal LW As Decimal,
                         ByVal PG As Integer,
                         ByVal X_OR As Decimal)

        If DI Is Nothing Then Exit Sub

        pageField = PG
        typeField = "Line"
        x1Field = X_OR
        y1Field = Y
        x2Field = DI.X2
        y2Field = Y
        lineWidthField = LW
        lineWidthFieldSpecified = True
        colourField = DI.Colour
    End Sub
End Class

Partial Public Class TemplateDataItemCol
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copy constructor; a Nothing source leaves the fields at their defaults.
    ''' </summary>
    Public Sub New(ByVal C As TemplateDataItemCol)
        MyBase.New()
        If Not C Is Nothing Then
            x1Field = C.X1
            x2Field = C.X2
            alignmentField = C.Alignment
            valueField = C.Value
        End If

    End Sub
End Class

Partial Public Class TemplateDataItemFont
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copy constructor that gives each copied item its own font object.
    ''' </summary>
    Public Sub New(ByVal DI As TemplateDataItemFont)
        MyBase.New()
        If Not DI Is Nothing Then
            nameField = DI.Name
            sizeField = DI.Size
            boldField = DI.Bold
            italicField = DI.Italic
            underlineField = DI.Underline
        End If
    End Sub
End Class

''' <summary>
''' One named value for placeholder filling. Ref is fixed when the item is created, and Data can
''' change later.
''' </summary>
Public Class DocDataItem
    Protected m_Ref As String
    Protected m_Data As String

    Public ReadOnly Property Ref() As String
        Get
            Return m_Ref
        End Get
    End Property

    Public Property Data() As String
        Get
            Return m_Data
        End Get
        Set(ByVal Value As String)
            m_Data = Value
        End Set
    End Property

    Public Sub New(ByVal fRef As String, ByVal fData As String)
        MyBase.New()
        m_Ref = fRef
        m_Data = fData
    End Sub

End Class

''' <summary>
''' Holds document values keyed by Ref and uses them to fill placeholders in template items.
''' </summary>
Public Class DocData
    Protected Col As Generic.Dictionary(Of String, DocDataItem)
    Public UsePerDocTmp As Boolean
    Public Tmp As Template

    Public Sub New()
        MyBase.New()

        Col = New Generic.Dictionary(Of String, DocDataItem)
        UsePerDocTmp = False

    End Sub

    Public Sub AddDataItem(ByVal Ref As String, ByVal Data As String)
        Dim DDI As New DocDataItem(Ref, Data)
        ' Dictionary.Add throws an ArgumentException on a duplicate Ref, so each reference can be
        ' added only once.
        Col.Add(Ref, DDI)
    End Sub

    ''' <summary>
    ''' Works on a copy, so the template item is not changed. Each "[Ref]" in the text is replaced
    ''' case-insensitively, so with Ref "QTY" and Data "5", "Total [qty]" becomes "Total 5".
    ''' Placeholders with no matching Ref stay as they are.
    ''' </summary>
    Public Function ProcessTemplateItem(ByVal TI As TemplateDataItem) As TemplateDataItem
        ProcessTemplateItem = New TemplateDataItem(TI)
        For Each DDI As DocDataItem In Col.Values
            With ProcessTemplateItem
                .Text = Replace(.Text, "[" & DDI.Ref & "]", DDI.Data, , , CompareMethod.Text)
            End With
        Next
    End Function

End Class

Public Class InvalidTemplateException
    Inherits Exception

    ''' <summary>
    ''' Message that names the missing template type in brackets.
    ''' </summary>
    Public Sub New(ByVal Typ As String)
        MyBase.New("Template file [" & Typ & "] is missing")
    End Sub

    Public Sub New()
        MyBase.New("Invalid Template")
    End Sub
End Class
