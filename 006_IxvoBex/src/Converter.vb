' Upgrades a Jet payroll database to the current schema version, and reads the settings that say
' where that database is. Every path is built from the DataFiles root. The UserSettings XML under
' that root decides whether the standard database under Settings\Database is used or an
' alternative path. Begin or BeginDBOnly calls ConvertDBOnly, which checks the preconditions and
' picks the target. UpgradeDB then opens the target over OLE DB, reads the highest number in the
' Version table, runs each numbered step from there in order, and writes the final number back.
' Small OLE DB helpers build positional parameterised commands and null-safe reads, and a splash
' form shows optional progress.
Imports System.Xml
Imports System.Data.OleDb

Public Class Converter
    ''' <summary>
    ''' Jet database password; BuildConStr adds it to the connection string only when it is not
    ''' empty.
    ''' </summary>
    Protected m_Password As String
    ''' <summary>
    ''' Progress form, created by _ShowPB, updated by _IncPB and released by _ClosePB; it is Nothing
    ''' while no progress is shown.
    ''' </summary>
    Protected SS As SplashScreen1
    Protected m_TestMode As Boolean
    ''' <summary>
    ''' Root folder for every derived path; ConvertDBOnly refuses to run while it is empty.
    ''' </summary>
    Protected m_DataFiles As String
    ''' <summary>
    ''' Record of one submission's identifiers, timestamp and file names, all kept as strings.
    ''' </summary>
    Protected Class Submission
        Public SubID As String
        Public Type As String
        Public TimeStamp As String
        Public FileName As String
        Public RecFileName As String
    End Class
    Protected Class YearEnds
        Public TYED As String
    End Class
    Public Property Password As String
        Get
            Return m_Password
        End Get
        Set(value As String)
            m_Password = value
        End Set
    End Property
    Public Property DataFiles As String
        Get
            Return m_DataFiles
        End Get
        Set(value As String)
            m_DataFiles = value
        End Set
    End Property
    Public Property TestMode As Boolean
        Get
            Return m_TestMode
        End Get
        Set(value As Boolean)
            m_TestMode = value
        End Set
    End Property
    ''' <summary>
    ''' A backslash is added only when the root is non-empty and lacks one, so C:\Data gives
    ''' C:\Data\Settings\xml\UserSettings.xml, and an empty root gives the relative path
    ''' Settings\xml\UserSettings.xml.
    ''' </summary>
    Protected ReadOnly Property UserSettingsFile As String
        Get
            Dim fle As String = m_DataFiles
            If fle <> "" And Not (fle.EndsWith("\")) Then fle &= "\"
            fle &= "Settings\xml\UserSettings.xml"
            UserSettingsFile = fle
        End Get
    End Property
    ''' <summary>
    ''' Database used when the settings choose the standard location; it is joined to the root the
    ''' same way as UserSettingsFile.
    ''' </summary>
    Protected ReadOnly Property DefaultDB As String
        Get
            Dim fle As String = m_DataFiles
            If fle <> "" And Not (fle.EndsWith("\")) Then fle &= "\"
            fle &= "Settings\Database\Payrolls.mdb"
            DefaultDB = fle
        End Get
    End Property
    ''' <summary>
    ''' Template that UpgradeDB copies when the target database file does not exist.
    ''' </summary>
    Protected ReadOnly Property BlankDB As String
        Get
            Dim fle As String = m_DataFiles
            If fle <> "" And Not (fle.EndsWith("\")) Then fle &= "\"
            fle &= "Settings\Database\Blank Payrolls.mdb"
            BlankDB = fle
        End Get
    End Property
    Protected ReadOnly Property DocsFolder As String
        Get
            Dim R As String = m_DataFiles
            Dim fle As String
            If R <> "" And Not (R.EndsWith("\")) Then R &= "\"

            ' A DOCS folder given in the settings takes priority over UserDocs under the root;
            ' either way the result ends in a backslash, so callers can append names directly.
            fle = UserSetting("HSDRTI/Folders/DOCS")
            If fle = "" Then fle = R & "UserDocs"
            If Right(fle, 1) <> "\" Then fle &= "\"
            DocsFolder = fle
        End Get
    End Property
    ''' <summary>
    ''' Reading this property creates the Submission History folder if it is missing, so even a read
    ''' changes the disk.
    ''' </summary>
    Protected ReadOnly Property SubHistFolder As String
        Get
            Dim R As String = DocsFolder & "Submission History"
            If Not My.Computer.FileSystem.DirectoryExists(R) Then My.Computer.FileSystem.CreateDirectory(R)
            Return R & "\"
        End Get
    End Property
    ''' <summary>
    ''' Default property: each read reloads the settings file and evaluates P as an XPath, so it
    ''' throws when the file is absent. An attribute node gives its value, any other node gives its
    ''' InnerText, and a path that matches nothing gives an empty string.
    ''' </summary>
    Protected Default ReadOnly Property UserSetting(P As String) As String
        Get
            Dim Doc As New XmlDocument
            Dim Ret As String = ""
            Doc.Load(UserSettingsFile)
            Dim Nd As XmlNode = Doc.SelectSingleNode(P)
            If Not Nd Is Nothing Then
                If Nd.NodeType = XmlNodeType.Attribute Then
                    Ret = Nd.Value
                Else
                    Ret = Nd.InnerText
                End If
            End If
            UserSetting = Ret
        End Get
    End Property

    ''' <summary>
    ''' Reading this also goes through SubHistFolder, so the history folder is created on demand.
    ''' </summary>
    Protected ReadOnly Property DataFile As String
        Get
            DataFile = SubHistFolder & "SubData.xml"
        End Get
    End Property

    ''' <summary>
    ''' Reports which payroll database the settings select. The defaults, Std and an empty path, are
    ''' kept when the file or the Payroll element is missing. A Type attribute of A, ALT or
    ''' ALTERNATIVE in any case gives Alt; any other value, or no attribute, gives Std. P takes the
    ''' element text even when Type is Std.
    ''' </summary>
    Protected Sub GetAltPayRollLoc(ByRef Type As String, ByRef P As String)
        Type = "Std" : P = ""
        ' Dir returns an empty string when no file matches, so a missing settings file skips the
        ' load instead of throwing.
        If Dir(UserSettingsFile) <> "" Then
            Dim Doc As New XmlDocument, Nd As XmlNode, NdAT As XmlNode
            Doc.Load(UserSettingsFile)
            Nd = Doc.SelectSingleNode("HSDRTI/Locations/Payroll")
            If Not Nd Is Nothing Then
                NdAT = Nd.SelectSingleNode("@Type")
                If Not NdAT Is Nothing Then
                    Select Case UCase(NdAT.Value)
                        Case "A", "ALT", "ALTERNATIVE" : Type = "Alt"
                        Case Else : Type = "Std"
                    End Select
                End If
                P = Nd.InnerText
                NdAT = Nothing
            End If
            Nd = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Writes the location back. GetNode and GetAttribute create the Payroll element and its Type
    ''' attribute when they are absent, and then the whole file is saved. Type is stored exactly as
    ''' passed; GetAltPayRollLoc upper-cases it when reading, so Alt and ALT both read back as Alt.
    ''' </summary>
    Protected Sub SetAltPayRollLoc(ByRef Type As String, ByRef P As String)
        Dim Doc As New XmlDocument, Nd As XmlNode, NdAT As XmlNode
        Doc.Load(UserSettingsFile)
        Nd = GetNode(Doc, "HSDRTI/Locations/Payroll")
        NdAT = GetAttribute(Nd, "@Type")
        Nd.InnerText = P
        NdAT.Value = Type
        Doc.Save(UserSettingsFile)
        Nd = Nothing
        Doc = Nothing
    End Sub

    Protected Function GetAttribute(ByVal Nd As XmlNode, ByVal N As String) As XmlNode
        Dim A As XmlAttribute = Nd.SelectSingleNode(N)
        If A Is Nothing Then
            A = Nd.OwnerDocument.CreateAttribute(N.Replace("@", ""))
            Nd.Attributes.Append(A)
        End If
        Return A
    End Function
    ''' <summary>
    ''' Returns the element at the slash-separated path N, creating any missing elements along it.
    ''' Example: with HSDRTI as root and no Locations child, HSDRTI/Locations/Payroll finds HSDRTI,
    ''' creates Locations under it, then Payroll under Locations. The first segment is looked up
    ''' from the document itself, so it must name the existing root element; XmlDocument refuses a
    ''' second top-level element.
    ''' </summary>
    Protected Function GetNode(ByRef Doc As XmlDocument, ByRef N As String) As XmlElement
        Dim Nd As XmlElement = Nothing
        Dim NdSrch As XmlElement = Nothing
        GetNode = Nothing
        Nd = Doc.SelectSingleNode(N)
        If Nd Is Nothing Then
            Dim S() As String = Split(N, "/")
            Dim I As Integer
            ' NdSrch holds the element found or created for the previous segment; Nothing means
            ' the walk is still at document level.
            For I = 0 To UBound(S)
                If NdSrch Is Nothing Then
                    Nd = Doc.SelectSingleNode(S(I))
                    If Nd Is Nothing Then
                        Nd = Doc.CreateElement(S(I))
                        Doc.AppendChild(Nd)
                    End If
                Else
                    Nd = NdSrch.SelectSingleNode(S(I))
                    If Nd Is Nothing Then
                        Nd = Doc.CreateElement(S(I))
                        NdSrch.AppendChild(Nd)
                    End If
                End If
                NdSrch = Nd
            Next
            NdSrch = Nothing
        End If
        GetNode = Nd
    End Function
    ''' <summary>
    ''' Returns the InnerText of the first node matching N, or an empty string when nothing matches.
    ''' </summary>
    Protected Function GetValue(ByRef D As XmlDocument, ByRef N As String) As String
        Dim Nd As XmlNode = D.SelectSingleNode(N)
        GetValue = ""
        If Not Nd Is Nothing Then GetValue = Nd.InnerText
        Nd = Nothing
    End Function
    ''' <summary>
    ''' Makes the same choice as ConvertDBOnly: Std maps to DefaultDB and Alt maps to the path
    ''' stored in the settings.
    ''' </summary>
    Protected ReadOnly Property PayrollsFile As String
        Get
            Dim Type As String = "", P As String = ""
            GetAltPayRollLoc(Type, P)
            If UCase(Type) = "STD" Then
                PayrollsFile = DefaultDB
            Else
                PayrollsFile = P
            End If
        End Get
    End Property

    Public Sub New()
        m_Password = ""
        m_DataFiles = ""
        m_TestMode = False
    End Sub
    ''' <summary>
    ''' Sets all three values at once, for callers that do not use the properties.
    ''' </summary>
    Public Sub New(f_DataFiles As String, f_TestMode As Boolean, f_password As String)
        m_DataFiles = f_DataFiles
        m_TestMode = f_TestMode
        m_Password = f_password
    End Sub
    ''' <summary>
    ''' Runs the upgrade and turns every exception into a message box; the result is True only when
    ''' ConvertDBOnly completes.
    ''' </summary>
    Public Function BeginDBOnly() As Boolean
        BeginDBOnly = False
        Try
            ConvertDBOnly()
            BeginDBOnly = True
        Catch x As InvalidVersion
            MsgBox(x.Message, vbExclamation, "Invalid Version")
            BeginDBOnly = False
        Catch ex As Exception
            Dim MS As String = ex.Message
            ' This Jet message is replaced with a plainer hint about write access; the comparison
            ' ignores case.
            If UCase(MS) = UCase("operation must use an updateable query.") Then
                MS = "Please make sure that you have write to your data file."
            End If
            MsgBox(MS, MsgBoxStyle.Exclamation, "Error Upgrading Datafile")
            BeginDBOnly = False
        End Try
    End Function
    ''' <summary>
    ''' Entry point; it currently does the database upgrade only.
    ''' </summary>
    Public Function Begin() As Boolean
        Return BeginDBOnly()
    End Function

    ''' <summary>
    ''' Checks that the root is set and the settings file exists, then upgrades the database the
    ''' settings point to. GetAltPayRollLoc only ever yields Std or Alt, so exactly one branch runs.
    ''' </summary>
    Protected Sub ConvertDBOnly()
        If m_DataFiles = "" Then Throw New Exception("The data files location has not been set.")
        If Not My.Computer.FileSystem.FileExists(UserSettingsFile) Then Throw New Exception("The Users Settings File is missing.")
        Dim Type As String = "", P As String = ""
        GetAltPayRollLoc(Type, P)
        Select Case UCase(Type)
            Case "STD" : UpgradeDB(DefaultDB)
            Case "ALT" : UpgradeDB(P)
        End Select
    End Sub

    ''' <summary>
    ''' Reads the highest Number in Version. An empty table gives a NULL maximum, which GetLong
    ''' turns into 0, so a database with no version row runs every step from Vers0to1.
    ''' </summary>
    Protected Function GetVersion(Con As OleDbConnection) As Long
        Dim R As OleDbDataReader
        GetVersion = 0
        R = GetRecordset(Con, "SELECT MAX(Number) AS Vers FROM Version;")
        If R.Read Then GetVersion = GetLong(R, "Vers")
        R.Close()
    End Function
    ''' <summary>
    ''' Sets Number on every row of Version. OLE DB binds ? placeholders by position, so the name
    ''' Vers is only a label. If the table has no rows, nothing is stored and GetVersion returns 0
    ''' on the next run.
    ''' </summary>
    Protected Sub SetVersion(Con As OleDbConnection, v As Long)
        GetCommand(Con, "UPDATE Version SET [Number]=?;", "Vers", v).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Builds a Jet 4.0 connection string. The password is included only when one is set, and SE
    ''' requests exclusive sharing; UpgradeDB passes False.
    ''' </summary>
    Protected Function BuildConStr(pth As String, SE As Boolean) As String
        Dim CB As New OleDbConnectionStringBuilder

        CB.DataSource = pth
        CB.Provider = "Microsoft.Jet.Oledb.4.0"

        If m_Password <> "" Then CB("Jet OLEDB:Database Password") = m_Password
        If SE Then CB("Mode") = "Share Exclusive"

        BuildConStr = CB.ConnectionString

        CB = Nothing
    End Function
    ''' <summary>
    ''' ParamArray front end, so callers can list name/value pairs inline; the array is passed on
    ''' unchanged.
    ''' </summary>
    Protected Function GetCommand(Con As OleDbConnection, Q As String, ParamArray P() As Object) As OleDbCommand
        Return GetCommandA(Con, Q, P)
    End Function
    ''' <summary>
    ''' P holds name/value pairs. Example: a,1,b,2 gives D=3, so I=0 adds a=1 and I=2 adds b=2. With
    ''' three items D=2, and the unpaired last item is skipped by the I &lt; D test. The pairs must
    ''' follow the order of the ? placeholders, because OLE DB binds by position.
    ''' </summary>
    Protected Function GetCommandA(Con As OleDbConnection, Q As String, ByVal P() As Object) As OleDbCommand
        Dim Cmd As OleDbCommand
        Cmd = New OleDbCommand(Q, Con)
        If Not P Is Nothing Then
            If UBound(P) >= 0 Then
                Dim I As Integer, D As Integer = UBound(P)
                For I = 0 To D Step 2
                    If I < D Then Cmd.Parameters.AddWithValue(P(I), P(I + 1))
                Next
            End If
        End If
        GetCommandA = Cmd
        Cmd = Nothing
    End Function
    ''' <summary>
    ''' The returned reader occupies the connection until the caller closes it, as GetVersion does.
    ''' </summary>
    Protected Function GetRecordset(Con As OleDbConnection, Q As String, ParamArray P() As Object) As OleDbDataReader
        Return GetCommandA(Con, Q, P).ExecuteReader
    End Function
    ''' <summary>
    ''' DBNull gives an empty string; any other value goes through VB's implicit conversion to
    ''' String.
    ''' </summary>
    Protected Function GetString(DR As OleDbDataReader, Nm As String) As String
        Dim I As Integer
        GetString = ""
        I = DR.GetOrdinal(Nm)
        If Not DR.IsDBNull(I) Then GetString = DR.Item(I)
    End Function
    Protected Function GetBoolean(DR As OleDbDataReader, Nm As String) As Boolean
        Dim I As Integer
        GetBoolean = False
        I = DR.GetOrdinal(Nm)
        If Not DR.IsDBNull(I) Then GetBoolean = DR.GetBoolean(I)
    End Function
    ''' <summary>
    ''' DBNull gives 0; any other value is converted to Long by late-bound conversion, so a
    ''' non-numeric column would throw here.
    ''' </summary>
    Protected Function GetLong(DR As OleDbDataReader, Nm As String) As Long
        Dim I As Integer
        GetLong = 0
        I = DR.GetOrdinal(Nm)
        If Not DR.IsDBNull(I) Then GetLong = DR(I)
    End Function

    Protected Sub Execute(Con As OleDbConnection, Q As String, ParamArray P() As Object)
        GetCommandA(Con, Q, P).ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Every error is discarded. This lets the schema steps run against a database that already has
    ''' the column, table or query, but a statement that fails for another reason also leaves no
    ''' trace.
    ''' </summary>
    Protected Sub ExecuteNoErr(Con As OleDbConnection, Q As String, ParamArray P() As Object)
        Try
            GetCommandA(Con, Q, P).ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Upgrades whichever database PayrollsFile selects from the settings.
    ''' </summary>
    Protected Sub UpgradeDB()
        UpgradeDB(PayrollsFile)
    End Sub
    Protected Sub UpgradeDB(Dest As String)
        Dim Con As OleDbConnection = Nothing

        Try
            ' A missing target is seeded from the blank template. If the template is missing too,
            ' the Open below fails and the error propagates.
            If Not My.Computer.FileSystem.FileExists(Dest) Then
                If My.Computer.FileSystem.FileExists(BlankDB) Then
                    My.Computer.FileSystem.CopyFile(BlankDB, Dest)
                End If
            End If

            Con = New OleDbConnection

            Con.ConnectionString = BuildConStr(Dest, False)

            Con.Open()

            Dim Vers As Long

            Vers = GetVersion(Con)

            ' Each step sets Vers to the next number, so the Ifs that follow run in the same pass.
            ' Example: a file at 17 runs UpdateStatPayts, then 18to19, 19to20 and 20to21, and 21
            ' is stored. A file at 21 or above runs no step, and its own number is written back.
            ' New steps must be appended below in sequence.
            If Vers = 0 Then : Vers0to1(Con) : Vers = 1 : End If
            If Vers = 1 Then : Vers1to2(Con) : Vers = 2 : End If
            If Vers = 2 Then : Vers2to3(Con) : Vers = 3 : End If
            If Vers = 3 Then : Vers3to4(Con) : Vers = 4 : End If
            If Vers = 4 Then : Vers4to5(Con) : Vers = 5 : End If
            If Vers = 5 Then : Vers5to6(Con) : Vers = 6 : End If
            If Vers = 6 Then : Vers6to7(Con) : Vers = 7 : End If
            If Vers = 7 Then : Vers7to8(Con) : Vers = 8 : End If
            If Vers = 8 Then : Vers8to9(Con) : Vers = 9 : End If
            If Vers = 9 Then : Vers9to10(Con) : Vers = 10 : End If
            If Vers = 10 Then : Vers10to11(Con) : Vers = 11 : End If
            If Vers = 11 Then : Vers11to12(Con) : Vers = 12 : End If
            If Vers = 12 Then : Vers12to13(Con) : Vers = 13 : End If
            If Vers = 13 Then : Vers13to14(Con) : Vers = 14 : End If
            If Vers = 14 Then : Vers14to15(Con) : Vers = 15 : End If
            If Vers = 15 Then : Vers15to16(Con) : Vers = 16 : End If
            If Vers = 16 Then : Vers16to17(Con) : Vers = 17 : End If
            ' Step 17 to 18 changes data, not schema. Its rate lookups are not wrapped by
            ' ExecuteNoErr, so anything they throw ends the upgrade before SetVersion, and the
            ' next run restarts from the stored number.
            If Vers = 17 Then : UpdateStatPayts(Con) : Vers = 18 : End If
            If Vers = 18 Then : Vers18to19(Con) : Vers = 19 : End If
            If Vers = 19 Then : Vers19to20(Con) : Vers = 20 : End If
            If Vers = 20 Then : Vers20to21(Con) : Vers = 21 : End If
            ' The number is written only after every step has run. The steps are not in a
            ' transaction, so a run that throws keeps its earlier changes but leaves the old
            ' number.
            SetVersion(Con, Vers)

            Con.Close()

        Catch ex As Exception
            ' Closes the connection before rethrowing, so BeginDBOnly reports the error without
            ' the file still being held open.
            If Not Con Is Nothing Then
                If Con.State <> ConnectionState.Closed Then Con.Close()
                Con = Nothing
            End If
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each VersXtoY step runs its statements through ExecuteNoErr, so rerunning a step on a
    ''' database that already has its changes is tolerated.
    ''' </summary>
    Protected Sub Vers0to1(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Submissions ADD COLUMN doNotRequestResp BIT")
    End Sub
    Protected Sub Vers1to2(Con As OleDbConnection)
        ' In Jet SQL, CREATE PROCEDURE stores a saved query; this one and the next sum EmrConts
        ' and EmeConts per paymentID, over the live and the archive view.
        ExecuteNoErr(Con, "CREATE PROCEDURE q_SumNIContsForPayment AS SELECT NILettersV.paymentID, Sum(NILettersV.EmrConts) AS SumOfEmrConts, Sum(NILettersV.EmeConts) AS SumOfEmeConts FROM NILettersV GROUP BY NILettersV.paymentID;")
        ExecuteNoErr(Con, "CREATE PROCEDURE q_SumNIContsForPaymentArchive AS SELECT ArcNILettersV.paymentID, Sum(ArcNILettersV.EmrConts) AS SumOfEmrConts, Sum(ArcNILettersV.EmeConts) AS SumOfEmeConts FROM ArcNILettersV GROUP BY ArcNILettersV.paymentID;")
    End Sub
    Protected Sub Vers2to3(Con As OleDbConnection)
        ' Adds SubmissionArchiveDate to Version, then creates ArcSubmissions with subID as a LONG
        ' primary key.
        ExecuteNoErr(Con, "ALTER TABLE Version ADD COLUMN SubmissionArchiveDate DATETIME;")

        ExecuteNoErr(Con, "CREATE TABLE ArcSubmissions([subID] LONG PRIMARY KEY, [SubmissionType] TEXT(50), [SenderID] TEXT(50), [TimeStamp] DATETIME, [xmlFile] MEMO, [IRmark] TEXT(255), [Status] TEXT(50), [ClassString] TEXT(50), [documentRef] TEXT(50), [CorrelationID] TEXT(255), [RecFile] MEMO, [ErrorFile] MEMO, [MinDate] DATETIME, [MaxDate] DATETIME, [SubToServer] BIT, [TestServer] BIT, [TestInLive] BIT, [doNotRequestResp] BIT)") 'Change type of INteger to LONG
    End Sub
    Protected Sub Vers3to4(Con As OleDbConnection)
        ' Adds slPlanType to the three payment tables, then copies each employee's value onto
        ' their existing Payments rows; ArcPayments and DeletedPayments rows keep NULL.
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN slPlanType TEXT(50);")
        ExecuteNoErr(Con, "ALTER TABLE Arcpayments ADD COLUMN slPlanType TEXT(50);")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN slPlanType TEXT(50);")

        ExecuteNoErr(Con, "UPDATE payments INNER JOIN employees ON payments.employeeID = employees.employeeID SET payments.slPlanType = [employees].[slPlanType];")
    End Sub
    Protected Sub Vers4to5(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Employees ADD COLUMN ExternalEmployeeRef TEXT(50);")
        ExecuteNoErr(Con, "ALTER TABLE ArcEmployees ADD COLUMN ExternalEmployeeRef TEXT(50);")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN ExternalPaymentRef TEXT(50);")
        ExecuteNoErr(Con, "ALTER TABLE Arcpayments ADD COLUMN ExternalPaymentRef TEXT(50);")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN ExternalPaymentRef TEXT(50);")
    End Sub
    Protected Sub Vers5to6(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE ArcP32s ADD COLUMN EmpAllow CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE P32s ADD COLUMN EmpAllow CURRENCY;")
    End Sub

    Protected Sub Vers6to7(Con As OleDbConnection)
        ' Adds a variant of the archive query that also groups by arcID; the query from Vers1to2
        ' stays in place.
        ExecuteNoErr(Con, "CREATE PROCEDURE q_SumNIContsForPaymentArchiveNew AS SELECT ArcNILettersV.arcID, ArcNILettersV.paymentID, Sum(ArcNILettersV.EmrConts) AS SumOfEmrConts, Sum(ArcNILettersV.EmeConts) AS SumOfEmeConts FROM ArcNILettersV GROUP BY ArcNILettersV.arcID, ArcNILettersV.paymentID;")
    End Sub

    Protected Sub Vers7to8(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Employees ADD COLUMN PostGradLoan BIT;")
        ExecuteNoErr(Con, "ALTER TABLE Employees ADD COLUMN StrPostGradLoan BIT;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN PostGradLoan CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN PostGradLoanYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcEmployees ADD COLUMN PostGradLoan BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcEmployees ADD COLUMN StrPostGradLoan BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN PostGradLoan CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN PostGradLoanYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN PostGradLoan CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN PostGradLoanYTD CURRENCY;")
    End Sub
    Protected Sub Vers8to9(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE P60s ADD COLUMN PGLoan CURRENCY;")
    End Sub

    Protected Sub Vers9to10(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN OGrossPH CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN OGrossPHAlt CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN OGrossPH CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN OGrossPHAlt CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN OGrossPH CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN OGrossPHAlt CURRENCY;")
    End Sub
    Protected Sub Vers10to11(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN DRIncome CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN DRIncome CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN DRIncome CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN DRIncomeYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN DRIncomeYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN DRIncomeYTD CURRENCY;")
    End Sub
    Protected Sub Vers11to12(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE PrevFigures ADD COLUMN PFTDPGLoan CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE PrevFigures ADD COLUMN PFTDDRIncome CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPrevFigures ADD COLUMN PFTDPGLoan CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPrevFigures ADD COLUMN PFTDDRIncome CURRENCY;")
    End Sub

    Protected Sub Vers12to13(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Employees ADD COLUMN OffPRWrkr BIT;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN OffPRWrkr BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcEmployees ADD COLUMN OffPRWrkr BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN OffPRWrkr BIT;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN OffPRWrkr BIT;")

        ' Each column is added to Payments, ArcPayments and DeletedPayments together, keeping the
        ' three tables in step; later steps follow the same pattern.
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN TermPayt CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN TermPayt CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN TermPayt CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN NonNICTermPayt CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN NonNICTermPayt CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN NonNICTermPayt CURRENCY;")

        ExecuteNoErr(Con, "ALTER TABLE PayrolledCars ADD COLUMN Date1stReg DATETIME;")
        ExecuteNoErr(Con, "ALTER TABLE PayrolledCars ADD COLUMN ZeroEmissionsMiles TEXT(50);")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayrolledCars ADD COLUMN Date1stReg DATETIME;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayrolledCars ADD COLUMN ZeroEmissionsMiles TEXT(50);")

        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN SPBPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN SPBPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN SPBPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN FTD_SPBPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN FTD_SPBPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN FTD_SPBPYTD CURRENCY;")

        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN Man_SSP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN Man_SSP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN Man_SSP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN Man_SMP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN Man_SMP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN Man_SMP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN Man_SAP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN Man_SAP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN Man_SAP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN Man_SPP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN Man_SPP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN Man_SPP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN Man_ShPP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN Man_ShPP BIT;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN Man_ShPP BIT;")

        ExecuteNoErr(Con, "ALTER TABLE ArcP32s ADD COLUMN SPBPRec CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE P32s ADD COLUMN SPBPRec CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcP32s ADD COLUMN SPBPNIComp CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE P32s ADD COLUMN SPBPNIComp CURRENCY;")
    End Sub

    Protected Sub Vers13to14(Con As OleDbConnection)
        ' Changes the type of an existing column to MEMO instead of adding one. If this fails, the
        ' error is ignored and the version number still advances.
        ExecuteNoErr(Con, "ALTER TABLE Payrolls ALTER COLUMN EncSenderPassword MEMO;")
    End Sub

    Protected Sub Vers14to15(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE ArcPrevFigures ADD COLUMN PFTDSPBP CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPrevFigures ADD COLUMN PNonNICTermPayt CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE PrevFigures ADD COLUMN PFTDSPBP CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE PrevFigures ADD COLUMN PNonNICTermPayt CURRENCY;")
    End Sub

    Protected Sub Vers15to16(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Employees ADD COLUMN EmailPaySlip BIT;")
        ExecuteNoErr(Con, "ALTER TABLE ArcEmployees ADD COLUMN EmailPaySlip BIT;")
        ExecuteNoErr(Con, "ALTER TABLE Employees ADD COLUMN Email TEXT(255);")
        ExecuteNoErr(Con, "ALTER TABLE ArcEmployees ADD COLUMN Email TEXT(255);")
        ExecuteNoErr(Con, "ALTER TABLE Employees ADD COLUMN EmailPassword TEXT(255);")
        ExecuteNoErr(Con, "ALTER TABLE ArcEmployees ADD COLUMN EmailPassword TEXT(255);")
    End Sub

    Protected Sub Vers16to17(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE NILettersV ADD COLUMN PTtoFUST CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcNILettersV ADD COLUMN PTtoFUST CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedNILettersV ADD COLUMN PTtoFUST CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE NILettersV ADD COLUMN FUSTtoUEL CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcNILettersV ADD COLUMN FUSTtoUEL CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedNILettersV ADD COLUMN FUSTtoUEL CURRENCY;")
    End Sub
    ''' <summary>
    ''' Loads the rates document once from the data root and applies it to five statutory types in
    ''' turn.
    ''' </summary>
    Protected Sub UpdateStatPayts(Con As OleDbConnection)
        Dim Doc As XmlDocument = StatRates.Doc(m_DataFiles)
        updateStats(Con, "SMP", Doc)
        updateStats(Con, "OSPP", Doc)
        updateStats(Con, "ASPP", Doc)
        updateStats(Con, "SAP", Doc)
        updateStats(Con, "ShPP", Doc)
    End Sub

    Protected Sub Vers18to19(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN SNCPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN SNCPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN SNCPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE Payments ADD COLUMN FTD_SNCPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPayments ADD COLUMN FTD_SNCPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedPayments ADD COLUMN FTD_SNCPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcP32s ADD COLUMN SNCPRec CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE P32s ADD COLUMN SNCPRec CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcP32s ADD COLUMN SNCPNIComp CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE P32s ADD COLUMN SNCPNIComp CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE P60s ADD COLUMN SPBPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE P60s ADD COLUMN SNCPYTD CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcPrevFigures ADD COLUMN PFTDSNCP CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE PrevFigures ADD COLUMN PFTDSNCP CURRENCY;")
    End Sub

    Protected Sub Vers19to20(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE NILettersV ADD COLUMN ST CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcNILettersV ADD COLUMN ST CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedNILettersV ADD COLUMN ST CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE NILettersV ADD COLUMN STtoLEL CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE ArcNILettersV ADD COLUMN STtoLEL CURRENCY;")
        ExecuteNoErr(Con, "ALTER TABLE DeletedNILettersV ADD COLUMN STtoLEL CURRENCY;")
    End Sub

    Protected Sub Vers20to21(Con As OleDbConnection)
        ExecuteNoErr(Con, "ALTER TABLE Employees ADD COLUMN WorkPlacePC TEXT(10);")
        ExecuteNoErr(Con, "ALTER TABLE ArcEmployees ADD COLUMN WorkPlacePC TEXT(10);")
    End Sub

    ''' <summary>
    ''' Rewrites scheduled amounts that still hold an old rate. StatRates.GetRates sets NA, A and D,
    ''' which become the new amount, the amount to match and the earliest start date. A row changes
    ''' only if it is neither paid nor linked (False or NULL), belongs to a Statutory row of type
    ''' Typ, starts on or after D and holds exactly A. The pairs are listed in placeholder order.
    ''' </summary>
    Public Sub updateStats(Con As OleDbConnection, Typ As String, Doc As XmlDocument)
        Dim D As Date, A As Decimal, NA As Decimal
        StatRates.GetRates(Doc, Typ, NA, A, D)

        ExecuteNoErr(Con, "UPDATE SchedRec SET" & _
                                 "  Amount=?" & _
                                 " WHERE (SchedRec.IsPaid=False OR SchedRec.IsPaid IS NULL)" & _
                                 " AND (SchedRec.IsLinked=False OR SchedRec.IsLinked Is Null)" & _
                                 " AND StatID IN (SELECT StatID FROM Statutory WHERE StatType=?) " & _
                                 " AND SchedRec.StartDate>=? " & _
                                 " AND SchedRec.Amount=?;",
                                 "NewAmt", NA,
                                 "TypeOf", Typ,
                                 "Date", D,
                                 "Amt", A)

    End Sub

    Protected Sub _ShowPB(M As String, I As Integer)
        If SS Is Nothing Then SS = New SplashScreen1
        SS.Cursor = Cursors.WaitCursor
        SS.Label1.Text = "Converting File" & vbCrLf & M
        If I > 0 Then SS.ProgressBar1.Maximum = I Else SS.ProgressBar1.Maximum = 1
        SS.ProgressBar1.Value = 0
        System.Windows.Forms.Application.DoEvents()
        SS.Show()
    End Sub
    ''' <summary>
    ''' Does nothing when no form is shown. A non-empty M replaces the whole label, heading
    ''' included. The value is clamped at the maximum: maximum 120, value 100, step 30 gives 120.
    ''' Extra DoEvents runs whenever the value is a positive multiple of 50, keeping the form
    ''' responsive without pumping messages on every call.
    ''' </summary>
    Protected Sub _IncPB(M As String, I As Integer)
        If Not SS Is Nothing Then
            If M <> "" Then
                SS.Label1.Text = M
                System.Windows.Forms.Application.DoEvents()
            End If
            If SS.ProgressBar1.Value + I > SS.ProgressBar1.Maximum Then
                SS.ProgressBar1.Value = SS.ProgressBar1.Maximum
            Else
                SS.ProgressBar1.Value = SS.ProgressBar1.Value + I
            End If
            If SS.ProgressBar1.Value > 0 AndAlso SS.ProgressBar1.Value Mod 50 = 0 Then System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Restores the cursor and closes the form if one is open; SS is cleared either way, so the
    ''' next _ShowPB builds a fresh form.
    ''' </summary>
    Protected Sub _ClosePB()
        If Not SS Is Nothing Then
            SS.Cursor = Cursors.Default
            SS.Close()
        End If
        SS = Nothing
    End Sub

End Class
