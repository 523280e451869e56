' Collects column names and string values, then turns them into a parameterized OleDb INSERT or
' UPDATE and binds the values. Callers add columns through the Add methods, call BuildStatements
' or BuildStatement2 for SQL text with ? placeholders, then call SetParameters on the command.
' OleDb matches ? placeholders by position, so parameters are bound in the same array order the
' SQL was built from. _Names and _Values grow together, and in update mode the ID value is bound
' last to fill the WHERE placeholder.
Imports System.Data.OleDb
Friend Class SQLBuilder
    Private _TableName As String
    Public Property TableName() As String
        Get
            TableName = _TableName
        End Get
        Set(ByVal Value As String)
            _TableName = Value
        End Set
    End Property
    ''' <summary>
    ''' Column used in the UPDATE's WHERE clause, e.g. "Id" gives "WHERE Id=?".
    ''' </summary>
    Private _IDName As String = ""
    Public Property IDName() As String
        Get
            IDName = _IDName
        End Get
        Set(ByVal Value As String)
            _IDName = Value
        End Set
    End Property
    ''' <summary>
    ''' Bound as the final parameter, and only in update mode.
    ''' </summary>
    Private _IDValue As String = ""
    Public Property IDValue() As String
        Get
            IDValue = _IDValue
        End Get
        Set(ByVal Value As String)
            _IDValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing means no column has been added yet; once set, it always has the same length as
    ''' _Values.
    ''' </summary>
    Private _Names() As String = Nothing
    Private _Values() As String
    Private _IsInsert As Boolean = True
    Public Property IsInsert() As Boolean
        Get
            IsInsert = _IsInsert
        End Get
        Set(ByVal Value As Boolean)
            _IsInsert = Value
        End Set
    End Property
    ''' <summary>
    ''' Inverse view of the same flag, so setting IsUpdate True turns insert mode off.
    ''' </summary>
    Public Property IsUpdate() As Boolean
        Get
            IsUpdate = Not _IsInsert
        End Get
        Set(ByVal Value As Boolean)
            _IsInsert = Not Value
        End Set
    End Property
    ''' <summary>
    ''' Returns "" for an index outside the stored range instead of throwing.
    ''' </summary>
    Default ReadOnly Property Name(ByVal i As Integer) As Object
        Get
            If _Names Is Nothing OrElse i < 0 OrElse i > UBound(_Names) Then
                Name = ""
            Else
                Name = _Names(i)
            End If
        End Get
    End Property
    ReadOnly Property Value(ByVal i As Integer) As Object
        Get
            If _Values Is Nothing OrElse i < 0 OrElse i > UBound(_Values) Then
                Value = ""
            Else
                Value = _Values(i)
            End If
        End Get
    End Property
    ReadOnly Property Count() As Integer
        Get
            If _Names Is Nothing Then
                Count = 0
            Else
                Count = UBound(_Names) + 1
            End If
        End Get
    End Property
    ''' <summary>
    ''' Does nothing unless Touched, so unchanged fields stay out of the statement; otherwise both
    ''' arrays grow by one slot at index UBound+1.
    ''' </summary>
    Public Sub Add(ByVal N As String, ByVal V As String, ByVal Touched As Boolean)
        If Touched Then
            Dim i As Integer = 0
            If Not _Names Is Nothing Then i = UBound(_Names) + 1
            ReDim Preserve _Names(i), _Values(i)
            _Names(i) = N
            _Values(i) = V
        End If
    End Sub
    Public Sub AddB(ByVal N As String, ByVal V As String, ByVal Touched As Boolean)
        If Touched Then
            Dim i As Integer = 0
            If Not _Names Is Nothing Then i = UBound(_Names) + 1
            ReDim Preserve _Names(i), _Values(i)
            _Names(i) = N
            ' The result of SToB for V decides whether "1" or "0" is stored.
            If SToB(V) Then
                _Values(i) = "1"
            Else
                _Values(i) = "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' An empty V stays "", which SetParameters binds as DBNull; any other value becomes "Y" or
    ''' "N".
    ''' </summary>
    Public Sub AddB2(ByVal N As String, ByVal V As String, ByVal Touched As Boolean)
        If Touched Then
            Dim i As Integer = 0
            If Not _Names Is Nothing Then i = UBound(_Names) + 1
            ReDim Preserve _Names(i), _Values(i)
            _Names(i) = N
            If V = "" Then
                _Values(i) = ""
            ElseIf SToB(V) Then
                _Values(i) = "Y"
            Else
                _Values(i) = "N"
            End If
        End If
    End Sub
    Public Sub AddB(ByVal N As String, ByVal V As Boolean, ByVal Touched As Boolean)
        If Touched Then
            Dim i As Integer = 0
            If Not _Names Is Nothing Then i = UBound(_Names) + 1
            ReDim Preserve _Names(i), _Values(i)
            _Names(i) = N
            If V Then
                _Values(i) = "1"
            Else
                _Values(i) = "0"
            End If
        End If
    End Sub
    Public Sub AddD(ByVal N As String, ByVal V As String, ByVal Touched As Boolean)
        If Touched Then
            Dim i As Integer = 0
            If Not _Names Is Nothing Then i = UBound(_Names) + 1
            ReDim Preserve _Names(i), _Values(i)
            _Names(i) = N
            ' Text that is not a date is stored as the "<NULL>" marker; a valid date is
            ' reformatted year-month-day with any time part dropped.
            If IsDate(V) Then
                _Values(i) = Format(CDate(V), "yyyy-MM-dd")
            Else
                _Values(i) = "<NULL>"
            End If
        End If
    End Sub
    Public Sub AddTS(ByVal N As String, ByVal V As String, ByVal Touched As Boolean)
        If Touched Then
            Dim i As Integer = 0
            If Not _Names Is Nothing Then i = UBound(_Names) + 1
            ReDim Preserve _Names(i), _Values(i)
            _Names(i) = N
            If IsDate(V) Then
                ' Keeps hours and minutes but not seconds.
                _Values(i) = Format(CDate(V), "yyyy-MM-dd HH:mm")
            Else
                _Values(i) = "<NULL>"
            End If
        End If
    End Sub
    Public Sub AddN(ByVal N As String, ByVal V As String, ByVal Touched As Boolean)
        If Touched Then
            Dim i As Integer = 0
            If Not _Names Is Nothing Then i = UBound(_Names) + 1
            ReDim Preserve _Names(i), _Values(i)
            _Names(i) = N
            ' The value is kept exactly as given, e.g. "12.5" stays "12.5"; "abc" or "" becomes
            ' "<NULL>".
            If IsNumeric(V) And V <> "" Then
                _Values(i) = V
            Else
                _Values(i) = "<NULL>"
            End If
        End If
    End Sub
    ''' <summary>
    ''' True once any Add call has stored a column, even one with an empty name.
    ''' </summary>
    ReadOnly Property CanExecute() As Boolean
        Get
            If Not _Names Is Nothing Then
                CanExecute = True
            Else
                CanExecute = False
            End If
        End Get
    End Property
    ''' <summary>
    ''' With table T, columns A and B and ID column Id, insert mode gives "INSERT INTO T(A, B)
    ''' VALUES(?, ?)" and update mode gives "UPDATE T SET A=?, B=? WHERE Id=?".
    ''' </summary>
    Public Function BuildStatements() As String
        BuildStatements = ""

        If _Names Is Nothing Then Exit Function

        If _IsInsert Then
            ' Build an INSERT
            Dim N, V As String
            N = ""
            V = ""
            For i As Integer = 0 To UBound(_Names)
                ' Columns with an empty name are skipped, and the separator is added only after
                ' the first kept column.
                If _Names(i) <> "" Then
                    If N <> "" Then
                        N = N & ", "
                        V = V & ", "
                    End If
                    N = N & _Names(i)
                    V = V & "?"
                End If
            Next
            BuildStatements = "INSERT INTO " & _TableName & "(" & N & ") VALUES(" & V & ")"
        Else
            ' Build an UPDATE
            Dim V As String
            V = ""
            For i As Integer = 0 To UBound(_Names)
                If _Names(i) <> "" Then
                    If V <> "" Then V = V & ", "
                    V = V & _Names(i) & "=?"
                End If
            Next
            BuildStatements = "UPDATE " & _TableName & " SET " & V & " WHERE " & _IDName & "=?"
        End If
    End Function
    ''' <summary>
    ''' Same as BuildStatements, except that insert column names are wrapped in brackets; the UPDATE
    ''' branch leaves them unbracketed.
    ''' </summary>
    Public Function BuildStatement2() As String
        Dim V As String
        BuildStatement2 = ""

        If _Names Is Nothing Then Exit Function

        If _IsInsert Then
            ' Build an INSERT
            Dim N As String
            N = ""
            V = ""
            For i As Integer = 0 To UBound(_Names)
                If _Names(i) <> "" Then
                    If N <> "" Then
                        N = N & ", "
                        V = V & ", "
                    End If
                    N = N & "[" & _Names(i) & "]"
                    V = V & "?"
                End If
            Next
            BuildStatement2 = "INSERT INTO " & _TableName & "(" & N & ") VALUES(" & V & ")"
        Else
            ' Build an UPDATE
            V = ""
            For i As Integer = 0 To UBound(_Names)
                If _Names(i) <> "" Then
                    If V <> "" Then V = V & ", "
                    V = V & _Names(i) & "=?"
                End If
            Next
            BuildStatement2 = "UPDATE " & _TableName & " SET " & V & " WHERE " & _IDName & "=?"
        End If
    End Function
    ''' <summary>
    ''' Binds values in array order so they line up with the placeholders produced by the builders.
    ''' </summary>
    Public Sub SetParameters(ByRef Cmd As OleDbCommand)
        If _Names Is Nothing Then Exit Sub
        For i As Integer = 0 To UBound(_Names)
            ' The "<NULL>" marker and empty strings both become DBNull; a null with an empty name
            ' is skipped, just as the builders skip that column.
            If _Values(i) = "<NULL>" Or _Values(i) = "" Then
                If _Names(i) <> "" Then Cmd.Parameters.AddWithValue("[" & _Names(i) & "]", DBNull.Value)
            Else
                AddParam(Cmd, _Names(i), _Values(i))
            End If
        Next i

        ' Added after all column values because the WHERE placeholder comes last in the UPDATE
        ' text.
        If Not _IsInsert Then AddParam(Cmd, _IDName, _IDValue)
    End Sub
    ''' <summary>
    ''' The bracketed name is only a label, because OleDb places parameters by position.
    ''' </summary>
    Private Sub AddParam(ByRef Cmd As OleDbCommand, ByVal N As String, ByVal V As String)
        If N <> "" Then
            Cmd.Parameters.AddWithValue("[" & N & "]", V)
        Else
            ' With an empty name, no parameter is added and the value is shown in a message box
            ' instead.
            MsgBox(V)
        End If
    End Sub

End Class
