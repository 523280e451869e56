' Stands in for the Jet 4.0 OLE DB provider (Microsoft.Jet.Oledb.4.0) behind System.Data.OleDb, which
' Mono does not implement. It declares the OleDb types and System.Data.ConnectionState with only the
' members the program calls, and hands the work on to SQLite through Mono.Data.Sqlite: the Data Source
' (an .mdb name) is a SQLite file at that path. The Jet SQL that SQLite does not take is translated in
' JetSql.vb (each rule is listed at its top).
' - Provider and Mode (e.g. Share Exclusive) are accepted and have no effect.
' - Jet's database password ("Jet OLEDB:Database Password") is accepted and has no effect: the file is
'   not encrypted.
' - Opening a file that does not exist fails, as Jet does; SQLite would create it.
' - The file is kept in SQLite's WAL mode, so that, as with Jet, one connection can write while
'   another still reads.
' - Parameters are bound by position, as OLE DB does; their names are only labels.
' - Values come back as Jet gives them, by the column's declared type: DATETIME a Date, BIT a Boolean,
'   CURRENCY a Decimal, LONG/COUNTER an Integer, TEXT/MEMO a String, NULL DBNull; a computed column
'   (Sum, Max ...) gives a Decimal for a fraction and a Date for a stored date. Values sent are stored
'   as SQLite keeps them: a Date as 'yyyy-MM-dd' text (with ' HH:mm:ss' when it has a time), a Boolean as
'   1 or 0, a Decimal as a number.
Imports Mono.Data.Sqlite

Namespace Global.System.Data
    Public Enum ConnectionState
        Closed = 0
        Open = 1
        Connecting = 2
        Executing = 4
        Fetching = 8
        Broken = 16
    End Enum
End Namespace

