' Part of the stand-in for the Jet 4.0 OLE DB provider (see OleDb.vb): turns the Jet SQL the program
' sends into SQL that SQLite takes. The program's SQL text is never changed; only what goes to SQLite.
' Each construct translated:
'  1. PARAMETERS a TYPE, b TYPE; ...  the clause is dropped; each use of a declared name becomes a ?
'     bound to the value at the name's place in the clause, made the declared type first.
'  2. ? marks, [?], and names that SQLite finds in no table (Jet asks for a value for them) are bound by
'     position, in the order they first appear; one name used twice takes one value.
'  3. [table]![column]               -> [table].[column]
'  4. a & b                          -> a || b (Jet's text concatenation)
'  5. 'x' + b, a + 'x'               -> || (Jet's + joins text; beside a text literal it is text)
'  6. #m/d/yyyy#                     -> 'yyyy-MM-dd' (the stored form of a date, see ToSqlite)
'  7. "text"                         -> 'text'
'  8. Yes / No                       -> 1 / 0 (True/False SQLite takes as 1/0; a Boolean is stored 1/0)
'  9. IsNull(x)                      -> ((x) IS NULL)
' 10. @@IDENTITY                     -> last_insert_rowid()
' 11. SELECT [DISTINCT] TOP n ...    -> SELECT [DISTINCT] ... LIMIT n
' 12. DELETE * FROM / DELETE t.* FROM -> DELETE FROM
' 13. UPDATE a INNER JOIN b ON c SET a.x = ... [WHERE w] -> UPDATE a SET x = ... FROM (SELECT rowid AS J_rowid,
'     * FROM a) AS J_ INNER JOIN b ON c WHERE a.rowid = J_.J_rowid [AND (w)] (the table updated is the one the first SET names)
' 14. UPDATE ... SET t.col = ...     -> SET col = ... (SQLite names the column alone)
' 15. CREATE PROCEDURE q AS SELECT   -> CREATE VIEW q AS SELECT (a saved query)
' 16. ALTER TABLE t ALTER COLUMN ... -> nothing (SQLite columns take any type)
' 17. TEXT/MEMO/CHAR columns in CREATE TABLE and ALTER TABLE ADD COLUMN get COLLATE NOCASE: Jet
'     compares text without regard to case. COUNTER becomes INTEGER PRIMARY KEY AUTOINCREMENT.
' 18. ... UNION ... ORDER BY name   -> ORDER BY n, the place of the first SELECT's column of that name
Imports System.Text
Imports System.Text.RegularExpressions

