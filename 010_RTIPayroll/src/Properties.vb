' Supplies the payroll application's file locations, user and product settings, date-ranged tax
' figures, validation patterns and unique output file names, all as module-level members. Paths
' are built in a chain from the common application-data folder down to an xml folder. The
' settings, user-settings, rates and pattern files found there are the stores it reads and writes.
' Every setting read loads its XML file from disk afresh, and every write loads, edits and saves
' it at once, so nothing is cached and a change is seen by the next read. Output folders come from
' user settings, and the file-name helpers probe those folders to pick the next free numbered
' name.
Option Explicit On

Imports System.IO
Imports SolveTo
Imports AlveNia
Imports TalviVio
Imports IxvoBex
Imports VELROLIXGen
Imports System.Xml
Imports System.Security.Cryptography
Imports VELROLIXSubmissions

Module Properties
    ''' <summary>
    ''' Module-wide instance shared by any code that refers to EYUWizard; nothing in this module
    ''' assigns it.
    ''' </summary>
    Public EYUWizard As EYUWizard


#Region "PROPERTIES ------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------"

    'OPERATING SYSTEM
    Private Declare Function GetProductInfo Lib "kernel32" Alias "GetProductInfo" (ByVal dwOSMajorVersion As Int32, ByVal dwOSMinorVersion As Int32, ByVal dwSpMajorVersion As Int32, ByVal dwSpMinorVersion As Int32, ByRef pdwReturnedProductType As Int32) As Int32

    'OPERATING SYSTEM TYPE
    Private Const OS_STARTER = 11
    ''' <summary>
    ''' Product-type codes that IsVista compares with the value GetProductInfo returns; a match with
    ''' any one of them counts.
    ''' </summary>
    Private Const OS_HBASIC = 2
    Private Const OS_HBASICN = 5
    Private Const OS_HPREM = 3
    Private Const OS_HPREMN = 26
    Private Const OS_BUSI = 6
    Private Const OS_BUSIN = 16
    Private Const OS_ENT = 4
    Private Const OS_ENTN = 27
    Private Const OS_ULTIMATE = 1
    Private Const OS_ULTIMATEN = 28

    ''' <summary>
    ''' Function form of EmergencyTaxCode, giving the same result to callers that need a method
    ''' rather than a parameterised property.
    ''' </summary>
    Public Function EmergencyTaxCodeW(Dt As Date) As String
        EmergencyTaxCodeW = EmergencyTaxCode(Dt)
    End Function
    ''' <summary>
    ''' Returns the inner text of the first Emergency entry in the rates file, in document order,
    ''' whose date range contains Dt. Both bounds are inclusive, and a missing or unparseable
    ''' StartDate or EndDate leaves that side open, so an entry with neither attribute matches every
    ''' date. When the file is absent, no entry matches or loading fails, the result is an empty
    ''' string; a failure is also shown to the user in a message box.
    ''' </summary>
    Public ReadOnly Property EmergencyTaxCode(Dt As Date) As String
        Get
            Dim P As String = ""
            Try
                ' The Hidden attribute lets Dir find the rates file whether it is marked hidden or
                ' is a normal file.
                If Dir(Properties.RatesFile, FileAttribute.Hidden) <> "" Then
                    Dim XDoc As XmlDocument = New XmlDocument
                    XDoc.Load(RatesFile)
                    Dim Nsmgr As XmlNamespaceManager = New XmlNamespaceManager(XDoc.NameTable)
                    ' The rates file's elements sit in this namespace, so the XPath below must use
                    ' the n prefix or it would match nothing.
                    Nsmgr.AddNamespace("n", "TaxRates.xsd")
                    Dim List As XmlNodeList = XDoc.SelectNodes("n:VELROLIXTaxRates/n:Rates/n:Emergency", Nsmgr)
                    Dim I As Integer
                    For I = 0 To List.Count - 1
                        Dim SD As String = GetAttrib(List.Item(I), "@StartDate")
                        Dim ED As String = GetAttrib(List.Item(I), "@EndDate")
                        Dim Matches As Boolean = True
                        If IsDate(SD) Then
                            If CDate(SD) > Dt Then Matches = False
                        End If
                        If Matches Then
                            ' Worked example: an entry with only an EndDate later than Dt passes
                            ' the start test because it has no start, passes this end test, and is
                            ' taken.
                            If IsDate(ED) Then
                                If CDate(ED) < Dt Then Matches = False
                            End If
                        End If
                        If Matches Then
                            ' Exit For keeps the first match, so when two ranges overlap the entry
                            ' earlier in the file wins.
                            P = List.Item(I).InnerText
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Getting Emergency Tax Code")
            End Try
            EmergencyTaxCode = P
        End Get
    End Property


    'PATHS
    Public ReadOnly Property AppDataPath() As String
        Get
            ' With company C and product P the result is the common data folder followed by
            ' "\C\P", with no trailing backslash, which is why the paths built from it add one.
            Dim P As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            If P.EndsWith("\") = False Then P &= "\"
            P = P & My.Application.Info.CompanyName
            P = P & "\" & My.Application.Info.ProductName
            Return P
        End Get
    End Property
    Public ReadOnly Property AppSettingsPath() As String
        Get
            ' Settings root for everything below; xmlPath, DBPath and templatesPth all build on
            ' it.
            Return AppDataPath & "\" & "Settings"
        End Get
    End Property
    Public ReadOnly Property templatesPth() As String
        Get
            Return AppSettingsPath() & "\templates"
        End Get
    End Property

    Private ReadOnly Property ComputerName() As String
        Get
            Return System.Windows.Forms.SystemInformation.ComputerName
        End Get
    End Property
    Private ReadOnly Property UserName() As String
        Get
            Return System.Windows.Forms.SystemInformation.UserName
        End Get
    End Property
    Public ReadOnly Property AppPath() As String
        Get
            Dim P As String = My.Application.Info.DirectoryPath
            ' Guarantees a trailing backslash so callers can append a file name directly.
            If Strings.Right(P, 1) <> "\" Then P &= "\"
            AppPath = P
        End Get
    End Property
    Public ReadOnly Property xmlPath() As String
        Get
            ' The result always ends in "xml\", so the file properties below only append a bare
            ' file name.
            Dim P As String = AppSettingsPath()
            If Strings.Right(P, 1) <> "\" Then P &= "\"
            Return P & "xml\"
        End Get
    End Property
    Public ReadOnly Property DBPath() As String
        Get
            Dim P As String = AppSettingsPath()
            If Strings.Right(P, 1) <> "\" Then P &= "\"
            Return P & "Database\"
        End Get
    End Property

    'FILES
    Public ReadOnly Property UserSettingsFile() As String
        Get
            Return xmlPath() & "UserSettings.xml"
        End Get
    End Property
    Public ReadOnly Property RatesFile() As String
        Get
            Return xmlPath() & "TaxRates.xml"
        End Get
    End Property
    Public ReadOnly Property SettingsFile() As String
        Get
            Return xmlPath() & "Settings.xml"
        End Get
    End Property
    ''' <summary>
    ''' Chooses the payroll store: the standard file under DBPath, unless the user settings name a
    ''' location of type Alt with a non-empty path, in which case that path is used as given.
    ''' </summary>
    Public ReadOnly Property PayrollsFile() As String
        Get
            Dim Locn As String = ""
            Dim File As String = ""
            GetAltPayRollLoc(Locn, File)
            ' Either condition falls back to the standard file, so a stored Alt type with no path
            ' and a path stored with type Std both give StdPayrollsFile.
            If File = "" Or Locn = "Std" Then
                Payrollsfile = StdPayRollsFile
            Else
                Payrollsfile = File
            End If
        End Get
    End Property
    Public ReadOnly Property StdPayrollsFile() As String
        Get
            Return DBPath() & "Payrolls.mdb"
        End Get
    End Property
    ''' <summary>
    ''' Reads the payroll location from user settings into the two ByRef arguments, starting from
    ''' "Std" and an empty path so that a missing file, node or attribute leaves those defaults. The
    ''' Type attribute is matched without case, so "a", "Alt" or "ALTERNATIVE" all give "Alt" and
    ''' any other value gives "Std". The node's text is returned as the path whatever the type.
    ''' </summary>
    Public Sub GetAltPayRollLoc(ByRef Type As String, ByRef P As String)
        Type = "Std"
        P = ""
        If Dir(UserSettingsFile) <> "" Then
            Dim Doc As XmlDocument = New XmlDocument
            Doc.Load(UserSettingsFile)
            Dim N As XmlNode = Doc.SelectSingleNode("HSDRTI/Locations/Payroll")
            If N IsNot Nothing Then
                Dim A As XmlNode = N.SelectSingleNode("@Type")
                If A IsNot Nothing Then
                    Select Case UCase(A.Value)
                        Case "A", "ALT", "ALTERNATIVE"
                            Type = "Alt"
                        Case Else
                            Type = "Std"
                    End Select
                End If
                P = N.InnerText
                A = Nothing
            End If
            N = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Writes the path as the Payroll node's text and Type as its attribute, creating the node path
    ''' and the attribute when absent through GetNode and GetAttribute. The user settings file must
    ''' already exist, because it is loaded before anything is created. Type is stored exactly as
    ''' given, and GetAltPayRollLoc reads only "A", "ALT" or "ALTERNATIVE" back as Alt.
    ''' </summary>
    Public Sub SetAltPayRollLoc(ByRef Type As String, ByRef P As String)
        Dim Doc As XmlDocument = New XmlDocument
        Doc.Load(UserSettingsFile)
        Dim Us As XmlElement = GetNode(Doc, "HSDRTI/Locations/Payroll")
        Dim A As XmlNode = GetAttribute(Us, "@Type")
        Us.InnerText = P
        A.Value = Type
        Doc.Save(UserSettingsFile)
        A = Nothing
        Doc = Nothing
    End Sub

    Public ReadOnly Property RegExpFile() As String
        Get
            Return xmlPath() & "RegExps.xml"
        End Get
    End Property

    ''' <summary>
    ''' True only when the payroll file exists, parses as XML and its root Payrolls element has at
    ''' least one Payroll child; a missing file or a missing Payrolls element gives False.
    ''' </summary>
    Public ReadOnly Property HasPayrolls() As Boolean
        Get
            HasPayrolls = False
            If Dir(PayRollsFile, FileAttribute.Hidden) <> "" Then
                Dim Doc As XmlDocument = New XmlDocument
                Doc.Load(PayrollsFile)
                Dim N As XmlNode = Doc.SelectSingleNode("Payrolls")
                If N IsNot Nothing Then
                    If N.SelectNodes("Payroll").Count > 0 Then HasPayrolls = True
                End If
                N = Nothing
            End If
        End Get
    End Property

    'FOLDERS
    Public Property DOCSFolder() As String
        Get
            ' The document root folder; NFolder and PAYROLLFolder build their subfolders from it,
            ' so an empty value makes both return an empty string.
            Return Folder("DOCS")
        End Get
        Set(ByVal Value As String)
            Folder("DOCS") = Value
        End Set
    End Property

    Public Property Defaults() As Integer
        Get
            ' The value is written as text and converted back on each read.
            Return CDecI(UserSettings("HSDRTI/Defaults"))
        End Get
        Set(ByVal value As Integer)
            UserSettings("HSDRTI/Defaults") = value
        End Set
    End Property
    Public Property BackUpFolder() As String
        Get
            ' Reading adds a trailing backslash to a stored folder. The setter trims one trailing
            ' backslash under the same rules as Folder.
            Dim P As String = UserSettings("HSDRTI/Locations/Backup")
            If P <> "" Then
                Return P & IIf(P <> "", IIf(Right(P, 1) = "\", "", "\"), "")
            Else
                ' This default is used only when nothing is stored; it is never written back to
                ' the settings.
                Return "C:\RTI Backup\"
            End If
        End Get
        Set(ByVal Value As String)
            If Strings.Right(Value, 1) <> "\" And Value Like "[A-Za-z]:\" = False Then
                UserSettings("HSDRTI/Locations/Backup") = Value
            Else
                UserSettings("HSDRTI/Locations/Backup") = Strings.Left(Value, Len(Value) - 1)
            End If
        End Set
    End Property
    Public Property FPSFolder() As String
        Get
            Return Folder("FPS")
        End Get
        Set(ByVal Value As String)
            Folder("FPS") = Value
        End Set
    End Property

    Public Property EPSFolder() As String
        Get
            Return Folder("EPS")
        End Get
        Set(ByVal Value As String)
            Folder("EPS") = Value
        End Set
    End Property

    Public Property NVRFolder() As String
        Get
            Return Folder("NVR")
        End Get
        Set(ByVal Value As String)
            Folder("NVR") = Value
        End Set
    End Property
    Public Property EYUFolder() As String
        Get
            Return Folder("EYU")
        End Get
        Set(ByVal Value As String)
            Folder("EYU") = Value
        End Set
    End Property

    Public Property NESTAEFolder() As String
        Get
            Return Folder("NESTAE")
        End Get
        Set(ByVal Value As String)
            Folder("NESTAE") = Value
        End Set
    End Property
    Public ReadOnly Property RTINOTFolder As String
        Get
            ' These NOT properties pass a name ending in NOT to NFolder, which drops that suffix.
            ' So RTINOTFolder is the RTI subfolder of DOCSFolder, and NOTNOTFolder is the NOT
            ' subfolder.
            Return NFolder("RTINOT")
        End Get

    End Property
    Public ReadOnly Property P9NOTFolder As String
        Get
            Return NFolder("P9NOT")
        End Get

    End Property

    Public ReadOnly Property P6NOTFolder As String
        Get
            Return NFolder("P6NOT")
        End Get

    End Property
    Public ReadOnly Property SL1NOTFolder As String
        Get
            Return NFolder("SL1NOT")
        End Get

    End Property
    Public ReadOnly Property SL2NOTFolder As String
        Get
            Return NFolder("SL2NOT")
        End Get

    End Property
    Public ReadOnly Property PGL1NOTFolder As String
        Get
            Return NFolder("PGL1NOT")
        End Get

    End Property
    Public ReadOnly Property PGL2NOTFolder As String
        Get
            Return NFolder("PGL2NOT")
        End Get

    End Property
    Public ReadOnly Property ARNOTFolder As String
        Get
            Return NFolder("ARNOT")
        End Get

    End Property
    Public ReadOnly Property NOTNOTFolder As String
        Get
            Return NFolder("NOTNOT")
        End Get

    End Property
    Public ReadOnly Property NOTFolder(ByVal Typ As String) As String
        Get
            ' Appends NOT and upper-cases the result, so NOTFolder("p9") resolves to the same
            ' folder as P9NOTFolder.
            Return NFolder(UCase(Typ & "NOT"))
        End Get
    End Property

    ''' <summary>
    ''' Returns a subfolder of DOCSFolder named after Typ with any trailing NOT removed, ending in a
    ''' backslash, and creates it when it does not yet exist. Example: with DOCSFolder "D:\Docs\"
    ''' and Typ "SL1NOT" the result is "D:\Docs\SL1\". A Typ without the suffix is used whole. With
    ''' no DOCSFolder set it returns an empty string and creates nothing.
    ''' </summary>
    Public ReadOnly Property NFolder(ByVal Typ As String) As String
        Get
            Dim P As String = DOCSFolder
            Dim C As String = Typ
            ' The comparison is case-sensitive: only an upper-case "NOT" suffix is stripped, which
            ' is why NOTFolder upper-cases first.
            If Right(C, 3) = "NOT" Then C = Left(C, Len(C) - 3)
            If P <> "" Then
                Dim D As String = P & IIf(Right(P, 1) <> "\", "\", "") & C
                If Dir(D, FileAttribute.Directory) = "" Then
                    ' MkDir creates a single level, so this relies on DOCSFolder itself already
                    ' existing.
                    MkDir(D)
                End If
                Return D & "\"
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property TemplateFldr() As String
        Get
            ' Stored under Locations/Templates with the same trailing-backslash rules as Folder,
            ' but reading gives an empty string rather than a default when nothing is stored.
            Dim P As String = UserSettings("HSDRTI/Locations/Templates")
            If P <> "" Then
                Return P & SolveTo.GlobalProcs.IIf(P <> "", SolveTo.GlobalProcs.IIf(Right(P, 1) = "\", "", "\"), "")
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            If Strings.Right(Value, 1) <> "\" And Value Like "[A-Za-z]:\" = False Then
                UserSettings("HSDRTI/Locations/Templates") = Value
            Else
                UserSettings("HSDRTI/Locations/Templates") = Strings.Left(Value, Len(Value) - 1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds the PAYROLL subfolder path under DOCSFolder, with a trailing backslash. Unlike
    ''' NFolder it does not create the folder, and it gives an empty string when DOCSFolder is
    ''' empty.
    ''' </summary>
    Public ReadOnly Property PAYROLLFolder() As String
        Get
            Dim R As String = DOCSFolder
            If R <> "" Then
                R &= SolveTo.GlobalProcs.IIf(R.EndsWith("\"), "", "\")
                R &= "PAYROLL\"
            End If
            Return R
        End Get
    End Property
    ''' <summary>
    ''' Output folder for a document type, stored in user settings under Folders with the type
    ''' upper-cased, so "fps" and "FPS" share one entry. Reading adds a trailing backslash to a
    ''' non-empty value and leaves an empty value empty.
    ''' </summary>
    Public Property Folder(ByVal Typ As String) As String
        Get
            Dim P As String = UserSettings("HSDRTI/Folders/" & UCase(Typ))
            Return P & IIf(P <> "", IIf(Right(P, 1) = "\", "", "\"), "")
        End Get
        Set(ByVal Value As String)
            ' One trailing backslash is trimmed before storing: "D:\Out\" and "D:\Out" are both
            ' stored as "D:\Out", and a drive root "D:\" is stored as "D:". The getter puts the
            ' backslash back, so "D:" reads as "D:\".
            If Strings.Right(Value, 1) <> "\" And Value Like "[A-Za-z]:\" = False Then
                UserSettings("HSDRTI/Folders/" & UCase(Typ)) = Value
            Else
                UserSettings("HSDRTI/Folders/" & UCase(Typ)) = Strings.Left(Value, Len(Value) - 1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Per-type X offset read from Offsets/&lt;TYPE&gt;/X. An empty or missing value gives 0, while
    ''' non-numeric text makes CDec raise an error to the caller. The setter stores the decimal as
    ''' text and creates the node path if needed.
    ''' </summary>
    Public Property XOffSet(ByVal Typ As String) As Decimal
        Get
            Dim P As String = UserSettings("HSDRTI/Offsets/" & UCase(Typ) & "/X")
            If P = "" Then Return 0
            Return CDec(P)
        End Get
        Set(ByVal Value As Decimal)
            UserSettings("HSDRTI/Offsets/" & UCase(Typ) & "/X") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same storage and conversion rules as XOffSet, for the Y value.
    ''' </summary>
    Public Property YOffSet(ByVal Typ As String) As Decimal
        Get
            Dim P As String = UserSettings("HSDRTI/Offsets/" & UCase(Typ) & "/Y")
            If P = "" Then Return 0
            Return CDec(P)
        End Get
        Set(ByVal Value As Decimal)
            UserSettings("HSDRTI/Offsets/" & UCase(Typ) & "/Y") = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns an empty string whatever Typ is given.
    ''' </summary>
    Public ReadOnly Property XMLComsFldr(ByVal Typ As String) As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returns a free spreadsheet path in Fld named Typ-yyyyMMdd.xls for today, or with the next
    ''' three-digit suffix when that name is taken. Existing suffixed names are scanned and the
    ''' highest number is kept, so with Typ-&lt;date&gt;-001.xls and -004.xls present the result
    ''' ends in -005.xls. If only the unsuffixed name exists, the scan finds nothing and -001 is
    ''' used.
    ''' </summary>
    Public Function NextSSFileNameInSpecFldr(ByVal Typ As String, ByVal Fld As String) As String
        Dim FN As String = Typ & "-" & Format(Today, "yyyyMMdd")
        Dim D As String = Fld
        If Not D.EndsWith("\") Then D &= "\"
        If Dir(D & FN & ".xls") = "" Then
            FN &= ".xls"
        Else
            Dim X As String
            Dim CNT As Integer = 0
            Dim Fn1 As String
            Dim P As Integer
            X = Dir(D & FN & "-*.xls")
            ' Dir() without arguments continues the search begun above, so no other Dir call may
            ' run inside this loop or the listing would restart.
            While X <> ""
                ' The number is the text after the last hyphen with the four-character extension
                ' removed; Val reads leading digits only, so a non-numeric tail counts as 0.
                P = InStrRev(X, "-")
                Fn1 = Mid(X, P + 1)
                Fn1 = Left(Fn1, Len(Fn1) - 4)
                If Val(Fn1) > CNT Then CNT = Val(Fn1)
                X = Dir()
            End While
            FN &= "-" & Format(CNT + 1, "000") & ".xls"
        End If
        NextSSFileNameInSpecFldr = D & FN
    End Function

#End Region

#Region "SERVER SETTINGS ----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------"
    Public ReadOnly Property VENDORID() As String
        Get
            ' Product details come from the shared settings file, not from the user settings file.
            Return Settings("HSDRTI/ProductDetails/VendorID")
        End Get
    End Property
    Public ReadOnly Property PRODNM() As String
        Get
            ' The Lite suffix is added only when IsLite is True.
            Return If(IsLite = True, My.Application.Info.ProductName & " Lite", My.Application.Info.ProductName)
        End Get
    End Property
    Public ReadOnly Property PRODVER() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property

    ''' <summary>
    ''' Normalises the server status to "" or "1" both when reading and before writing: empty or "0"
    ''' means off, and any other text means on. SubServer uses "1" to pick the test server.
    ''' </summary>
    Public Property SERVSTAT() As String
        Get
            SERVSTAT = UserSettings("HSDRTI/TestSettings/ServerStatus")
            If SERVSTAT = "" Or SERVSTAT = "0" Then
                SERVSTAT = ""
            Else
                SERVSTAT = "1"
            End If
        End Get
        Set(ByVal Value As String)
            Dim S As String
            S = IIf(Value = "" Or Value = "0", "", "1")
            UserSettings("HSDRTI/TestSettings/ServerStatus") = S
        End Set
    End Property
    Public Property TESTINLIVE() As String
        Get
            Return UserSettings("HSDRTI/TestSettings/TestInLive")
        End Get
        Set(ByVal Value As String)
            UserSettings("HSDRTI/TestSettings/TestInLive") = Value
        End Set
    End Property
    Public ReadOnly Property TIMESTAMP() As String
        Get
            Return UserSettings("HSDRTI/TestSettings/TimeStamp")
        End Get
    End Property

    ''' <summary>
    ''' The getter writes the value it has just read back unchanged. Through GetNode this creates
    ''' the element, with empty text, when it was missing, so reading also needs the user settings
    ''' file to exist. The setter stores "1" for True and an empty string for False.
    ''' </summary>
    Public Property FlagPayslipsForPrinting As Boolean
        Get
            Dim B As String = UserSettings("HSDRTI/PrintSettings/FlagPayslipsForPrinting")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/PrintSettings/FlagPayslipsForPrinting") = B
            Return R
        End Get
        Set(ByVal B As Boolean)
            Dim V As String = IIf(B, "1", "")
            UserSettings("HSDRTI/PrintSettings/FlagPayslipsForPrinting") = V
        End Set
    End Property

    ''' <summary>
    ''' Uses the same read-and-write-back pattern as FlagPayslipsForPrinting.
    ''' </summary>
    Public Property PRINTPAYSLIPSASSINLGEDOCUMENT As Boolean
        Get
            Dim B As String = UserSettings("HSDRTI/PrintSettings/PaySlipsAsSingleDoc")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/PrintSettings/PaySlipsAsSingleDoc") = B
            Return R
        End Get
        Set(ByVal B As Boolean)
            Dim V As String = IIf(B, "1", "")
            UserSettings("HSDRTI/PrintSettings/PaySlipsAsSingleDoc") = V
        End Set
    End Property

    ''' <summary>
    ''' Read the same way as the print flags, but the setter stores "1" or "0" rather than "1" or an
    ''' empty string.
    ''' </summary>
    Public Property MultiFPS As Boolean
        Get
            Dim B As String = UserSettings("HSDRTI/MultiFPS")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/MultiFPS") = B
            Return R
        End Get
        Set(ByVal B As Boolean)
            UserSettings("HSDRTI/MultiFPS") = IIf(B, "1", "0")
        End Set
    End Property

    ''' <summary>
    ''' Uses the same read-and-write-back pattern and "1"/"0" storage as MultiFPS.
    ''' </summary>
    Public Property StatPaytManual As Boolean
        Get
            Dim B As String = UserSettings("HSDRTI/AdvancedSettings/StatPaytManual")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/AdvancedSettings/StatPaytManual") = B
            Return R
        End Get
        Set(ByVal B As Boolean)
            UserSettings("HSDRTI/AdvancedSettings/StatPaytManual") = IIf(B, "1", "0")
        End Set
    End Property

    ''' <summary>
    ''' True only on an NT-platform system reporting version 6.0 whose product type from
    ''' GetProductInfo is one of the listed codes. Every other platform, version or product type
    ''' leaves bReturn at its default of False.
    ''' </summary>
    Public ReadOnly Property IsVista() As Boolean
        Get
            Dim bReturn As Boolean
            Dim OS As System.OperatingSystem

            OS = Environment.OSVersion
            If OS.Platform = PlatformID.Win32NT Then
                If OS.Version.Major = 6 Then  ' Vista
                    If OS.Version.Minor = 0 Then
                        Dim productType As Int64
                        GetProductInfo(6, 0, 0, 0, productType)

                        Select Case productType
                            Case OS_STARTER, OS_HBASIC, OS_HBASICN, OS_HPREM, OS_HPREMN, OS_BUSI, OS_BUSIN, OS_ENT, OS_ENTN, OS_ULTIMATE, OS_ULTIMATEN
                                bReturn = True
                            Case Else
                                bReturn = False
                        End Select
                    End If
                End If
            End If

            Return bReturn
        End Get
    End Property
    ''' <summary>
    ''' Keeps the subtype to "I" or "C": values are upper-cased on both read and write, and anything
    ''' else, including empty, becomes "I". For example "c" is stored as "C" and "x" as "I".
    ''' </summary>
    Public Property SubTyp As String
        Get
            Dim T As String = UCase(My.Application.AdvSetting.BSSubType)
            If UCase(T) <> "I" And UCase(T) <> "C" Then T = "I"
            Return T
        End Get
        Set(ByVal B As String)
            If UCase(B) = "I" Or UCase(B) = "C" Then
                My.Application.AdvSetting.BSSubType = UCase(B)
            Else
                My.Application.AdvSetting.BSSubType = "I"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same read-and-write-back pattern: "1" for True, empty for False.
    ''' </summary>
    Public Property PrePrintedP45 As Boolean
        Get
            Dim B As String = UserSettings("HSDRTI/PrintSettings/PrePrintedP45")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/PrintSettings/PrePrintedP45") = B
            Return R
        End Get
        Set(ByVal B As Boolean)
            Dim V As String = IIf(B, "1", "")
            UserSettings("HSDRTI/PrintSettings/PrePrintedP45") = V
        End Set
    End Property

    ''' <summary>
    ''' Uses the same read-and-write-back pattern as PrePrintedP45.
    ''' </summary>
    Public Property FullP60Print As Boolean
        Get
            Dim B As String = UserSettings("HSDRTI/PrintSettings/FullP60Print")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/PrintSettings/FullP60Print") = B
            Return R
        End Get
        Set(ByVal B As Boolean)
            Dim V As String = IIf(B, "1", "")
            UserSettings("HSDRTI/PrintSettings/FullP60Print") = V
        End Set
    End Property

    ''' <summary>
    ''' Picks the FPS namespace from the current tax year start: a start on or before the first
    ''' literal gives the plain node, and one on or after the second gives the node carrying a
    ''' StartDate attribute. The last line covers only a start lying between the two literals, such
    ''' as one with a time of day, and uses the plain node.
    ''' </summary>
    Public ReadOnly Property FPSNS() As String
        Get
            Dim S As Date = CurrentTaxYearStartDate
            If S <= #4/5/2013# Then Return Settings("HSDRTI/NamesSpaces/FPS")
            If S >= #4/6/2013# Then Return Settings("HSDRTI/NamesSpaces/FPS[@StartDate='2013-04-06']")
            Return Settings("HSDRTI/NamesSpaces/FPS")
        End Get
    End Property

    ''' <summary>
    ''' Makes the same choice as FPSNS, for the EAS namespace.
    ''' </summary>
    Public ReadOnly Property EASNS() As String
        Get
            Dim S As Date = CurrentTaxYearStartDate
            If S <= #4/5/2013# Then Return Settings("HSDRTI/NamesSpaces/EAS")
            If S >= #4/6/2013# Then Return Settings("HSDRTI/NamesSpaces/EAS[@StartDate='2013-04-06']")
            Return Settings("HSDRTI/NamesSpaces/EAS")
        End Get
    End Property

    ''' <summary>
    ''' Makes the same choice as FPSNS, for the NVR namespace.
    ''' </summary>
    Public ReadOnly Property NVRNS() As String
        Get
            Dim S As Date = CurrentTaxYearStartDate
            If S <= #4/5/2013# Then Return Settings("HSDRTI/NamesSpaces/NVR")
            If S >= #4/6/2013# Then Return Settings("HSDRTI/NamesSpaces/NVR[@StartDate='2013-04-06']")
            Return Settings("HSDRTI/NamesSpaces/NVR")
        End Get
    End Property

    Public ReadOnly Property SubServer() As String
        Get
            ' Uses the test server when SERVSTAT is "1" and the main server otherwise.
            If SERVSTAT = "1" Then
                Return Settings("HSDRTI/Servers/Test")
            Else
                Return Settings("HSDRTI/Servers/Main")
            End If
        End Get
    End Property

    Public ReadOnly Property StatServer() As String
        Get
            Return Settings("HSDRTI/Servers/Stat")
        End Get
    End Property

    Public ReadOnly Property UpdStatServer() As String
        Get
            Return Settings("HSDRTI/Servers/UpdStat")
        End Get
    End Property
    ''' <summary>
    ''' Runs the same first-match date-range search as EmergencyTaxCode over EmploymentAllowance
    ''' entries, but drops errors silently. No match gives 0.
    ''' </summary>
    Public ReadOnly Property EmploymentAllowance(ByVal Dt As Date) As Decimal
        Get
            Dim P As String = ""
            Try
                If Dir(Properties.RatesFile, FileAttribute.Hidden) <> "" Then
                    Dim XDoc As XmlDocument = New XmlDocument
                    XDoc.Load(RatesFile)
                    Dim Nsmgr As XmlNamespaceManager = New XmlNamespaceManager(XDoc.NameTable)
                    Nsmgr.AddNamespace("n", "TaxRates.xsd")
                    Dim List As XmlNodeList = XDoc.SelectNodes("n:VELROLIXTaxRates/n:Rates/n:EmploymentAllowance", Nsmgr)
                    Dim I As Integer
                    For I = 0 To List.Count - 1
                        Dim SD As String = GetAttrib(List.Item(I), "@StartDate")
                        Dim ED As String = GetAttrib(List.Item(I), "@EndDate")
                        Dim Matches As Boolean = True
                        If IsDate(SD) Then
                            If CDate(SD) > Dt Then Matches = False
                        End If
                        If Matches = True Then

                            If IsDate(ED) Then
                                If CDate(ED) < Dt Then Matches = False
                            End If
                        End If
                        If Matches Then
                            P = List.Item(I).InnerText
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            ' The conversion runs after the Try, so non-numeric text in a matched entry raises an
            ' error to the caller.
            EmploymentAllowance = If(P = "", 0D, CDec(P))
        End Get
    End Property


    ''' <summary>
    ''' Reads the inner text of the first node that the XPath N selects in the shared settings file,
    ''' or an empty string when the file or node is missing. The setter creates the path through
    ''' GetNode, so N must then be plain element names, and the file must already exist.
    ''' </summary>
    Private Property Settings(ByVal N As String) As String
        Get
            Settings = ""
            If Dir(SettingsFile, FileAttribute.Hidden) <> "" Then
                Dim Doc As XmlDocument = New XmlDocument
                Doc.Load(SettingsFile)
                Dim List As XmlNode = Doc.SelectSingleNode(N)
                If List IsNot Nothing Then
                    Settings = List.InnerText
                End If
                List = Nothing
            End If
        End Get
        Set(ByVal Value As String)
            Dim Doc As XmlDocument = New XmlDocument
            Doc.Load(SettingsFile)
            GetNode(Doc, N).InnerText = Value
            Doc.Save(SettingsFile)
            Doc = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Works like Settings but over the user settings file, which holds every per-user value in
    ''' this module; each call reloads the file.
    ''' </summary>
    Private Property UserSettings(ByVal N As String) As String
        Get
            UserSettings = ""
            If Dir(UserSettingsFile, FileAttribute.Normal) <> "" Then
                Dim Doc As XmlDocument = New XmlDocument
                Doc.Load(UserSettingsFile)
                Dim List As XmlNode = Doc.SelectSingleNode(N)
                If List IsNot Nothing Then
                    UserSettings = List.InnerText
                End If
                List = Nothing
            End If
        End Get
        Set(ByVal Value As String)
            Dim Doc As XmlDocument = New XmlDocument
            Doc.Load(UserSettingsFile)
            GetNode(Doc, N).InnerText = Value
            Doc.Save(UserSettingsFile)
            Doc = Nothing
        End Set
    End Property

    '   REGULAR EXPRESSIONS
    '   NiNo
    Public ReadOnly Property RE_NINO() As String
        Get
            RE_NINO = RegExps("RegExps/NINO")
        End Get
    End Property

    ''' <summary>
    ''' Returns the payroll's tax year end. By default this is the day before the anniversary of the
    ''' current tax year start. It is replaced by the payroll's own CurrTaxYrEndDate, fetched
    ''' through con, when that text parses as a date; an empty or unparseable value keeps the
    ''' default.
    ''' </summary>
    Public Function GetPRTYED(ByVal con As DataConnection.ConnectionObj, ByVal prID As Long) As Date
        '   Default first and last day of tax year
        Dim YE = GetCurrentTaxYearStartDate().AddYears(1)
        Dim ED As Date = YE.AddDays(-1)
        Dim PR As Payroll = My.Application.DataCon.GetPayroll(prID, con)
        If PR.CurrTaxYrEndDate <> "" Then
            Dim T As Date
            If Date.TryParse(PR.CurrTaxYrEndDate, T) Then ED = T
        End If
        '   return values
        GetPRTYED = ED
    End Function


    ''' <summary>
    ''' Chooses the tax code pattern by the tax-year-end year, testing the highest threshold first.
    ''' For example 2019 gives TaxCode2018, 2016 or 2017 give TaxCode2015, exactly 2015 gives
    ''' TaxCode2014, and anything below 2015 gives the plain TaxCode node.
    ''' </summary>
    Public ReadOnly Property RE_TaxCode(ByVal UseTaxYearEnd As Integer) As String
        Get

            If UseTaxYearEnd >= 2025 Then
                RE_TaxCode = RegExps("RegExps/TaxCode2025")
            ElseIf UseTaxYearEnd >= 2020 Then
                RE_TaxCode = RegExps("RegExps/TaxCode2020")
            ElseIf UseTaxYearEnd >= 2018 Then
                RE_TaxCode = RegExps("RegExps/TaxCode2018")
            ElseIf UseTaxYearEnd >= 2016 Then
                RE_TaxCode = RegExps("RegExps/TaxCode2015")
            ElseIf UseTaxYearEnd = 2015 Then
                RE_TaxCode = RegExps("RegExps/TaxCode2014")
            Else
                RE_TaxCode = RegExps("RegExps/TaxCode")
            End If
        End Get
    End Property

    '   String
    Public ReadOnly Property RE_String() As String
        Get
            Return RegExps("RegExps/String")
        End Get
    End Property
    '   AN - etc
    Public ReadOnly Property RE_ANString() As String
        Get
            Return RegExps("RegExps/ANString")
        End Get
    End Property
    '   Pcode
    Public ReadOnly Property RE_PCString() As String
        Get
            Return RegExps("RegExps/PCString")
        End Get
    End Property
    '   Initial
    Public ReadOnly Property RE_InitString() As String
        Get
            Return RegExps("RegExps/InitString")
        End Get
    End Property

    Public ReadOnly Property RE_StdString() As String
        Get
            ' Returns an empty string without reading the patterns file.
            RE_StdString = ""
        End Get
    End Property


    '   WeekNo
    Public ReadOnly Property RE_WeekNo() As String
        Get
            Return RegExps("RegExps/WeekNo")
        End Get
    End Property


    '   MonthNo
    Public ReadOnly Property RE_MonthNo() As String
        Get
            Return RegExps("RegExps/MonthNo")
        End Get
    End Property


    '   PerCov
    Public ReadOnly Property RE_PerCov() As String
        Get
            Return RegExps("RegExps/PerCov")
        End Get
    End Property


    '   NINO Letters
    Public ReadOnly Property RE_NILetters() As String
        Get
            Return RegExps("RegExps/NILetters")
        End Get
    End Property


    '   EPS Co Ref
    Public ReadOnly Property RE_ECON() As String
        Get
            Return RegExps("RegExps/ECON")
        End Get
    End Property


    '   Scheme Ref
    Public ReadOnly Property RE_SCON() As String
        Get
            Return RegExps("RegExps/SCON")
        End Get
    End Property

    ''' <summary>
    ''' Returns the inner text of node N in the patterns file, reloaded on every call. A missing
    ''' file or node gives an empty string, and callers receive that as the pattern.
    ''' </summary>
    Private ReadOnly Property RegExps(ByVal N As String) As String
        Get
            RegExps = ""
            If Dir(Properties.RegExpFile, FileAttribute.Normal) <> "" Then
                Dim Doc As XmlDocument = New XmlDocument
                Doc.Load(RegExpFile)
                Dim List As XmlNode = Doc.SelectSingleNode(N)
                If List IsNot Nothing Then
                    RegExps = List.InnerText
                End If
                List = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the next free XML name Typ-PN-yyyyMMdd for today in Folder(Typ), adding a three-digit
    ''' suffix one above the highest found. FN is returned ByRef as the bare file name, while the
    ''' result is the full path. Example: for Typ FPS and PN 12, with FPS-12-&lt;date&gt;.xml and
    ''' -002.xml present, FN becomes FPS-12-&lt;date&gt;-003.xml.
    ''' </summary>
    Public Function NextFileName(ByVal Typ As String, ByVal PN As String, Optional ByRef FN As String = "") As String
        FN = Typ & "-" & PN & "-" & Format(Today, "yyyyMMdd")
        Dim F As String = Folder(Typ)
        ' The trailing wildcard means any file whose extension begins with .xml takes the name.
        If Dir(F & FN & ".xml*") = "" Then
            FN &= ".xml"
        Else
            Dim X As String
            Dim CNT As Integer = 0
            Dim Fn1 As String
            Dim P As Integer
            X = Dir(F & FN & "-*.xml*")
            While X <> ""
                P = InStrRev(X, "-")
                Fn1 = Mid(X, P + 1)
                ' Four characters are removed as the extension. Val stops at the first non-digit,
                ' so a longer extension does not change the number.
                Fn1 = Left(Fn1, Len(Fn1) - 4)
                If Val(Fn1) > CNT Then CNT = Val(Fn1)
                X = Dir()
            End While
            FN &= "-" & Format(CNT + 1, "000") & ".xml"
        End If
        NextFileName = F & FN
    End Function

    ''' <summary>
    ''' Works like NextFileName but in NFolder(Typ), so the folder is created when needed, and only
    ''' exact .xml names are considered. The file name keeps Typ whole, including any NOT suffix.
    ''' With no DOCSFolder set, NFolder gives an empty string and only the bare file name is
    ''' returned.
    ''' </summary>
    Public Function DPSNextFileName(ByVal Typ As String, ByVal PN As String, Optional ByRef FN As String = "") As String
        FN = Typ & "-" & PN & "-" & Format(Today, "yyyyMMdd")
        Dim F As String = NFolder(Typ)
        If Dir(F & FN & ".xml") = "" Then
            FN &= ".xml"
        Else
            Dim X As String
            Dim CNT As Integer = 0
            Dim Fn1 As String
            Dim P As Integer
            X = Dir(F & FN & "-*.xml")
            While X <> ""
                P = InStrRev(X, "-")
                Fn1 = Mid(X, P + 1)
                Fn1 = Left(Fn1, Len(Fn1) - 4)
                If Val(Fn1) > CNT Then CNT = Val(Fn1)
                X = Dir()
            End While
            FN &= "-" & Format(CNT + 1, "000") & ".xml"
        End If
        Return F & FN
    End Function


    ''' <summary>
    ''' Spreadsheet counterpart of NextFileName, with no PN part, in Folder(Typ); numbering works
    ''' the same way.
    ''' </summary>
    Public Function NextSSFileName(ByVal Typ As String, Optional ByRef FN As String = "") As String
        FN = Typ & "-" & Format(Today, "yyyyMMdd")
        Dim F As String = Folder(Typ)
        If Dir(F & FN & ".xls") = "" Then
            FN &= ".xls"
        Else
            Dim X As String
            Dim CNT As Integer = 0
            Dim Fn1 As String
            Dim P As Integer
            X = Dir(F & FN & "-*.xls")
            While X <> ""
                P = InStrRev(X, "-")
                Fn1 = Mid(X, P + 1)
                Fn1 = Left(Fn1, Len(Fn1) - 4)
                If Val(Fn1) > CNT Then CNT = Val(Fn1)
                X = Dir()
            End While
            FN &= "-" & Format(CNT + 1, "000") & ".xls"
        End If
        NextSSFileName = F & FN
    End Function

    Private Function GetAttribute(ByVal Nd As XmlNode, ByVal N As String) As XmlNode
        Dim Nd1 As XmlAttribute = Nd.SelectSingleNode(N)
        If Nd1 Is Nothing Then
            Nd1 = Nd.OwnerDocument.CreateAttribute(N.Replace("@", ""))
            Nd.Attributes.Append(Nd1)
        End If
        Return Nd1
    End Function
    ''' <summary>
    ''' Returns the element at slash-separated path N, creating any missing elements along it. The
    ''' first segment is looked up at document level and, when absent, appended as the document
    ''' element, so it must match the existing root or the document must be empty. Later segments
    ''' are searched for and created under the previous one. Segments are used as element names, so
    ''' N must hold no predicates or attribute steps when anything needs creating.
    ''' </summary>
    Private Function GetNode(ByRef Doc As XmlDocument, ByRef N As String) As XmlElement
        Dim Nd As XmlElement = Nothing
        Dim ND1 As XmlElement = Nothing
        Nd = Doc.SelectSingleNode(N)
        If Nd Is Nothing Then
            Dim A As String() = Split(N, "/")
            Dim I As Integer
            For I = 0 To UBound(A)
                If ND1 Is Nothing Then
                    Nd = Doc.SelectSingleNode(A(I))
                    If Nd Is Nothing Then
                        Nd = Doc.CreateElement(A(I))
                        Doc.AppendChild(Nd)
                    End If
                Else
                    Nd = ND1.SelectSingleNode(A(I))
                    If Nd Is Nothing Then
                        Nd = Doc.CreateElement(A(I))
                        ND1.AppendChild(Nd)
                    End If
                End If
                ND1 = Nd
            Next I
            ND1 = Nothing
        End If
        Return Nd
    End Function
    ''' <summary>
    ''' Returns the inner text of the first node that N selects in D, or an empty string when
    ''' nothing matches.
    ''' </summary>
    Public Function GetValue(ByRef D As XmlDocument, ByRef N As String) As String
        Dim Nd As XmlNode = D.SelectSingleNode(N)
        GetValue = ""
        If Nd IsNot Nothing Then GetValue = Nd.InnerText
        Nd = Nothing
    End Function
    ''' <summary>
    ''' Uses the same read-and-write-back pattern as the print flags; the setter stores "1" or "0".
    ''' </summary>
    Public Property UsePAYERefFromSS() As Boolean
        Get
            Dim b As String = UserSettings("HSDRTI/SplitFiles/UsePAYERefFromSS")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/SplitFiles/UsePAYERefFromSS") = b
            Return R
        End Get
        Set(ByVal value As Boolean)
            UserSettings("HSDRTI/SplitFiles/UsePAYERefFromSS") = IIf(value = True, "1", "0")
        End Set
    End Property
    ''' <summary>
    ''' Uses the same read-and-write-back pattern and "1"/"0" storage as UsePAYERefFromSS.
    ''' </summary>
    Public Property IgnoreFormat() As Boolean
        Get
            Dim b As String = UserSettings("HSDRTI/IgnoreFormat")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/IgnoreFormat") = B
            Return R
        End Get
        Set(ByVal value As Boolean)
            UserSettings("HSDRTI/IgnoreFormat") = IIf(value = True, "1", "0")
        End Set
    End Property

    ''' <summary>
    ''' Runs the same first-match date-range search over ALAllowance entries. No match or an error
    ''' gives 0, and errors are shown in a message box.
    ''' </summary>
    Public ReadOnly Property ALAllowance(ByVal Dt As Date) As Decimal
        Get
            ALAllowance = 0
            Try
                If Dir(Properties.RatesFile, FileAttribute.Hidden) <> "" Then
                    Dim XDoc As XmlDocument = New XmlDocument
                    XDoc.Load(RatesFile)
                    Dim Nsmgr As XmlNamespaceManager = New XmlNamespaceManager(XDoc.NameTable)
                    Nsmgr.AddNamespace("n", "TaxRates.xsd")
                    Dim List As XmlNodeList = XDoc.SelectNodes("n:VELROLIXTaxRates/n:Rates/n:ALAllowance", Nsmgr)
                    Dim I As Integer
                    For I = 0 To List.Count - 1
                        Dim SD As String = GetAttrib(List.Item(I), "@StartDate")
                        Dim ED As String = GetAttrib(List.Item(I), "@EndDate")
                        Dim Matches As Boolean = True
                        If IsDate(SD) Then
                            If CDate(SD) > Dt Then Matches = False
                        End If
                        If Matches Then
                            If IsDate(ED) Then
                                If CDate(ED) < Dt Then Matches = False
                            End If
                        End If
                        If Matches Then
                            ALAllowance = CDecS(List.Item(I).InnerText)
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Getting Annual Levy Allowance")
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Runs the same search over ALPercent entries and returns the stored percentage as a fraction.
    ''' </summary>
    Public ReadOnly Property ALPercent(ByVal Dt As Date) As Decimal
        Get
            ALPercent = 0
            Try
                If Dir(Properties.RatesFile, FileAttribute.Hidden) <> "" Then
                    Dim XDoc As XmlDocument = New XmlDocument
                    XDoc.Load(RatesFile)
                    Dim Nsmgr As XmlNamespaceManager = New XmlNamespaceManager(XDoc.NameTable)
                    Nsmgr.AddNamespace("n", "TaxRates.xsd")
                    Dim List As XmlNodeList = XDoc.SelectNodes("n:VELROLIXTaxRates/n:Rates/n:ALPercent", Nsmgr)
                    Dim I As Integer
                    For I = 0 To List.Count - 1
                        Dim SD As String = GetAttrib(List.Item(I), "@StartDate")
                        Dim ED As String = GetAttrib(List.Item(I), "@EndDate")
                        Dim Matches As Boolean = True
                        If IsDate(SD) Then
                            If CDate(SD) > Dt Then Matches = False
                        End If
                        If Matches Then
                            If IsDate(ED) Then
                                If CDate(ED) < Dt Then Matches = False
                            End If
                        End If
                        If Matches Then
                            ALPercent = CDecS(List.Item(I).InnerText)
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Error Getting Apprentice Levy Percentage")
            End Try
            ' Example: a stored 0.5 becomes 0.005. This runs after the Try, so a failed or empty
            ' lookup still gives 0.
            ALPercent /= 100
        End Get
    End Property

    ''' <summary>
    ''' Read with the write-back pattern of FlagPayslipsForPrinting; this module has no setter for
    ''' it.
    ''' </summary>
    Public ReadOnly Property UseSMTPToSendEmail As Boolean
        Get
            Dim b As String = Properties.UserSettings("HSDRTI/Email/UseSMTP")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/Email/UseSMTP") = b
            Return R
        End Get

    End Property

    ''' <summary>
    ''' Read in the same way as UseSMTPToSendEmail, from its own node.
    ''' </summary>
    Public ReadOnly Property UseOutlookToSendEmail As Boolean
        Get
            Dim b As String = Properties.UserSettings("HSDRTI/Email/UseOutlook")
            Dim R As Boolean = SToB(B)
            UserSettings("HSDRTI/Email/UseOutlook") = b
            Return R
        End Get

    End Property

    ''' <summary>
    ''' The email connection values are read as raw text from user settings; an empty string means
    ''' the value is not set.
    ''' </summary>
    Public ReadOnly Property SMTPServer As String
        Get
            Return Properties.UserSettings("HSDRTI/Email/SMTPServer")
        End Get
    End Property

    Public ReadOnly Property SMTPPort As String
        Get
            Return Properties.UserSettings("HSDRTI/Email/SMTPPort")
        End Get
    End Property
    Public ReadOnly Property SMTPUser As String
        Get
            Return Properties.UserSettings("HSDRTI/Email/SMTPUser")
        End Get
    End Property

    Public ReadOnly Property SMTPPassword As String
        Get
            Return Properties.UserSettings("HSDRTI/Email/SMTPPassword")
        End Get
    End Property

    Public ReadOnly Property SenderAddress As String
        Get
            Return Properties.UserSettings("HSDRTI/Email/SenderAddress")
        End Get
    End Property


#End Region

End Module
