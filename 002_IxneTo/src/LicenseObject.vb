Imports System.Xml
Imports VELROLIXProxySet
Public MustInherit Class LicenseObject
    ''' <summary>
    ''' Root element name that ReadSetting uses in its XPath. AppRef is compared case-insensitively:
    ''' "vatpro1" gives "VATPRO", and any unlisted AppRef gives "HSDRTI".
    ''' </summary>
    Public ReadOnly Property RtName() As String
        Get
            RtName = "HSDRTI"
            Select Case UCase(AppRef)
                Case "VATPRO1"
                    RtName = "VATPRO"
                Case "CISPRO1"
                    RtName = "CISPRO"
                Case "HSDADMIN1"
                    RtName = "VELROLIX"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Selects the data folder in AppDataPath, the root name in RtName and the accepted pin
    ''' prefixes in DoesPinMatchPayroll. It must be set before UpdateLic or ReadSetting is called.
    ''' </summary>
    Public AppRef As String
    ''' <summary>
    ''' Handed unchanged to CreateSettingFile when UpdateLic finds no local license.
    ''' </summary>
    Public SerialRegPath As String
    ''' <summary>
    ''' When True, the folder is still chosen by Ref even if the running product is not one of the
    ''' three listed in AppDataPath.
    ''' </summary>
    Public IsAPI As Boolean

    ''' <summary>
    ''' Default indexed property. It starts at the common application data folder plus a fixed
    ''' vendor folder. For other products (when not IsAPI) it appends the product name and stops.
    ''' Otherwise it appends a subfolder chosen by Ref, for example "CISPRO1" giving "\CIS Pro".
    ''' </summary>
    Protected Default ReadOnly Property AppDataPath(ByVal Ref As String) As String
        Get
            AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            If Not AppDataPath.EndsWith("\") Then AppDataPath &= "\"
            AppDataPath &= "Valvatec Software"
            Select Case UCase(My.Application.Info.ProductName)
                Case "LANRAREX", "BRILAVEX.NET", "HSDCONFIG"
                Case Else
                    ' Exit Property returns the path as built so far, so the Ref-based selection
                    ' below is skipped.
                    If Not IsAPI Then AppDataPath &= "\" & My.Application.Info.ProductName : Exit Property
            End Select
            Select Case UCase(Ref)
                Case "RTIPRO1"
                    AppDataPath &= "\RTI Submission"
                Case "RTILITE1"
                    AppDataPath &= "\RTI Submission"
                Case "PRBASIC1"
                    AppDataPath &= "\RTI Payroll"
                Case "PRBASIC1L"
                    AppDataPath &= "\RTI Payroll"
                Case "PRBASIC1P"
                    AppDataPath &= "\RTI Payroll for Pensions"
                Case "VATPRO1"
                    AppDataPath &= "\VAT Pro"
                Case "CISPRO1"
                    AppDataPath &= "\CIS Pro"
                Case "P45PRT"
                    AppDataPath &= "\VELROLIX PAYE Printer"
                Case "RTIEYU1"
                    AppDataPath &= "\RTI EYU"
                Case "HSDTRUSTS1"
                    AppDataPath &= "\Trusts"
                Case "HSDLABELS1"
                    AppDataPath &= "\VELROLIXLabels"
                Case "EXPBEN"
                    AppDataPath &= "\VELROLIXExpAndBen"
                Case "HSDFTP"
                    AppDataPath &= "\HSDFTP"
                Case "PRINTINT"
                    AppDataPath &= "\VELROLIXPayrollPrint"
                Case "HSDADMIN1"
                    AppDataPath &= "\VELROLIXAdmin"
                Case "HSDSSASADM"
                    AppDataPath &= "\VELROLIX SSAS Admin"
                Case "SSASINV"
                    AppDataPath &= "\VELROLIX SSAS Account"
                ' The subfolder name is the entire text of appName.txt beside the executable,
                ' taken verbatim, so any trailing newline becomes part of the path.
                Case "HSDUTILL"
                    Dim AppFld As String = My.Application.Info.DirectoryPath
                    If Not AppFld.EndsWith("\") Then AppFld &= "\"
                    Dim ExTxt As String = "\" & My.Computer.FileSystem.ReadAllText(AppFld & "appName.txt")
                    AppDataPath &= ExTxt
                ' If no matching folder exists, the executable's own folder is used instead. A
                ' trailing backslash is removed so that "\Settings" appends without a doubled
                ' separator.
                Case Else
                    Dim Inf As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(My.Application.Info.DirectoryPath)
                    If My.Computer.FileSystem.DirectoryExists(AppDataPath & Inf.Name) Then
                        AppDataPath &= Inf.Name
                    Else
                        AppDataPath = My.Application.Info.DirectoryPath
                        If AppDataPath.EndsWith("\") Then AppDataPath = Mid(AppDataPath, 1, Len(AppDataPath) - 1)
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Relies on AppDataPath not ending in a backslash, since "\Settings" is appended directly.
    ''' </summary>
    Protected ReadOnly Property AppSettingsPath(ByVal Ref As String) As String
        Get
            AppSettingsPath = AppDataPath(Ref) & "\Settings"
        End Get
    End Property

    ''' <summary>
    ''' Always ends in "xml\", so the file properties below append bare names, e.g. "...\VAT
    ''' Pro\Settings\xml\Properties".
    ''' </summary>
    Protected ReadOnly Property xmlPath(ByVal Ref As String) As String
        Get
            Dim pth As String = AppSettingsPath(Ref)
            If Microsoft.VisualBasic.Right(pth, 1) <> "\" Then pth &= "\"
            xmlPath = pth & "xml\"
        End Get
    End Property

    Protected ReadOnly Property LicFile(ByVal Ref As String) As String
        Get
            LicFile = xmlPath(Ref) & "Properties"
        End Get
    End Property

    Protected ReadOnly Property DBLicFile(ByVal Ref As String) As String
        Get
            DBLicFile = xmlPath(Ref) & "DBProperties"
        End Get
    End Property

    Public ReadOnly Property _SettingsFile(ByVal Ref As String) As String
        Get
            _SettingsFile = xmlPath(Ref) & "Setting"
        End Get
    End Property
    Public ReadOnly Property URL_SettingsFile(ByVal Ref As String) As String
        Get
            URL_SettingsFile = xmlPath(Ref) & "Settings.xml"
        End Get
    End Property
    Public ReadOnly Property User_SettingsFile(ByVal Ref As String) As String
        Get
            User_SettingsFile = xmlPath(Ref) & "UserSettings.xml"
        End Get
    End Property
    ''' <summary>
    ''' Signature for a license check routine that LicTest holds. All arguments are ByRef, so the
    ''' routine can write values back to the caller.
    ''' </summary>
    Public Delegate Function dlg_InternalCheckTestNoFeedBack(ByRef Pin As String, ByRef serNo As String, ByRef LicNo As String, ByRef FullLicNo As String, ByRef ExpDate As String) As Boolean
    Public LicTest As dlg_InternalCheckTestNoFeedBack
    Public IsAddIn As Boolean
    ''' <summary>
    ''' Empty by default; derived classes override it to fill the ByRef outputs.
    ''' </summary>
    Public Overridable Sub DownLoadLastLicense(ByRef LicNo As String, ByRef SerNo As String, ByRef FullLicNo As String, ByRef PinNo As String, ByRef usrNo As String, ByRef expDate As String, ByRef HasExpDate As String)
    End Sub
    Public Overridable Sub ReadLocalLicense(ByRef LicNo As String, ByRef SerNo As String, ByRef FullLicNo As String, ByRef PinNo As String, ByRef usrNo As String, ByRef expDate As String, ByRef HasExpDate As String)
    End Sub
    Protected MustOverride Function DoesLocalLicExist(ByVal Pth As String, ByVal IsAddIn As Boolean) As Boolean
    Protected MustOverride Sub CreateSettingFile(ByVal RegPth As String, ByVal AppRef As String)
    ''' <summary>
    ''' Only when the derived DoesLocalLicExist reports no license at LicFile for the current AppRef
    ''' does it ask the derived class to create the settings file.
    ''' </summary>
    Public Sub UpdateLic()
        Dim Fl As String = LicFile(AppRef)

        If Not DoesLocalLicExist(Fl, IsAddIn) Then
            CreateSettingFile(SerialRegPath, AppRef)
        End If
    End Sub

    ''' <summary>
    ''' Removes dashes and takes characters 11 to 15. For "AAAAA-BBBBB-52XYZ" this gives "52XYZ",
    ''' which passes for PRBASIC1P. AppRef is compared case-sensitively here, unlike in RtName, and
    ''' any other AppRef is accepted.
    ''' </summary>
    Protected Function DoesPinMatchPayroll(ByVal LK As String) As Boolean
        Dim sch As String = Mid(Replace(LK, "-", ""), 11, 5)
        DoesPinMatchPayroll = False
        If AppRef = "PRBASIC1P" Then
            DoesPinMatchPayroll = Left(sch, 2) = "52" Or Left(sch, 3) = "952" Or Left(sch, 2) = "96"
        ElseIf AppRef = "PRBASIC1" Then
            DoesPinMatchPayroll = Left(sch, 2) = "50" Or Left(sch, 3) = "950" Or Left(sch, 2) = "51" Or Left(sch, 3) = "951"
        Else
            DoesPinMatchPayroll = True
        End If
    End Function

    ''' <summary>
    ''' Reloads UserSettings.xml on every call and reads RtName/Licensing/name, trimmed. A missing
    ''' node yields an empty string, but a missing file makes Load throw.
    ''' </summary>
    Public Overloads Function ReadSetting(ByVal name As String) As String
        Dim Result As String
        Dim nd As XmlNode
        Dim xDoc As New XmlDocument
        xDoc.Load(User_SettingsFile(AppRef))
        nd = xDoc
        Result = Trim(ReadNode(nd, RtName & "/Licensing/" & name))
        ReadSetting = Result
    End Function
    ''' <summary>
    ''' Empty hook; derived classes may override it.
    ''' </summary>
    Public Overridable Sub OpenCon()
    End Sub
    Public Overridable Sub PerformCheckTestForAll()
    End Sub
    Public Overridable Sub CloseCon()
    End Sub

    Public MustOverride Sub WriteLicenseDate(ByVal AppRef As String, ByVal ID As String,
         ByVal LD As String, ByVal FRD As String, ByVal IsAddIn As Boolean)
    Public MustOverride Sub WriteLicenseDetails(ByVal FLKey As String, ByVal LKey As String,
        ByVal SKey As String, ByVal UNo As String, ByVal CurrExpDate As String,
        ByVal HasGotExpDate As String, ByVal HasCopied As String, ByVal PinNo As String)
    Public MustOverride Sub ClearLicenseDetails()

    ''' <summary>
    ''' Derived classes decide where settings and license values are stored; Def is the value to
    ''' return when nothing is stored.
    ''' </summary>
    Public MustOverride Property Setting(ByVal Nm As String, ByVal IsAddIn As Boolean, Optional ByVal Def As String = "") As String
    Public MustOverride Property License(ByVal Nm As String, Optional ByVal Def As String = "") As String
End Class
