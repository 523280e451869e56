Imports System.Xml
''' <summary>
''' The program's licence: read from the licence file (FileLicense), checked at start, obtained,
''' tested, renewed and revoked through the licence server, or through the activation dialog
''' (license) when there is none.
''' </summary>
Public Class cLicence
    Inherits FileLicense

    Public AppName As String = ""
    Public AppPath As String = ""
    Public Version As String = ""
    Public FullVersion As String = ""
    Public PinName As String = ""
    Public PinNo As String = ""
    Public UserNo As String = ""
    Public IsUserNoReq As Boolean
    Public SerialNumber As String = ""
    Public LicenseNumber As String = ""
    Public FullLicenseNumber As String = ""
    Public LD As String = ""
    Public ProgramLicensed As Boolean
    ''' <summary>True until the user has been told why the program is not licensed.</summary>
    Public ShowAbout As Boolean = True
    Public SuccessLicAppRef As String = ""
    Public PayloadFilePath As String = ""
    ''' <summary>Where the revoke program shows the server's answers.</summary>
    Public MsgTxtBox As Label

    Public ReadOnly Property UserSettingsFile As String
        Get
            Return User_SettingsFile(AppRef)
        End Get
    End Property

    ''' <summary>The licence server's address: Servers/LicTest of the program's Settings.xml.</summary>
    Public ReadOnly Property LicWebAdd As String
        Get
            Dim F As String = URL_SettingsFile(AppRef)
            If Not My.Computer.FileSystem.FileExists(F) Then Return ""
            Dim Doc As New XmlDocument
            Doc.Load(F)
            Return Trim(ReadNode(Doc, RtName & "/Servers/LicTest"))
        End Get
    End Property
    Public ReadOnly Property TestWebAdd As String
        Get
            Return LicWebAdd
        End Get
    End Property

    ''' <summary>The install date (ddyyMM); the first reading records today.</summary>
    Public Property InstDate As String
        Get
            Dim D As String = Setting("ID", IsAddIn)
            If D = "" Then
                D = Format(Today, "ddyyMM")
                Setting("ID", IsAddIn) = D
            End If
            Return D
        End Get
        Set(value As String)
            Setting("ID", IsAddIn) = value
        End Set
    End Property

    Public Function ReSetInstallDate() As String
        Dim Old As String = Setting("ID", IsAddIn)
        InstDate = Format(Today, "ddyyMM")
        Return "Install date reset from " & Old & " on " & Format(Today, "dd/MM/yyyy")
    End Function

    ''' <summary>The product whose PIN this is (see DoesPinMatchPayroll); other PINs keep AppRef.</summary>
    Public Function LicAppRef(ByVal Pin As String) As String
        Dim P As String = Trim(Pin)
        If Left(P, 2) = "52" Or Left(P, 3) = "952" Or Left(P, 2) = "96" Then Return "PRBASIC1P"
        If Left(P, 2) = "50" Or Left(P, 3) = "950" Or Left(P, 2) = "51" Or Left(P, 3) = "951" Then Return "PRBASIC1"
        Return AppRef
    End Function

    Public Function Pack(ByVal S As String) As String
        Return mGenValCode.Pack(S)
    End Function

    ''' <summary>
    ''' Runs the licence check. With no licence the activation dialog opens; a licence due its test
    ''' is tested with the server, and an expired one offers a renewal. Returns False only when
    ''' the check itself failed; ProgramLicensed holds the answer.
    ''' </summary>
    Public Function CheckLicence() As Boolean
        ProgramLicensed = False
        ShowAbout = True
        UpdateLic()
        If ReadLicenceFile() = "" Then
            Dim F As New license
            F.tmp = Me
            F.ShowDialog()
            Return True
        End If
        ' The serial's date as licensed, else the date the serial carries itself.
        Dim SerialDt As String = Setting("LD", IsAddIn)
        If SerialDt = "" Then GetDatesFromSerial(SerialNumber, "", SerialDt)
        If Not CheckLicenseInfo(InstDate, SerialDt, LicenseNumber) Then
            MsgBox("The license held on this computer is not valid for it.", MsgBoxStyle.Exclamation, "   License")
            ShowAbout = False
            Return True
        End If
        ' The key itself can't be verified on this machine, so the server tests every licence at
        ' every start rather than only from its next test date.
        If Not PerformCheckTest() Then Return True
        ProgramLicensed = Not IsExpired()
        Return True
    End Function

    ''' <summary>An expired licence offers a renewal, one expiring within a month a reminder.</summary>
    Private Function IsExpired() As Boolean
        If StoB(License("HasGotExpDate")) = False Then Return False
        Dim Exp As String = License("CurrExpDate")
        If Not IsDate(Exp) Then Return False
        Dim F As New frmExp
        If CDate(Exp) < Today Then
            F.Init("EXP", Exp, "1")
        ElseIf CDate(Exp) <= Today.AddMonths(1) Then
            If Setting("RM", IsAddIn) <> "" AndAlso CDate(Setting("RM", IsAddIn)) > Today Then Return False
            F.Init("LASTMONTH", Exp, "1")
        Else
            Return False
        End If
        F.ShowDialog()
        If F.IsReq Then RefreshExpiryDate()
        If F.Is7Day Then Setting("RM", IsAddIn) = Format(Today.AddDays(7), "yyyy-MM-dd")
        Exp = License("CurrExpDate")
        Return IsDate(Exp) AndAlso CDate(Exp) < Today
    End Function

    Private Shared Function StoB(ByVal S As String) As Boolean
        Select Case UCase(Trim(S))
            Case "1", "TRUE", "T", "YES", "Y"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>Tests the licence with the server; a refusal or no answer leaves it unlicensed.</summary>
    Public Function PerformCheckTest() As Boolean
        Dim F As New frmProcess
        Dim Res As Boolean = F.CheckTest(Me)
        If F.ResetLic Then ResetLicence()
        ProgramLicensed = Res
        Return Res
    End Function

    ''' <summary>
    ''' The server's test of this licence. counts is what the server answers (-3 passes despite a
    ''' failed test); a refusal gives -1, which offers the validation code, and no answer 0.
    ''' </summary>
    Public Function InternalCheckTest(ByVal Frm As frmProcess, ByRef Pin As String, ByRef SerNo As String, ByRef NewKey As String, ByRef RelDate As String, ByRef ErrMsg As String, ByRef Counts As Long, ByRef ReDate As String) As Boolean
        Counts = 0
        If ReadLicenceFile() = "" Then
            ErrMsg = "No License Found"
            Return False
        End If
        Pin = PinNo
        SerNo = SerialNumber
        Dim Refused As Boolean
        Dim Ans As XmlDocument = LicenceRequestEx(TestWebAdd, UserSettingsFile, If(Frm Is Nothing, Nothing, Frm.Label12), "   License Test", ErrMsg, Refused, False, "CHECKTEST", Request())
        If Ans Is Nothing Then
            If Refused Then
                Counts = -1
            Else
                MsgBox("Unable to connect to the licensing server." & vbCrLf & ErrMsg, MsgBoxStyle.Exclamation, "   License Test")
            End If
            Return False
        End If
        Counts = clngS(ReadNode(Ans, "Root/App/Counts"))
        NewKey = ReadNode(Ans, "Root/App/Licence")
        RelDate = ReadNode(Ans, "Root/App/RelDate")
        ReDate = ReadNode(Ans, "Root/App/NewExpDate")
        If NewKey = "" Then NewKey = LicenseNumber
        Dim NT As String = ReadNode(Ans, "Root/App/NextTestDate")
        If IsDate(NT) Then SetupLic(NewKey, PackDate(PinNo, CDate(NT)), ReDate)
        Return True
    End Function

    ''' <summary>The licence fields every request carries.</summary>
    Private Function Request() As String()
        Return New String() {"Pin", PinNo, "Ref", AppRef, "Serial", SerialNumber, "Licence", LicenseNumber,
            "FullLicence", FullLicenseNumber, "Vers", Version, "FullVers", FullVersion}
    End Function

    ''' <summary>Stores a licence renewed by the server or by a validation code.</summary>
    Public Sub SetupLic(ByVal Key As String, ByVal TestDate As String, ByVal ReDate As String)
        If Key <> "" Then LicenseNumber = Key
        FullLicenseNumber = Replace(LicenseNumber, "-", "") & TestDate & Mid(Replace(SerialNumber, "-", ""), 21)
        WriteLicenseFile()
        If IsDate(ReDate) Then WriteExpDate(ReDate)
        ProgramLicensed = True
    End Sub

    ''' <summary>Asks the server for the licence's current expiry date (KeyStr).</summary>
    Public Function GetExpDate(ByVal Frm As frmProcess, ByRef TestString As String, ByRef TestCounter As Integer, ByRef KeyStr As String) As Boolean
        ReadLicenceFile()
        TestCounter += 1
        Dim Ans As XmlDocument = LicenceRequestEx(LicWebAdd, UserSettingsFile, If(Frm Is Nothing, Nothing, Frm.Label12), "   License Expiry Date", TestString, False, True, "EXPDATE", Request())
        If Ans Is Nothing Then Return False
        KeyStr = ReadNode(Ans, "Root/App/NewExpDate")
        Return IsDate(KeyStr)
    End Function

    Public Sub RefreshExpiryDate()
        Dim F As New frmProcess
        If F.GetExpDate(Me) Then WriteExpDate(F.ExpDate)
    End Sub

    Public Sub WriteExpDate(ByVal D As String)
        License("CurrExpDate") = Format(CDate(D), "yyyy-MM-dd")
        License("HasGotExpDate") = "1"
    End Sub

    ''' <summary>
    ''' A licence fits: 25 characters with the product's PIN in characters 11 to 15, installed on
    ''' a real date no later than its serial's date, which is not in the future.
    ''' </summary>
    Public Function CheckLicenseInfo(ByVal InstallDt As String, ByVal SerialDt As String, ByVal LicNo As String) As Boolean
        Dim L As String = UCase(Replace(LicNo, "-", ""))
        If Len(L) <> 25 OrElse Not L Like Replace(Space(25), " ", "[0-9A-Z]") Then Return False
        If Not DoesPinMatchPayroll(L) Then Return False
        Dim I As Date, S As Date
        If Not DDYYMM(InstallDt, I) Or Not DDYYMM(SerialDt, S) Then Return False
        Return I <= S And S <= Today
    End Function

    Private Shared Function DDYYMM(ByVal T As String, ByRef D As Date) As Boolean
        If Not T Like "######" Then Return False
        Return Date.TryParseExact(T, "ddyyMM", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, D)
    End Function

    ''' <summary>The install date and the serial's own date (both ddyyMM) that a serial carries.</summary>
    Public Sub GetDatesFromSerial(ByVal SerNo As String, ByRef InstallDt As String, ByRef SerialDt As String)
        Dim I As Date, S As Date
        If mGenValCode.ProcessSerNon(SerNo, I, S, "") Then
            InstallDt = Format(I, "ddyyMM")
            SerialDt = Format(S, "ddyyMM")
        End If
    End Sub

    ''' <summary>Reads the licence file into the fields; returns the licence number ("" for none).</summary>
    Public Function ReadLicenceFile() As String
        LicenseNumber = License("LicenseKey")
        FullLicenseNumber = License("FullLicenseKey")
        SerialNumber = License("SerialNo")
        UserNo = License("usrNo")
        PinNo = License("PinNo")
        If PinNo = "" Then PinNo = Mid(Replace(LicenseNumber, "-", ""), 11, 5)
        Return LicenseNumber
    End Function

    Public Function ReadSerialNo() As String
        Return License("SerialNo")
    End Function

    ''' <summary>Writes the licence held in the fields; with no serial the file is cleared.</summary>
    Public Sub WriteLicenseFile()
        If SerialNumber = "" Or LicenseNumber = "" Then
            ClearLicenseDetails()
        Else
            WriteLicenseDetails(FullLicenseNumber, LicenseNumber, SerialNumber, UserNo, "", "", "", PinNo)
            WriteLicenseDate(AppRef, "", LD, "", IsAddIn)
        End If
    End Sub

    Public Sub WriteSerialNoToINI()
        License("SerialNo") = SerialNumber
    End Sub

    ''' <summary>The licence request file sent to the vendor when there is no internet.</summary>
    Public Sub WriteSerialFileV2(ByVal File As String, ByVal SerNo As String, ByVal UN As String, ByVal Pin As String, ByVal Ref As String, ByVal Ver As String, ByVal Comp As String)
        Dim Doc As New XmlDocument
        SetVal(Doc, "SerialNo", SerNo, False)
        SetVal(Doc, "UserName", UN, False)
        SetVal(Doc, "PinNo", Pin, False)
        SetVal(Doc, "AppRef", Ref, False)
        SetVal(Doc, "Version", Ver, False)
        SetVal(Doc, "CompName", Comp, False)
        SetVal(Doc, "InstDate", InstDate, False)
        PutXMLObj(File, Doc)
        Dim P As String = AppPath
        If Right(P, 1) <> "\" Then P &= "\"
        PutXMLObj(P & "tmp.ser", Doc)
    End Sub

    ''' <summary>
    ''' Reads a licence file the vendor made from this computer's request file: serial (SN),
    ''' licence (CD), user number (pc), install date (Pin) and licence date (Un).
    ''' </summary>
    Public Function LoadLicenceFileV2(ByVal Frm As Form, ByVal File As String, ByRef SN As String, ByRef CD As String, ByRef pc As String, ByRef Pin As String, ByRef Un As String) As Boolean
        Dim P As String = AppPath
        If Right(P, 1) <> "\" Then P &= "\"
        If Not My.Computer.FileSystem.FileExists(P & "tmp.ser") Then Return False
        Dim Req As XmlDocument, Doc As XmlDocument
        Try
            Req = GetXMLObj(P & "tmp.ser")
            Doc = GetXMLObj(File)
        Catch ex As Exception
            ' A file that isn't a licence (plain text, or not written by the vendor) can't be read.
            Return False
        End Try
        SN = GetVal(Doc, "SerialNo", "", False)
        If SN = "" OrElse SN <> GetVal(Req, "SerialNo", "", False) Then Return False
        CD = GetVal(Doc, "License", "", False)
        pc = GetVal(Doc, "UserNo", "", False)
        Pin = GetVal(Req, "InstDate", "", False)
        Un = GetVal(Doc, "LicenseDate", "", False)
        Return CD <> ""
    End Function

    ''' <summary>Copies the licence to the shared licence database when the settings name one.</summary>
    Public Sub CheckForDatabase()
        Dim DB As New DatabaseLicense
        DB.AppRef = AppRef
        DB.IsAddIn = IsAddIn
        Try
            DB.OpenCon()
        Catch ex As Exception
            Exit Sub
        End Try
        Try
            DB.ReadLocalLicense("", "", "", "", "", "", "")
            DB.WriteLicenseDetails(FullLicenseNumber, LicenseNumber, SerialNumber, UserNo, "", "", "", PinNo)
            ' The other users' licences in the database that are due a test go to the server too.
            DB.LicTest = AddressOf InternalCheckTestNoFeedBack
            DB.PerformCheckTestForAll()
        Catch ex As Exception
        Finally
            DB.CloseCon()
        End Try
    End Sub

    ''' <summary>The server's test of another licence, with no dialogs; a refusal gives False.</summary>
    Public Function InternalCheckTestNoFeedBack(ByRef Pin As String, ByRef SerNo As String, ByRef LicNo As String, ByRef FullLicNo As String, ByRef ExpDate As String) As Boolean
        Dim ErrMsg As String = ""
        Dim Ans As XmlDocument = LicenceRequestEx(TestWebAdd, UserSettingsFile, Nothing, "", ErrMsg, False, False, "CHECKTEST", New String() {
            "Pin", Pin, "Ref", AppRef, "Serial", SerNo, "Licence", LicNo, "FullLicence", FullLicNo, "Vers", Version, "FullVers", FullVersion})
        If Ans Is Nothing Then Return False
        Dim NT As String = ReadNode(Ans, "Root/App/NextTestDate")
        If IsDate(NT) Then FullLicNo = Replace(LicNo, "-", "") & PackDate(Pin, CDate(NT)) & Mid(Replace(SerNo, "-", ""), 21)
        ExpDate = ReadNode(Ans, "Root/App/NewExpDate")
        Return True
    End Function

    Public Sub ResetLicence()
        ClearLicenseDetails()
        ProgramLicensed = False
    End Sub

    Public Sub KillLicenceFile()
        If My.Computer.FileSystem.FileExists(LicFile(AppRef)) Then My.Computer.FileSystem.DeleteFile(LicFile(AppRef))
        ProgramLicensed = False
    End Sub

    ''' <summary>The code that tells the vendor, offline, that this licence was revoked today.</summary>
    Public Function GenerateRevokeCode(ByVal SerNo As String, ByVal Pin As String) As String
        Dim I As Date, S As Date, D As Date = Today, ValA As String = ""
        mGenValCode.ProcessSerNon(SerNo, I, S, ValA)
        Return mGenValCode.GenerateValidationCode(D, S, ValA, Pin)
    End Function

    ''' <summary>Revokes the licence with the server; its answer shows in MsgTxtBox.</summary>
    Public Function OnlineRevoke(ByVal SerNo As String, ByVal Pin As String) As Boolean
        SerialNumber = SerNo
        PinNo = Pin
        Return LicenceRequest(LicWebAdd, UserSettingsFile, MsgTxtBox, "   Revoke License Online", "REVOKE", Request()) IsNot Nothing
    End Function
End Class
