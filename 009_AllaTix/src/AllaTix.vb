' Stores the application's configuration in XML files under AppDataPath and copies XSL stylesheets
' into the output folders that this configuration names. LicTestServer reads Settings.xml, and
' every other public property maps to an XPath under the HSDRTI root of UserSettings.xml. Those
' properties go through the private UserSettings accessor, which loads the file on each read and
' loads, changes and saves it on each write. Nothing is cached, so every property access reaches
' the disk. Writes create any missing elements or attributes through GetNode and GetAttribute. The
' MoveXSL routines ask Properties for a folder and copy stylesheets from the settings xsl folder
' into it, and MakeDir also creates and records a subfolder of DOCSFolder first.
Option Explicit On
Module Properties

    ''' <summary>
    ''' Root of every path built in this module, so it must be assigned before any property is read.
    ''' Left empty, the derived paths become relative paths that begin with "\Settings".
    ''' </summary>
    Public AppDataPath As String
    Public AppRef As String

    ''' <summary>
    ''' Always appends "\Settings" with its own separator, so AppDataPath "C:\App" gives
    ''' "C:\App\Settings" and never a trailing backslash.
    ''' </summary>
    Public ReadOnly Property AppSettingsPath() As String
        Get
            AppSettingsPath = AppDataPath & "\Settings"
        End Get
    End Property

    Public ReadOnly Property LicTestServer() As String
        Get
            LicTestServer = Settings("HSDRTI/Servers/LicTest")
        End Get
    End Property

    ''' <summary>
    ''' Returns the inner text of the first node matching XPath N in Settings.xml, or "" when the
    ''' file or the node is missing.
    ''' </summary>
    Private Property Settings(ByVal N As String) As String
        Get
            Settings = ""
            ' The vbHidden flag lets Dir also find a hidden Settings.xml. Without it a hidden file
            ' would read as absent.
            If Dir(SettingsFile, vbHidden) <> "" Then
                Dim Doc As New System.Xml.XmlDocument
                Doc.Load(SettingsFile)
                Dim X As System.Xml.XmlNode
                X = Doc.SelectSingleNode(N)
                If X IsNot Nothing Then
                    Settings = X.InnerText
                End If
                X = Nothing
            End If
        End Get
        Set(ByVal Value As String)
            ' The file is loaded without an existence check, so a missing Settings.xml makes Load
            ' raise instead of creating the file.
            Dim Doc As New System.Xml.XmlDocument
            Doc.Load(SettingsFile)
            GetNode(Doc, N).InnerText = Value
            Doc.Save(SettingsFile)
            Doc = Nothing
        End Set
    End Property

    Public ReadOnly Property xmlPath() As String
        Get
            ' With AppDataPath "C:\App" this yields "C:\App\Settings\xml\", and the two XML files
            ' are looked up there.
            xmlPath = AppSettingsPath
            If Right(xmlPath, 1) <> "\" Then xmlPath = xmlPath & "\"
            xmlPath = xmlPath & "xml\"
        End Get
    End Property

    Public ReadOnly Property DBPath() As String
        Get
            ' Built the same way as xmlPath, so StdPayrollsFile becomes, for example,
            ' "C:\App\Settings\Database\Payrolls.mdb".
            DBPath = AppSettingsPath
            If Right(DBPath, 1) <> "\" Then DBPath = DBPath & "\"
            DBPath = DBPath & "Database\"
        End Get
    End Property

    Public ReadOnly Property UserSettingsFile() As String
        Get
            UserSettingsFile = xmlPath & "UserSettings.xml"
        End Get
    End Property

    Public ReadOnly Property SettingsFile() As String
        Get
            SettingsFile = xmlPath & "Settings.xml"
        End Get
    End Property

    Public ReadOnly Property StdPayrollsFile() As String
        Get
            StdPayrollsFile = DBPath & "Payrolls.mdb"
        End Get
    End Property

    ''' <summary>
    ''' Both ByRef arguments are outputs. Type ends as "Std" or "Alt", and P holds the stored
    ''' payroll location text, or "" when there is none.
    ''' </summary>
    Public Sub GetAltPayRollLoc(ByRef Type As String, ByRef P As String)
        Type = "Std"
        P = ""
        ' When UserSettings.xml is absent the defaults set above are returned unchanged: "Std" and
        ' "".
        If Dir(UserSettingsFile) <> "" Then
            Dim Doc As New System.Xml.XmlDocument
            Doc.Load(UserSettingsFile)
            Dim X As System.Xml.XmlNode
            X = Doc.SelectSingleNode("HSDRTI/Locations/Payroll")
            If X IsNot Nothing Then
                Dim X1 As System.Xml.XmlNode
                X1 = X.SelectSingleNode("@Type")
                If X1 IsNot Nothing Then
                    ' The comparison ignores case and accepts three spellings. A stored
                    ' "alternative" becomes "ALTERNATIVE" and maps to "Alt", and any other value,
                    ' including "", maps to "Std".
                    Select Case UCase(X1.Value)
                        Case "A", "ALT", "ALTERNATIVE"
                            Type = "Alt"
                        Case Else
                            Type = "Std"
                    End Select
                End If
                ' The location text is taken even when the Type attribute is missing, in which
                ' case Type stays "Std".
                P = X.InnerText
                X1 = Nothing
            End If
            X = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Writes the payroll location as the element's text and the type as its Type attribute,
    ''' creating both when missing. UserSettings.xml must already exist for Load to succeed.
    ''' </summary>
    Public Sub SetAltPayRollLoc(ByRef Type As String, ByRef P As String)
        Dim Doc As New System.Xml.XmlDocument, X As System.Xml.XmlNode, E As System.Xml.XmlElement
        Doc.Load(UserSettingsFile)
        E = GetNode(Doc, "HSDRTI/Locations/Payroll")
        ' Fetched before InnerText is replaced. Setting InnerText replaces only child nodes, so
        ' the attribute survives either way.
        X = GetAttribute(E, "@Type")
        E.InnerText = P
        ' Type is stored exactly as passed. Only GetAltPayRollLoc normalises it on the way back.
        X.Value = Type
        Doc.Save(UserSettingsFile)
        X = Nothing
        Doc = Nothing
    End Sub

    Public Property DOCSFolder() As String
        Get
            DOCSFolder = Folder("DOCS")
        End Get
        Set(ByVal Value As String)
            Folder("DOCS") = Value
        End Set
    End Property


    ''' <summary>
    ''' Falls back to the fixed folder "C:\RTI Backup\" when no backup location is stored, and adds
    ''' a trailing backslash to a stored one.
    ''' </summary>
    Public Property BackUpFolder() As String
        Get
            Dim x As String
            x = UserSettings("HSDRTI/Locations/Backup")
            If x <> "" Then
                BackUpFolder = x & IIf(x <> "", IIf(Right(x, 1) = "\", "", "\"), "")
            Else
                BackUpFolder = "C:\RTI Backup\"
            End If
        End Get
        Set(ByVal Value As String)
            ' A value that ends in "\" loses its last character, and so does a bare drive like
            ' "C:\", which is stored as "C:". "D:\Bak\" is stored as "D:\Bak", and the getter
            ' restores "D:\Bak\". An empty value takes the first branch and is stored as "".
            If Right(Value, 1) <> "\" And Not Value Like "[A-Za-z]:\" Then
                UserSettings("HSDRTI/Locations/Backup") = Value
            Else
                UserSettings("HSDRTI/Locations/Backup") = Left(Value, Len(Value) - 1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same storage rules as BackUpFolder, but an unset template location reads as "" rather than a
    ''' default.
    ''' </summary>
    Public Property TemplateFldr() As String
        Get
            Dim x As String
            x = UserSettings("HSDRTI/Locations/Templates")
            If x <> "" Then
                TemplateFldr = x & IIf(x <> "", IIf(Right(x, 1) = "\", "", "\"), "")
            Else
                TemplateFldr = ""
            End If
        End Get
        Set(ByVal Value As String)
            If Right(Value, 1) <> "\" And Not Value Like "[A-Za-z]:\" Then
                UserSettings("HSDRTI/Locations/Templates") = Value
            Else
                UserSettings("HSDRTI/Locations/Templates") = Left(Value, Len(Value) - 1)
            End If
        End Set
    End Property

    Public Property EYUFolder() As String
        Get
            EYUFolder = Folder("EYU")
        End Get
        Set(ByVal Value As String)
            Folder("EYU") = Value
        End Set
    End Property

    Public Property FPSFolder() As String
        Get
            FPSFolder = Folder("FPS")
        End Get
        Set(ByVal Value As String)
            Folder("FPS") = Value
        End Set
    End Property

    Public Property EASFolder() As String
        Get
            EASFolder = Folder("EAS")
        End Get
        Set(ByVal Value As String)
            Folder("EAS") = Value
        End Set
    End Property

    Public Property EPSFolder() As String
        Get
            EPSFolder = Folder("EPS")
        End Get
        Set(ByVal Value As String)
            Folder("EPS") = Value
        End Set
    End Property

    Public Property NVRFolder() As String
        Get
            NVRFolder = Folder("NVR")
        End Get
        Set(ByVal Value As String)
            Folder("NVR") = Value
        End Set
    End Property

    Public Property RTINOTFolder() As String
        Get
            RTINOTFolder = Folder("RTINOT")
        End Get
        Set(ByVal Value As String)
            Folder("RTINOT") = Value
        End Set
    End Property

    Public Property P9NOTFolder() As String
        Get
            P9NOTFolder = Folder("P9NOT")
        End Get
        Set(ByVal Value As String)
            Folder("P9NOT") = Value
        End Set
    End Property

    Public Property P6NOTFolder() As String
        Get
            P6NOTFolder = Folder("P6NOT")
        End Get
        Set(ByVal Value As String)
            Folder("P6NOT") = Value
        End Set
    End Property

    Public Property SL1NOTFolder() As String
        Get
            SL1NOTFolder = Folder("SL1NOT")
        End Get
        Set(ByVal Value As String)
            Folder("SL1NOT") = Value
        End Set
    End Property

    Public Property SL2NOTFolder() As String
        Get
            SL2NOTFolder = Folder("SL2NOT")
        End Get
        Set(ByVal Value As String)
            Folder("SL2NOT") = Value
        End Set
    End Property

    Public Property ARNOTFolder() As String
        Get
            ARNOTFolder = Folder("ARNOT")
        End Get
        Set(ByVal Value As String)
            Folder("ARNOT") = Value
        End Set
    End Property

    Public Property NOTNOTFolder() As String
        Get
            NOTNOTFolder = Folder("NOTNOT")
        End Get
        Set(ByVal Value As String)
            Folder("NOTNOT") = Value
        End Set
    End Property

    ''' <summary>
    ''' Typ is joined with "NOT" and upper-cased, so NOTFolder("p9") reads the same key as
    ''' P9NOTFolder.
    ''' </summary>
    Public ReadOnly Property NOTFolder(ByVal Typ As String) As String
        Get
            NOTFolder = Folder(UCase(Typ & "NOT"))
        End Get
    End Property

    Public Property P45Folder() As String
        Get
            P45Folder = Folder("P45")
        End Get
        Set(ByVal Value As String)
            Folder("P45") = Value
        End Set
    End Property

    Public Property P60Folder() As String
        Get
            P60Folder = Folder("P60")
        End Get
        Set(ByVal Value As String)
            Folder("P60") = Value
        End Set
    End Property

    Public Property PAYROLLFolder() As String
        Get
            PAYROLLFolder = Folder("PAYROLL")
        End Get
        Set(ByVal Value As String)
            Folder("PAYROLL") = Value
        End Set
    End Property

    Public Property NESTAEFolder() As String
        Get
            NESTAEFolder = Folder("NESTAE")
        End Get
        Set(ByVal Value As String)
            Folder("NESTAE") = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared store for every named output folder, kept under HSDRTI/Folders with an upper-cased
    ''' key. Folder("fps") and FPSFolder therefore read the same element.
    ''' </summary>
    Public Property Folder(ByVal Typ As String) As String
        Get
            Dim x As String = UserSettings("HSDRTI/Folders/" & UCase(Typ))
            ' Adds a trailing backslash only to a non-empty value. A stored "D:\Out" reads as
            ' "D:\Out\", and an unset folder reads as "".
            Folder = x & IIf(x <> "", IIf(Right(x, 1) = "\", "", "\"), "")
        End Get
        Set(ByVal Value As String)
            ' Strips one trailing backslash (or the backslash of a bare drive root) before
            ' storing, so the getter can add it back uniformly.
            If Right(Value, 1) <> "\" And Not Value Like "[A-Za-z]:\" Then
                UserSettings("HSDRTI/Folders/" & UCase(Typ)) = Value
            Else
                UserSettings("HSDRTI/Folders/" & UCase(Typ)) = Left(Value, Len(Value) - 1)
            End If
        End Set
    End Property

    Public Property SERVSTAT() As String
        Get
            Dim x As String = UserSettings("HSDRTI/TestSettings/ServerStatus")
            ' Normalises to two states: "" and "0" read as "", and any other stored text, such as
            ' "yes", reads as "1".
            If x = "" Or x = "0" Then x = "" Else x = "1"
            SERVSTAT = x
        End Get
        Set(ByVal Value As String)
            Dim x As String
            ' The setter applies the same mapping, so only "" or "1" is ever written.
            x = IIf(Value = "" Or Value = "0", "", "1")
            UserSettings("HSDRTI/TestSettings/ServerStatus") = x
        End Set
    End Property

    Public Property TESTINLIVE() As String
        Get
            TESTINLIVE = UserSettings("HSDRTI/TestSettings/TestInLive")
        End Get
        Set(ByVal Value As String)
            UserSettings("HSDRTI/TestSettings/TestInLive") = Value
        End Set
    End Property

    Public Property PrePrintedP45() As Boolean
        Get
            Dim X As String = UserSettings("HSDRTI/PrintSettings/PrePrintedP45")
            ' The write-back on the next line passes X unchanged, so an absent element is stored
            ' as an empty one.
            PrePrintedP45 = SToB(X)
            ' Reading writes the value straight back. That creates a missing element and saves the
            ' file on every read, and the write-back is skipped when the file does not exist.
            If Dir(UserSettingsFile) <> "" Then UserSettings("HSDRTI/PrintSettings/PrePrintedP45") = X
        End Get
        Set(ByVal Value As Boolean)
            Dim X As String
            ' True is stored as "1" and False as "".
            X = IIf(Value, "1", "")
            UserSettings("HSDRTI/PrintSettings/PrePrintedP45") = X
        End Set
    End Property

    Public Property FullP60Print() As Boolean
        Get
            Dim X As String = UserSettings("HSDRTI/PrintSettings/FullP60Print")
            FullP60Print = SToB(X)
            ' Same read-then-write-back pattern as PrePrintedP45, with FullP60Print as the key.
            If Dir(UserSettingsFile) <> "" Then UserSettings("HSDRTI/PrintSettings/FullP60Print") = X
        End Get
        Set(ByVal Value As Boolean)
            Dim X As String
            X = IIf(Value, "1", "")
            UserSettings("HSDRTI/PrintSettings/FullP60Print") = X
        End Set
    End Property

    ''' <summary>
    ''' Per-type print offset stored under HSDRTI/Offsets/&lt;TYP&gt;/X. An unset value reads as 0.
    ''' </summary>
    Public Property XOffSet(ByVal Typ As String) As Decimal
        Get
            Dim x As String = UserSettings("HSDRTI/Offsets/" & UCase(Typ) & "/X")
            If x = "" Then
                XOffSet = 0
            Else
                ' The stored text is converted to Decimal implicitly using the current culture, so
                ' text that does not parse raises a cast exception.
                XOffSet = x
            End If
        End Get
        Set(ByVal Value As Decimal)
            ' The Decimal is converted back to text in the current culture before it is written.
            UserSettings("HSDRTI/Offsets/" & UCase(Typ) & "/X") = Value
        End Set
    End Property

    Public Property YOffSet(ByVal Typ As String) As Decimal
        Get
            Dim x As String = UserSettings("HSDRTI/Offsets/" & UCase(Typ) & "/Y")
            If x = "" Then
                YOffSet = 0
            Else
                YOffSet = x
            End If
        End Get
        Set(ByVal Value As Decimal)
            UserSettings("HSDRTI/Offsets/" & UCase(Typ) & "/Y") = Value
        End Set
    End Property

    Public Property DefaultIFT() As String
        Get
            DefaultIFT = UserSettings("HSDRTI/Import/DefFileType")
        End Get
        Set(ByVal Value As String)
            UserSettings("HSDRTI/Import/DefFileType") = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes UserSettings.xml by XPath. Dir is called here without vbHidden, so a hidden
    ''' UserSettings.xml reads as absent and every getter returns "".
    ''' </summary>
    Private Property UserSettings(ByVal N As String) As String
        Get
            UserSettings = ""
            If Dir(UserSettingsFile) <> "" Then
                Dim Doc As New System.Xml.XmlDocument
                Doc.Load(UserSettingsFile)
                Dim X As System.Xml.XmlNode
                X = Doc.SelectSingleNode(N)
                If X IsNot Nothing Then
                    UserSettings = X.InnerText
                End If
                X = Nothing
            End If
        End Get
        Set(ByVal Value As String)
            Dim Doc As New System.Xml.XmlDocument
            Doc.Load(UserSettingsFile)
            ' GetNode returns the existing element or a newly created chain of elements, so a
            ' write to any key succeeds once the file has loaded.
            GetNode(Doc, N).InnerText = Value
            Doc.Save(UserSettingsFile)
            Doc = Nothing
        End Set
    End Property

    Private Function GetAttribute(ByVal Nd As System.Xml.XmlNode, ByVal N As String) As System.Xml.XmlNode
        Dim X As System.Xml.XmlAttribute
        X = Nd.SelectSingleNode(N)
        If X Is Nothing Then
            ' The leading "@" is XPath syntax for an attribute, so it is removed to get the
            ' attribute's real name.
            X = Nd.OwnerDocument.CreateAttribute(N.Replace("@", ""))
            Nd.Attributes.Append(X)
        End If
        GetAttribute = X
    End Function

    ''' <summary>
    ''' Returns the element at slash-separated path N, building any missing elements. The first
    ''' segment is matched against the document root and the rest against each child in turn.
    ''' </summary>
    Private Function GetNode(ByRef Doc As System.Xml.XmlDocument, ByRef N As String) As System.Xml.XmlElement
        Dim X As System.Xml.XmlElement = Nothing, X0 As System.Xml.XmlElement = Nothing
        X = Doc.SelectSingleNode(N)
        If X Is Nothing Then
            Dim N1() As String, I As Integer
            ' For "HSDRTI/Email/UseSMTP" the loop finds or creates HSDRTI, then Email under it,
            ' then UseSMTP under Email, and X ends on the last element.
            N1 = Split(N, "/")
            For I = 0 To UBound(N1)
                If X0 Is Nothing Then
                    X = Doc.SelectSingleNode(N1(I))
                    If X Is Nothing Then
                        X = Doc.CreateElement(N1(I))
                        ' Appending to the document works only while it has no root element. A
                        ' root already named HSDRTI is found by the select above instead.
                        Doc.AppendChild(X)
                    End If
                Else
                    X = X0.SelectSingleNode(N1(I))
                    If X Is Nothing Then
                        X = Doc.CreateElement(N1(I))
                        X0.AppendChild(X)
                    End If
                End If
                X0 = X
            Next
            X0 = Nothing
        End If
        GetNode = X
    End Function

    Public Property FlagPayslipsForPrinting() As Boolean
        Get
            Dim X As String = UserSettings("HSDRTI/PrintSettings/FlagPayslipsForPrinting")
            FlagPayslipsForPrinting = SToB(X)
            ' Reads and then writes back the same text, as the print settings above do.
            If Dir(UserSettingsFile) <> "" Then UserSettings("HSDRTI/PrintSettings/FlagPayslipsForPrinting") = X
        End Get
        Set(ByVal Value As Boolean)
            Dim X As String
            X = IIf(Value, "1", "")
            UserSettings("HSDRTI/PrintSettings/FlagPayslipsForPrinting") = X
        End Set
    End Property

    Public Property PRINTPAYSLIPSASSINLGEDOCUMENT() As Boolean
        Get
            Dim X As String = UserSettings("HSDRTI/PrintSettings/PaySlipsAsSingleDoc")
            ' The property name and its XML key differ. The element used is PaySlipsAsSingleDoc.
            PRINTPAYSLIPSASSINLGEDOCUMENT = SToB(X)
            If Dir(UserSettingsFile) <> "" Then UserSettings("HSDRTI/PrintSettings/PaySlipsAsSingleDoc") = X
        End Get
        Set(ByVal Value As Boolean)
            Dim X As String
            X = IIf(Value, "1", "")
            UserSettings("HSDRTI/PrintSettings/PaySlipsAsSingleDoc") = X
        End Set
    End Property

    Public Property FPSDefLoc() As String
        Get
            ' The FileLocs entries are plain strings with no backslash handling, unlike the
            ' Folders entries.
            FPSDefLoc = UserSettings("HSDRTI/FileLocs/FPS")
        End Get
        Set(ByVal Value As String)
            UserSettings("HSDRTI/FileLocs/FPS") = Value
        End Set
    End Property

    Public Property EPSDefLoc() As String
        Get
            EPSDefLoc = UserSettings("HSDRTI/FileLocs/EPS")
        End Get
        Set(ByVal Value As String)
            UserSettings("HSDRTI/FileLocs/EPS") = Value
        End Set
    End Property

    Public Property NVRDefLoc() As String
        Get
            NVRDefLoc = UserSettings("HSDRTI/FileLocs/NVR")
        End Get
        Set(ByVal Value As String)
            UserSettings("HSDRTI/FileLocs/NVR") = Value
        End Set
    End Property

    Public Property PAYROLLDefLoc() As String
        Get
            PAYROLLDefLoc = UserSettings("HSDRTI/FileLocs/PAYROLL")
        End Get
        Set(ByVal Value As String)
            UserSettings("HSDRTI/FileLocs/PAYROLL") = Value
        End Set
    End Property

    Public Property NOTDefLoc() As String
        Get
            NOTDefLoc = UserSettings("HSDRTI/FileLocs/NOT")
        End Get
        Set(ByVal Value As String)
            UserSettings("HSDRTI/FileLocs/NOT") = Value
        End Set
    End Property

    Public Property UseOutlookToSendEmail() As Boolean
        Get
            Dim X As String = UserSettings("HSDRTI/Email/UseOutlook")
            UseOutlookToSendEmail = SToB(X)
            If Dir(UserSettingsFile) <> "" Then UserSettings("HSDRTI/Email/UseOutlook") = X
        End Get
        Set(ByVal value As Boolean)
            ' Unlike the print flags, the email flags store False as "0" and True as "1". The
            ' integer 1 is converted to the string "1".
            Dim X As String = "0"
            If value Then X = 1
            UserSettings("HSDRTI/Email/UseOutlook") = X
        End Set
    End Property

    Public Property UseSMTPToSendEmail() As Boolean
        Get
            Dim X As String = UserSettings("HSDRTI/Email/UseSMTP")
            UseSMTPToSendEmail = SToB(X)
            If Dir(UserSettingsFile) <> "" Then UserSettings("HSDRTI/Email/UseSMTP") = X

        End Get
        Set(ByVal Value As Boolean)
            Dim X As String = "0"
            If Value Then X = 1
            UserSettings("HSDRTI/Email/UseSMTP") = X
        End Set
    End Property

    Public Property SMTPServer() As String
        Get
            SMTPServer = UserSettings("HSDRTI/Email/SMTPServer")
        End Get
        Set(ByVal value As String)
            UserSettings("HSDRTI/Email/SMTPServer") = value
        End Set
    End Property

    Public Property SMTPPort() As String
        Get
            SMTPPort = UserSettings("HSDRTI/Email/SMTPPort")
        End Get
        Set(ByVal value As String)
            UserSettings("HSDRTI/Email/SMTPPort") = value
        End Set
    End Property

    Public Property SMTPUser() As String
        Get
            SMTPUser = UserSettings("HSDRTI/Email/SMTPUser")
        End Get
        Set(ByVal value As String)
            UserSettings("HSDRTI/Email/SMTPUser") = value
        End Set
    End Property

    Public Property SMTPPassword() As String
        Get
            SMTPPassword = UserSettings("HSDRTI/Email/SMTPPassword")
        End Get
        Set(ByVal value As String)
            UserSettings("HSDRTI/Email/SMTPPassword") = value
        End Set
    End Property

    Public Property SenderAddress() As String
        Get
            SenderAddress = UserSettings("HSDRTI/Email/SenderAddress")
        End Get
        Set(ByVal value As String)
            UserSettings("HSDRTI/Email/SenderAddress") = value
        End Set
    End Property


End Module

Public Module MoveXSL


    ''' <summary>
    ''' Creates the subfolder Typ under DOCSFolder, records it as Folder(Typ) and copies the
    ''' matching stylesheets there for the types listed below.
    ''' </summary>
    Public Sub MakeDir(ByVal Typ As String)

        Dim x As String = Properties.DOCSFolder
        ' DOCSFolder is re-read from the XML for the existence check below. With an unset
        ' DOCSFolder, x becomes "\" & Typ.
        If Not x.EndsWith("\") Then x = x & "\"
        x = x & Typ
        ' The subfolder is created only when DOCSFolder itself exists, but the path is recorded
        ' further down in either case.
        If My.Computer.FileSystem.DirectoryExists(Properties.DOCSFolder) Then
            If Not My.Computer.FileSystem.DirectoryExists(x) Then
                My.Computer.FileSystem.CreateDirectory(x)
            End If
        End If
        ' With DOCSFolder "D:\Docs\" and Typ "FPS", "D:\Docs\FPS" is stored under
        ' HSDRTI/Folders/FPS even if the folder was not created.
        Properties.Folder(Typ) = x

        ' This match is case-sensitive while Folder upper-cases its key. "fps" records the folder
        ' but copies nothing, and types not listed, such as "EYU", also copy nothing.
        Select Case Typ
            Case "FPS" : MoveFPS()
            Case "EAS" : MoveEAS()
            Case "EPS" : MoveEPS()
            Case "NVR" : MoveNVR()
            Case "RTINOT" : MoveRTI()
            Case "P9NOT" : MoveP9()
            Case "P6NOT" : MoveP6()
        End Select

    End Sub

    ''' <summary>
    ''' Copies &lt;settings&gt;\xsl\&lt;Typ&gt;.xsl into folder DF, replacing any copy already
    ''' there. When the source is missing nothing happens.
    ''' </summary>
    Public Sub MoveFile(ByVal Typ As String, ByVal DF As String)
        Dim x As String = Properties.AppSettingsPath
        x = x & IIf(x.EndsWith("\"), "", "\") & "xsl\" & Typ & ".xsl"
        ' A backslash is added when DF lacks one, so an empty DF yields "\" & Typ & ".xsl" at the
        ' root of the current drive.
        Dim y As String = DF & IIf(Right(DF, 1) <> "\", "\", "") & Typ & ".xsl"
        With My.Computer.FileSystem
            If .FileExists(x) Then
                ' CopyFile without an overwrite argument raises when the target exists, so the old
                ' copy is deleted first.
                If .FileExists(y) Then .DeleteFile(y)
                .CopyFile(x, y)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Dated variant: the stylesheet name is Typ, a space, and DT formatted as eight digits (year,
    ''' month, day), for example "FPS " followed by those digits and ".xsl".
    ''' </summary>
    Public Sub MoveFile(ByVal Typ As String, ByVal DF As String, ByVal DT As Date)
        Dim x As String = Properties.AppSettingsPath
        Dim Y0 As String = Typ & " " & Format(DT, "yyyyMMdd")
        x = x & IIf(x.EndsWith("\"), "", "\") & "xsl\" & Y0 & ".xsl"
        Dim Y As String = DF & IIf(Right(DF, 1) <> "\", "\", "") & Y0 & ".xsl"
        With My.Computer.FileSystem
            If .FileExists(x) Then
                If .FileExists(Y) Then .DeleteFile(Y)
                .CopyFile(x, Y)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Copies the receipt stylesheet into whichever folder is stored under Typ.
    ''' </summary>
    Public Sub MoveReceipt(ByVal Typ As String)
        Dim x As String = Properties.Folder(Typ)
        MoveFile("HMRCReceipt", x)
    End Sub

    Public Sub MoveEYU()
        Dim x As String = Properties.EYUFolder
        MoveFile("HMRCReceipt", x)
    End Sub

    Public Sub MoveEAS()
        Dim x As String = Properties.EASFolder
        MoveFile("HMRCReceipt", x)
    End Sub

    ''' <summary>
    ''' Copies the undated FPS stylesheet, the two dated FPS variants and the receipt stylesheet
    ''' into FPSFolder. Any source file that is missing is skipped by MoveFile.
    ''' </summary>
    Public Sub MoveFPS()
        Dim x As String = Properties.FPSFolder
        MoveFile("FPS", x)
        MoveFile("FPS", x, #4/6/2013#)
        MoveFile("FPS", x, #4/6/2014#)
        MoveFile("HMRCReceipt", x)
    End Sub

    Public Sub MoveEPS()
        Dim x As String = Properties.EPSFolder
        MoveFile("HMRCReceipt", x)
    End Sub

    ''' <summary>
    ''' Same set of copies as MoveFPS, but the target is DOCSFolder itself rather than its FPS
    ''' subfolder.
    ''' </summary>
    Public Sub MoveDFPS()
        Dim x As String = Properties.DOCSFolder
        MoveFile("FPS", x)
        MoveFile("FPS", x, #4/6/2013#)
        MoveFile("FPS", x, #4/6/2014#)
        MoveFile("HMRCReceipt", x)
    End Sub

    Public Sub MoveDEPS()
        Dim x As String = Properties.DOCSFolder
        MoveFile("HMRCReceipt", x)
    End Sub


    Public Sub MoveNVR()
        Dim x As String = Properties.NVRFolder
        MoveFile("HMRCReceipt", x)
    End Sub

    ''' <summary>
    ''' Typ is used as given in the stylesheet name but upper-cased for the folder key, so "p9"
    ''' reads P9NOTFolder and copies "p9.xsl".
    ''' </summary>
    Public Sub MoveDPS(ByVal Typ As String)
        Dim x As String = Properties.NOTFolder(Typ)
        MoveFile(Typ, x)
    End Sub

    Public Sub MoveRTI()
        Dim x As String = Properties.RTINOTFolder
        MoveFile("RTI", x)
    End Sub

    Public Sub MoveP6()
        Dim x As String = Properties.P6NOTFolder
        MoveFile("P6", x)
    End Sub

    Public Sub MoveP9()
        Dim x As String = Properties.P9NOTFolder
        MoveFile("P9", x)
    End Sub

    Public Sub MoveSL1()
        Dim x As String = Properties.SL1NOTFolder
        MoveFile("SL1", x)
    End Sub

    Public Sub MoveSL2()
        Dim x As String = Properties.SL2NOTFolder
        MoveFile("SL2", x)
    End Sub

    Public Sub MoveAR()
        Dim x As String = Properties.ARNOTFolder
        MoveFile("AR", x)
    End Sub

    Public Sub MoveNOT()
        Dim x As String = Properties.NOTNOTFolder
        MoveFile("NOT", x)
    End Sub

End Module