Friend Class JetSql
    Friend Enum TokenKind
        Ws
        Word
        Brk
        Str
        Num
        Sym
        Par
    End Enum
    Friend Class Tok
        Public Kind As TokenKind
        Public Text As String
        Public Slot As Integer
        Public Sub New(kind As TokenKind, text As String)
            Me.Kind = kind
            Me.Text = text
        End Sub
    End Class

    Public Sql As String
    Public ReadOnly Slots As New List(Of Integer)
    ''' <summary>The type a PARAMETERS clause gives a slot's value.</summary>
    Public ReadOnly SlotTypes As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' The form a date is stored in, and the form a date literal is given in.
    ''' </summary>
    Friend Shared Function DateText(d As Date) As String
        If d.TimeOfDay.Ticks = 0 Then Return d.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        Return d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend Shared Function ToDate(v As Object) As Object
        If TypeOf v Is Date Then Return v
        If TypeOf v Is String Then
            Dim d As Date
            If Date.TryParseExact(CStr(v), {"yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF"},
                                  Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
            Return CDate(v)
        End If
        If TypeOf v Is Double Then Return Date.FromOADate(CDbl(v))
        Return CDate(v)
    End Function

    ''' <summary>
    ''' A value given to a PARAMETERS name is first made the type the clause declares, as Jet does.
    ''' </summary>
    Friend Shared Function AsDeclared(v As Object, T As String) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then Return DBNull.Value
        Select Case T
            Case "DATETIME", "DATE" : Return ToDate(v)
            Case "LONG", "SHORT", "INTEGER", "BYTE", "COUNTER" : Return CLng(v)
            Case "CURRENCY", "DOUBLE", "SINGLE", "DECIMAL" : Return CDec(v)
            Case "BIT", "YESNO", "BOOLEAN" : Return CBool(v)
            Case "TEXT", "MEMO" : Return CStr(v)
        End Select
        Return v
    End Function

    ''' <summary>
    ''' A parameter's value as SQLite stores it.
    ''' </summary>
    Friend Shared Function ToSqlite(v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is Date Then Return DateText(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Decimal Then Return CDbl(v)
        If TypeOf v Is [Enum] Then Return Convert.ToInt64(v)
        If TypeOf v Is Char Then Return CStr(v)
        Return v
    End Function

    Private Shared ReadOnly TokRx As New Regex(
        "\G(?:(?<ws>\s+)|(?<str>'(?:[^']|'')*'|""(?:[^""]|"""")*"")|(?<brk>\[[^\]]*\])|(?<dt>#[^#]+#)|" &
        "(?<num>\d+(?:\.\d+)?)|(?<word>[A-Za-z_@][A-Za-z0-9_@$]*)|(?<sym><=|>=|<>|\|\||.))", RegexOptions.Singleline)

    Private Shared Function Tokenize(s As String) As List(Of Tok)
        Dim L As New List(Of Tok)
        Dim m As Match = TokRx.Match(s)
        While m.Success AndAlso m.Length > 0
            If m.Groups("ws").Success Then
                L.Add(New Tok(TokenKind.Ws, m.Value))
            ElseIf m.Groups("str").Success Then
                Dim v As String = m.Value
                If v.StartsWith("""") Then v = "'" & v.Substring(1, v.Length - 2).Replace("""""", """").Replace("'", "''") & "'"
                L.Add(New Tok(TokenKind.Str, v))
            ElseIf m.Groups("brk").Success Then
                L.Add(New Tok(TokenKind.Brk, m.Value))
            ElseIf m.Groups("dt").Success Then
                Dim d As Date
                If Date.TryParse(m.Value.Trim("#"c), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
                    L.Add(New Tok(TokenKind.Str, "'" & DateText(d) & "'"))
                Else
                    L.Add(New Tok(TokenKind.Sym, m.Value))
                End If
            ElseIf m.Groups("num").Success Then
                L.Add(New Tok(TokenKind.Num, m.Value))
            ElseIf m.Groups("word").Success Then
                L.Add(New Tok(TokenKind.Word, m.Value))
            Else
                L.Add(New Tok(If(m.Value = "?", TokenKind.Par, TokenKind.Sym), m.Value))
            End If
            m = m.NextMatch()
        End While
        Return L
    End Function

    Private Shared Function NameOf_(t As Tok) As String
        If t.Kind = TokenKind.Brk Then Return t.Text.Substring(1, t.Text.Length - 2)
        If t.Kind = TokenKind.Word Then Return t.Text
        Return Nothing
    End Function
    Private Shared Function Is_(t As Tok, ParamArray words() As String) As Boolean
        If t Is Nothing OrElse t.Kind <> TokenKind.Word Then Return False
        For Each w As String In words
            If String.Equals(t.Text, w, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
    ''' <summary>Index of the next token that is not white space, or -1.</summary>
    Private Shared Function NextI(L As List(Of Tok), i As Integer) As Integer
        For j As Integer = i + 1 To L.Count - 1
            If L(j).Kind <> TokenKind.Ws Then Return j
        Next
        Return -1
    End Function
    Private Shared Function PrevI(L As List(Of Tok), i As Integer) As Integer
        For j As Integer = i - 1 To 0 Step -1
            If L(j).Kind <> TokenKind.Ws Then Return j
        Next
        Return -1
    End Function
    Private Shared Function At(L As List(Of Tok), i As Integer) As Tok
        If i < 0 OrElse i >= L.Count Then Return Nothing
        Return L(i)
    End Function
    ''' <summary>Index of the parenthesis that closes the one at i.</summary>
    Private Shared Function CloseOf(L As List(Of Tok), i As Integer) As Integer
        Dim d As Integer = 0
        For j As Integer = i To L.Count - 1
            If L(j).Text = "(" Then d += 1
            If L(j).Text = ")" Then d -= 1 : If d = 0 Then Return j
        Next
        Return L.Count - 1
    End Function
    ''' <summary>First index from i of the word w at the parenthesis depth of i, or -1.</summary>
    Private Shared Function FindTop(L As List(Of Tok), i As Integer, ParamArray w() As String) As Integer
        Dim d As Integer = 0
        For j As Integer = i To L.Count - 1
            If L(j).Text = "(" Then d += 1
            If L(j).Text = ")" Then d -= 1
            If d = 0 AndAlso Is_(L(j), w) Then Return j
        Next
        Return -1
    End Function
    Private Shared Function Join(L As List(Of Tok), a As Integer, b As Integer) As String
        Dim S As New StringBuilder
        For j As Integer = a To b
            S.Append(L(j).Text)
        Next
        Return S.ToString
    End Function

    Public Shared Function Translate(jet As String, extraParams As IList(Of String)) As JetSql
        Dim R As New JetSql
        Dim L As List(Of Tok) = Tokenize(If(jet, ""))
        Dim Named As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim nextSlot As Integer = 0

        ' 1. PARAMETERS clause.
        Dim f As Integer = NextI(L, -1)
        If Is_(At(L, f), "PARAMETERS") Then
            Dim e As Integer = f
            While e < L.Count AndAlso L(e).Text <> ";"
                e += 1
            End While
            Dim decl As String = Join(L, f + 1, Math.Min(e - 1, L.Count - 1))
            For Each part As String In decl.Split(","c)
                Dim w() As String = part.Trim().Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
                Dim nm As String = w(0).Trim("["c, "]"c)
                If Not Named.ContainsKey(nm) Then
                    Named(nm) = nextSlot
                    If w.Length > 1 Then R.SlotTypes(nextSlot) = UCase(w(1).Split("("c)(0))
                    nextSlot += 1
                End If
            Next
            L.RemoveRange(0, Math.Min(e + 1, L.Count))
        End If
        Dim Declared As Boolean = Named.Count > 0
        Dim Extra As New HashSet(Of String)(If(extraParams, New List(Of String)), StringComparer.OrdinalIgnoreCase)

        ' 16. ALTER TABLE t ALTER COLUMN: nothing to do.
        f = NextI(L, -1)
        If Is_(At(L, f), "ALTER") AndAlso FindTop(L, f + 1, "ALTER") > 0 Then
            R.Sql = "SELECT 0 WHERE 0"
            Return R
        End If
        Dim IsDDL As Boolean = Is_(At(L, f), "CREATE", "ALTER")

        Dim i As Integer = 0
        While i < L.Count
            Dim t As Tok = L(i)
            Dim p As Integer = PrevI(L, i), n As Integer = NextI(L, i)
            Select Case t.Kind
                Case TokenKind.Par
                    t.Slot = nextSlot : nextSlot += 1
                Case TokenKind.Word, TokenKind.Brk
                    Dim nm As String = NameOf_(t)
                    Dim qualified As Boolean = At(L, p) IsNot Nothing AndAlso (At(L, p).Text = "." OrElse At(L, p).Text = "!")
                    If Not qualified AndAlso (At(L, n) Is Nothing OrElse (At(L, n).Text <> "." AndAlso At(L, n).Text <> "!" AndAlso At(L, n).Text <> "(")) AndAlso (Named.ContainsKey(nm) OrElse Extra.Contains(nm) OrElse t.Text = "[?]") Then
                        ' 1, 2. A parameter by name.
                        If Not Named.ContainsKey(nm) Then Named(nm) = nextSlot : nextSlot += 1
                        L(i) = New Tok(TokenKind.Par, "?") With {.Slot = Named(nm)}
                    ElseIf t.Kind = TokenKind.Word Then
                        Select Case UCase(t.Text)
                            Case "YES" : t.Text = "1"            ' 8.
                            Case "NO" : If Not IsDDL Then t.Text = "0"
                            Case "@@IDENTITY" : t.Text = "last_insert_rowid()"   ' 10.
                            Case "ISNULL"                        ' 9.
                                If At(L, n) IsNot Nothing AndAlso At(L, n).Text = "(" Then
                                    Dim c As Integer = CloseOf(L, n)
                                    L.Insert(c + 1, New Tok(TokenKind.Sym, " IS NULL)"))
                                    t.Text = "("
                                End If
                            Case "PROCEDURE" : If Is_(At(L, p), "CREATE") Then t.Text = "VIEW"   ' 15.
                            Case "COUNTER", "AUTOINCREMENT" : If IsDDL Then t.Text = "INTEGER PRIMARY KEY AUTOINCREMENT"
                            Case "TEXT", "MEMO", "CHAR", "VARCHAR", "LONGTEXT"    ' 17.
                                If IsDDL Then
                                    Dim e As Integer = i
                                    If At(L, n) IsNot Nothing AndAlso At(L, n).Text = "(" Then e = CloseOf(L, n)
                                    L.Insert(e + 1, New Tok(TokenKind.Ws, " COLLATE NOCASE"))
                                End If
                        End Select
                    End If
                Case TokenKind.Sym
                    Select Case t.Text
                        Case "!" : t.Text = "."                  ' 3.
                        Case "&" : t.Text = "||"                 ' 4.
                        Case "+"                                 ' 5.
                            If (At(L, p) IsNot Nothing AndAlso At(L, p).Kind = TokenKind.Str) OrElse (At(L, n) IsNot Nothing AndAlso At(L, n).Kind = TokenKind.Str) Then t.Text = "||"
                    End Select
            End Select
            i += 1
        End While

        f = NextI(L, -1)
        ' 11. TOP n.
        If Is_(At(L, f), "SELECT") Then
            Dim j As Integer = NextI(L, f)
            If Is_(At(L, j), "DISTINCT") Then j = NextI(L, j)
            If Is_(At(L, j), "TOP") AndAlso At(L, NextI(L, j))?.Kind = TokenKind.Num Then
                Dim nn As Integer = NextI(L, j)
                Dim lim As String = L(nn).Text
                L.RemoveRange(j, nn - j + 1)
                Dim last As Integer = PrevI(L, L.Count)
                If last >= 0 AndAlso L(last).Text = ";" Then L.RemoveAt(last)
                L.Add(New Tok(TokenKind.Ws, " LIMIT " & lim))
            End If
        End If
        ' 18. ORDER BY after UNION: a name is given as the place of the first SELECT's column of that name.
        If Is_(At(L, f), "SELECT") AndAlso FindTop(L, f, "UNION") > 0 Then
            Dim fr As Integer = FindTop(L, f, "FROM")
            Dim ob As Integer = -1, x As Integer = f
            Do
                x = FindTop(L, x + 1, "ORDER")
                If x > 0 Then ob = x
            Loop While x > 0
            If fr > 0 AndAlso ob > 0 Then
                Dim ColNames As New List(Of String)
                Dim d As Integer = 0, last As String = Nothing
                For x = f + 1 To fr
                    If L(x).Text = "(" Then d += 1
                    If L(x).Text = ")" Then d -= 1
                    If x = fr OrElse (d = 0 AndAlso L(x).Text = ",") Then ColNames.Add(last) : last = Nothing
                    If NameOf_(L(x)) IsNot Nothing Then last = NameOf_(L(x))
                Next
                For x = NextI(L, ob) + 1 To L.Count - 1
                    Dim nm As String = NameOf_(L(x))
                    Dim pr As Tok = At(L, PrevI(L, x))
                    If nm IsNot Nothing AndAlso (pr.Text = "," OrElse Is_(pr, "BY")) AndAlso At(L, NextI(L, x))?.Text <> "." Then
                        Dim ix As Integer = ColNames.FindIndex(Function(c) String.Equals(c, nm, StringComparison.OrdinalIgnoreCase))
                        If ix >= 0 Then L(x) = New Tok(TokenKind.Num, CStr(ix + 1))
                    End If
                Next
            End If
        End If
        ' 12. DELETE * FROM.
        If Is_(At(L, f), "DELETE") Then
            Dim fr As Integer = FindTop(L, f + 1, "FROM")
            If fr > 0 Then L.RemoveRange(f + 1, fr - f - 1) : L.Insert(f + 1, New Tok(TokenKind.Ws, " "))
        End If
        If Is_(At(L, f), "UPDATE") Then
            Dim st As Integer = FindTop(L, f + 1, "SET")
            If st > 0 Then
                Dim wh As Integer = FindTop(L, st, "WHERE")
                Dim stop_ As Integer = If(wh < 0, L.Count, wh)
                Dim Target As String = Nothing
                ' 14. SET t.col = ...: each assignment's target loses its table; the first names the
                ' table that is updated.
                Dim d As Integer = 0
                Dim x As Integer = st
                While x < stop_
                    If L(x).Text = "(" Then d += 1
                    If L(x).Text = ")" Then d -= 1
                    If x = st OrElse (d = 0 AndAlso L(x).Text = ",") Then
                        Dim a As Integer = NextI(L, x), b As Integer = NextI(L, a)
                        If a > 0 AndAlso b > 0 AndAlso L(b).Text = "." AndAlso NameOf_(L(a)) IsNot Nothing Then
                            If Target Is Nothing Then Target = NameOf_(L(a))
                            L.RemoveRange(a, b - a + 1)
                            stop_ -= b - a + 1
                        End If
                    End If
                    x += 1
                End While
                ' 13. UPDATE over a join: the updated table's rows are those the join gives.
                Dim jn As Integer = FindTop(L, f + 1, "JOIN")
                st = FindTop(L, f + 1, "SET")
                If jn < 0 OrElse jn > st Then jn = -1
                For x = f + 1 To st - 1
                    If Is_(L(x), "JOIN") Then jn = x
                Next
                If jn > 0 Then
                    If Target Is Nothing Then
                        For x = f + 1 To st - 1
                            If NameOf_(L(x)) IsNot Nothing Then Target = NameOf_(L(x)) : Exit For
                        Next
                    End If
                    ' The join keeps its text with the updated table as J_, matched to it by rowid.
                    Dim NL As New List(Of Tok)
                    NL.Add(New Tok(TokenKind.Word, "UPDATE [" & Target & "] "))
                    wh = FindTop(L, st, "WHERE")
                    Dim endI As Integer = L.Count - 1
                    If L(PrevI(L, L.Count)).Text = ";" Then endI = PrevI(L, L.Count) - 1
                    NL.AddRange(L.GetRange(st, If(wh < 0, endI, wh - 1) - st + 1))
                    NL.Add(New Tok(TokenKind.Word, " FROM "))
                    For x = f + 1 To st - 1
                        Dim t As Tok = L(x)
                        If String.Equals(NameOf_(t), Target, StringComparison.OrdinalIgnoreCase) Then
                            Dim q As Boolean = At(L, NextI(L, x)) IsNot Nothing AndAlso At(L, NextI(L, x)).Text = "."
                            NL.Add(New Tok(TokenKind.Word, If(q, "J_", "(SELECT rowid AS J_rowid, * FROM [" & Target & "]) AS J_")))
                        Else
                            NL.Add(t)
                        End If
                    Next
                    NL.Add(New Tok(TokenKind.Word, " WHERE [" & Target & "].rowid = J_.J_rowid"))
                    If wh > 0 Then
                        NL.Add(New Tok(TokenKind.Word, " AND ("))
                        NL.AddRange(L.GetRange(wh + 1, endI - wh))
                        NL.Add(New Tok(TokenKind.Sym, ")"))
                    End If
                    L = NL
                End If
            End If
        End If

        Dim Out As New StringBuilder
        For Each t As Tok In L
            If t.Kind = TokenKind.Par Then R.Slots.Add(t.Slot)
            Out.Append(t.Text)
        Next
        R.Sql = Out.ToString
        Return R
    End Function
End Class