Namespace Global.System.Data.OleDb

    Public Class OleDbException
        Inherits Exception
        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OleDbConnectionStringBuilder
        Private ReadOnly m_B As New Global.System.Data.Common.DbConnectionStringBuilder

        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            m_B.ConnectionString = connectionString
        End Sub
        Default Public Property Item(keyword As String) As Object
            Get
                Dim v As Object = Nothing
                If m_B.TryGetValue(keyword, v) Then Return v
                Return ""
            End Get
            Set(value As Object)
                m_B(keyword) = value
            End Set
        End Property
        Public Property Provider As String
            Get
                Return CStr(Item("Provider"))
            End Get
            Set(value As String)
                Item("Provider") = value
            End Set
        End Property
        Public Property DataSource As String
            Get
                Return CStr(Item("Data Source"))
            End Get
            Set(value As String)
                Item("Data Source") = value
            End Set
        End Property
        Public Property ConnectionString As String
            Get
                Return m_B.ConnectionString
            End Get
            Set(value As String)
                m_B.ConnectionString = value
            End Set
        End Property
    End Class

    Public Class OleDbConnection
        Private m_Sqlite As SqliteConnection
        Public Property ConnectionString As String = ""

        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As Global.System.Data.ConnectionState
            Get
                If m_Sqlite Is Nothing Then Return Global.System.Data.ConnectionState.Closed
                Return Global.System.Data.ConnectionState.Open
            End Get
        End Property
        Public ReadOnly Property DataSource As String
            Get
                Return New OleDbConnectionStringBuilder(ConnectionString).DataSource
            End Get
        End Property

        Public Sub Open()
            If m_Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim file As String = LocalPath(DataSource)
            If file = "" OrElse Not IO.File.Exists(file) Then
                Throw New OleDbException("Could not find file '" & DataSource & "'.")
            End If
            ' Jet lets one connection write while another reads; SQLite does so in WAL mode.
            Dim c As New SqliteConnection("Data Source=" & file & ";Version=3;Journal Mode=WAL;Default Timeout=10;")
            Try
                c.Open()
            Catch ex As Exception
                Throw New OleDbException(ex.Message, ex)
            End Try
            m_Sqlite = c
        End Sub

        ''' <summary>
        ''' The commands and readers run on this connection: SQLite closes a file only once they are
        ''' done with, and the code leaves some of them open.
        ''' </summary>
        Friend ReadOnly Running As New List(Of IDisposable)

        Public Sub Close()
            If m_Sqlite IsNot Nothing Then
                For Each R As IDisposable In Running.ToArray()
                    R.Dispose()
                Next
                Running.Clear()
                m_Sqlite.Close()
                m_Sqlite.Dispose()
                m_Sqlite = Nothing
            End If
        End Sub

        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                If m_Sqlite Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
                Return m_Sqlite
            End Get
        End Property

        ''' <summary>
        ''' The code names its files with Windows paths. Backslashes become the system's separator,
        ''' and each part of the path is matched without regard to case, as Windows does.
        ''' </summary>
        Friend Shared Function LocalPath(p As String) As String
            If p Is Nothing Then Return ""
            p = p.Trim()
            If IO.Path.DirectorySeparatorChar = "\"c OrElse p = "" Then Return p
            p = p.Replace("\"c, "/"c)
            If IO.File.Exists(p) Then Return p
            Dim parts() As String = p.Split("/"c)
            Dim cur As String = If(p.StartsWith("/"), "/", ".")
            For i As Integer = 0 To parts.Length - 1
                If parts(i) = "" Then Continue For
                Dim nxt As String = IO.Path.Combine(cur, parts(i))
                If Not IO.File.Exists(nxt) AndAlso Not IO.Directory.Exists(nxt) AndAlso IO.Directory.Exists(cur) Then
                    For Each e As String In IO.Directory.GetFileSystemEntries(cur)
                        If String.Equals(IO.Path.GetFileName(e), parts(i), StringComparison.OrdinalIgnoreCase) Then nxt = e : Exit For
                    Next
                End If
                cur = nxt
            Next
            If p.StartsWith("/") Then Return cur
            Return If(cur.StartsWith("./"), cur.Substring(2), cur)
        End Function
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
        Public Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits ObjectModel.Collection(Of OleDbParameter)
        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, value)
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub
        Public Sub New(cmdText As String)
            CommandText = cmdText
        End Sub
        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return Run(Function(c) New OleDbDataReader(c.ExecuteReader(), c, Connection))
        End Function
        Public Function ExecuteNonQuery() As Integer
            Return Run(Function(c) c.ExecuteNonQuery())
        End Function

        ''' <summary>
        ''' Translates the Jet SQL and runs it. A name that SQLite finds in no table is a parameter
        ''' to Jet, so it is made one and the statement is run again.
        ''' </summary>
        Private Function Run(Of T)(exec As Func(Of SqliteCommand, T)) As T
            If Connection Is Nothing Then Throw New InvalidOperationException("ExecuteReader: Connection property has not been initialized.")
            Dim Extra As New List(Of String)
            Do
                Dim J As JetSql = JetSql.Translate(CommandText, Extra)
                If J.Sql = "" Then Return Nothing
                If J.Slots.Count > 0 AndAlso J.Slots.Max >= Parameters.Count Then
                    Throw New OleDbException("No value given for one or more required parameters.")
                End If
                Dim c As New SqliteCommand(J.Sql, Connection.Sqlite)
                Connection.Running.Add(c)
                For Each s As Integer In J.Slots
                    Dim v As Object = Parameters(s).Value
                    If J.SlotTypes.ContainsKey(s) Then v = JetSql.AsDeclared(v, J.SlotTypes(s))
                    c.Parameters.Add(New SqliteParameter With {.Value = JetSql.ToSqlite(v)})
                Next
                Try
                    Dim Result As T = exec(c)
                    If TypeOf Result Is IDisposable Then Connection.Running.Add(CType(Result, IDisposable)) Else c.Dispose() : Connection.Running.Remove(c)
                    Return Result
                Catch ex As SqliteException
                    c.Dispose() : Connection.Running.Remove(c)
                    Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(ex.Message, "no such column: ([A-Za-z0-9_]+)\s*$")
                    If m.Success AndAlso Not Extra.Contains(m.Groups(1).Value) Then
                        Extra.Add(m.Groups(1).Value)
                    Else
                        Throw New OleDbException(ex.Message, ex)
                    End If
                End Try
            Loop
        End Function
    End Class

    Public Class OleDbDataReader
        Implements IDisposable
        Private ReadOnly m_R As SqliteDataReader
        Private ReadOnly m_Cmd As SqliteCommand
        Private ReadOnly m_Con As OleDbConnection

        Friend Sub New(r As SqliteDataReader, cmd As SqliteCommand, con As OleDbConnection)
            m_R = r
            m_Cmd = cmd
            m_Con = con
        End Sub

        Public Function Read() As Boolean
            Return m_R.Read()
        End Function
        Public Sub Close()
            If m_R.IsClosed Then Exit Sub
            m_R.Close()
            m_Cmd.Dispose()
            m_Con.Running.Remove(m_Cmd)
            m_Con.Running.Remove(Me)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
        Public ReadOnly Property IsClosed As Boolean
            Get
                Return m_R.IsClosed
            End Get
        End Property
        Public ReadOnly Property FieldCount As Integer
            Get
                Return m_R.FieldCount
            End Get
        End Property
        Public Function GetName(i As Integer) As String
            Return m_R.GetName(i)
        End Function
        Public Function GetOrdinal(name As String) As Integer
            Return m_R.GetOrdinal(name)
        End Function
        Default Public ReadOnly Property Item(i As Integer) As Object
            Get
                Return GetValue(i)
            End Get
        End Property
        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property
        Public Function IsDBNull(i As Integer) As Boolean
            Return m_R.IsDBNull(i)
        End Function

        ''' <summary>
        ''' The value as Jet gives it, by the column's declared type.
        ''' </summary>
        Public Function GetValue(i As Integer) As Object
            If m_R.IsDBNull(i) Then Return DBNull.Value
            Dim T As String = UCase(m_R.GetDataTypeName(i))
            Dim v As Object
            Try
                v = m_R.GetValue(i)
            Catch ex As Exception
                v = m_R.GetString(i)
            End Try
            If TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then v = CInt(v)
            ' A value that its column's type cannot hold comes back as it is stored.
            Try
                If T = "" Then
                    ' A computed column (Sum, Max ...): the schema's fractional numbers are all Currency,
                    ' and dates are stored as 'yyyy-MM-dd' text.
                    If TypeOf v Is Double Then Return Math.Round(CDec(v), 4)
                    If TypeOf v Is String AndAlso Text.RegularExpressions.Regex.IsMatch(CStr(v), "^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}(:\d{2})?)?$") Then Return JetSql.ToDate(v)
                End If
                If T.Contains("DATE") OrElse T.Contains("TIME") Then Return JetSql.ToDate(v)
                If T.StartsWith("BIT") OrElse T.StartsWith("BOOL") OrElse T.StartsWith("YESNO") Then Return CBool(v)
                If T.StartsWith("CURRENCY") OrElse T.StartsWith("MONEY") OrElse T.StartsWith("DECIMAL") OrElse T.StartsWith("NUMERIC") Then Return CDec(v)
                If T.StartsWith("DOUBLE") OrElse T.StartsWith("FLOAT") OrElse T.StartsWith("REAL") Then Return CDbl(v)
                If T.StartsWith("TEXT") OrElse T.StartsWith("MEMO") OrElse T.Contains("CHAR") Then Return CStr(v)
            Catch ex As Exception
            End Try
            Return v
        End Function
        Public Function GetBoolean(i As Integer) As Boolean
            Return CBool(GetValue(i))
        End Function
        Public Function GetDateTime(i As Integer) As Date
            Return JetSql.ToDate(GetValue(i))
        End Function
        Public Function GetInt32(i As Integer) As Integer
            Return CInt(GetValue(i))
        End Function
    End Class
End Namespace
