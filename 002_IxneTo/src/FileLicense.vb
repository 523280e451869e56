' Keeps license fields in an XML license file and application settings in a separate XML settings
' file, in place of the registry. CreateSettingFile copies registry license and date values into
' these files and then blanks the serial registry entries. Every write method and property setter
' loads the whole document, changes nodes with SetVal and saves it with PutXMLObj. The AppRef and
' IsAddIn members pick the file and the add-in variant.
Option Explicit On
Imports System.IO
Imports System.Xml
Public Class FileLicense

    Inherits LicenseObject
    'For this type of license the Reg path is not longer required. Instead the license data file needs to be defined
    Protected Overrides Function DoesLocalLicExist(Pth As String, IsAddIn As Boolean) As Boolean
        Dim Retval As Boolean = False
        ' A missing file or an empty LicenseKey both give False.
        If My.Computer.FileSystem.FileExists(Pth) Then
            If GetVal(GetXMLObj(Pth), "LicenseKey", "", IsAddIn) <> "" Then
                Retval = True
            End If
        End If
        Return Retval
    End Function
    Protected Overrides Sub CreateSettingFile(RegPth As String, AppRef As String)
        Try
            ' Copying runs only when LicenseKey is non-empty, is not the CLOSEREGERR marker in any
            ' letter case, and passes DoesPinMatchPayroll.
            Dim FLKey As String = RegReadDat(RegPth, "FullLicenseKey", "")
            Dim LKey As String = RegReadDat(RegPth, "LicenseKey", "")
            If LKey <> "" Then
                If UCase(LKey) <> "CLOSEREGERR" Then
                    If DoesPinMatchPayroll(LKey) Then
                        ''Save data to the LicFile created earlier
                        Dim SNo As String = RegReadDat(RegPth, "SerialNo", "")
                        Dim UNo As String = RegReadDat(RegPth, "usrNo", "")
                        Dim CurrExpDate As String = RegReadDat(RegPth, "CurrExpDate", "")
                        Dim HasGotExpDate As String = RegReadDat(RegPth, "HasGotExpDate", "")
                        Dim HasCopied As String = RegReadDat(RegPth, "HasCopied", "")
                        ' Add-ins read their date values under a prefixed name, for example AppRef
                        ' "Pay" becomes "AddIn.Pay", so "ID.AddIn.Pay" is read.
                        Dim StRef As String = IIf(IsAddIn, "AddIn.", "") & AppRef
                        Dim ID As String = RegReadDat("SOFTWARE\SettingVELROLIX", "ID." & StRef, "")
                        Dim LD As String = RegReadDat("SOFTWARE\SettingVELROLIX", "LD." & StRef, "")
                        Dim FRD As String = RegReadDat("SOFTWARE\SettingVELROLIX", StRef, "")
                        ' The pin is characters 11 to 15 of the key without dashes:
                        ' "ABCDE-FGHIJ-KLMNO-PQRST" becomes "ABCDEFGHIJKLMNOPQRST", giving
                        ' "KLMNO". A key shorter than 11 characters gives "", and the pin write is
                        ' skipped.
                        Dim PinNo As String = Mid(Replace(LKey, "-", ""), 11, 5)
                        ''Get into the license file any settings related to date and/or application
                        If ID <> "" AndAlso LD <> "" Then
                            ''get the setting  in to the _Settings file
                            Dim xDoc As XmlDocument = GetXMLObj(LicFile(AppRef))
                            ' Runs only when both ID and LD were found, and writes empty registry
                            ' values too, so stale file values are overwritten.
                            SetVal(xDoc, "FullLicenseKey", FLKey, IsAddIn)
                            SetVal(xDoc, "LicenseKey", LKey, IsAddIn)
                            SetVal(xDoc, "SerialNo", SNo, IsAddIn)
                            SetVal(xDoc, "usrNo", UNo, IsAddIn)
                            If PinNo <> "" Then SetVal(xDoc, "PinNo", PinNo, IsAddIn)
                            SetVal(xDoc, "CurrExpDate", CurrExpDate, IsAddIn)
                            SetVal(xDoc, "HasGotExpDate", HasGotExpDate, IsAddIn)
                            SetVal(xDoc, "HasCopied", HasCopied, IsAddIn)
                            PutXMLObj(LicFile(AppRef), xDoc)
                            xDoc = Nothing
                            ' Receives AppRef, not StRef, so the settings file keys carry no
                            ' "AddIn." prefix; IsAddIn is passed on separately.
                            WriteLicenseDate(AppRef, ID, LD, FRD, IsAddIn)
                            WriteLicenseDetails(FLKey, LKey, SNo, UNo, CurrExpDate, HasGotExpDate, HasCopied, PinNo)
                        End If

                        ' Runs whenever the pin matches, even if ID or LD was empty and nothing
                        ' was copied. It clears SerialRegPath, not RegPth.
                        RegWriteData(SerialRegPath, "serialNo", "")
                        RegWriteData(SerialRegPath, "LicenseKey", "")
                        RegWriteData(SerialRegPath, "FullLicenseKey", "")
                        RegWriteData(SerialRegPath, "CurrExpDate", "")
                        RegWriteData(SerialRegPath, "HasCopied", "")
                        RegWriteData(SerialRegPath, "HasGotExpDate", "")
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is shown and swallowed, so writes made before it stay in place.
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Overrides Sub WriteLicenseDate(AppRef As String, ID As String, LD As String, FRD As String, IsAddIn As Boolean)
        Dim xDoc As XmlDocument = GetXMLObj(_SettingsFile(AppRef))
        ' Only non-empty values are written, so passing "" keeps the stored value.
        If ID <> "" Then SetVal(xDoc, "ID." & AppRef, ID, IsAddIn)
        If LD <> "" Then SetVal(xDoc, "LD." & AppRef, LD, IsAddIn)
        If FRD <> "" Then SetVal(xDoc, AppRef, FRD, IsAddIn)
        PutXMLObj(_SettingsFile(AppRef), xDoc)
        xDoc = Nothing
    End Sub
    Public Overrides Sub WriteLicenseDetails(FLKey As String, LKey As String, SKey As String, UNo As String, CurrExpDate As String, HasGotExpDate As String, HasCopied As String, PinNo As String)
        Dim xDoc As XmlDocument = GetXMLObj(LicFile(AppRef))
        ' Empty arguments leave existing file values untouched. ClearLicenseDetails is the way to
        ' blank them.
        If FLKey <> "" Then SetVal(xDoc, "FullLicenseKey", FLKey, IsAddIn)
        If LKey <> "" Then SetVal(xDoc, "LicenseKey", LKey, IsAddIn)
        If SKey <> "" Then SetVal(xDoc, "SerialNo", SKey, IsAddIn)
        If UNo <> "" Then SetVal(xDoc, "usrNo", UNo, IsAddIn)
        If PinNo <> "" Then SetVal(xDoc, "PinNo", PinNo, IsAddIn)
        If CurrExpDate <> "" Then SetVal(xDoc, "CurrExpDate", CurrExpDate, IsAddIn)
        If HasGotExpDate <> "" Then SetVal(xDoc, "HasGotExpDate", HasGotExpDate, IsAddIn)
        If HasCopied <> "" Then SetVal(xDoc, "HasCopied", HasCopied, IsAddIn)
        PutXMLObj(LicFile(AppRef), xDoc)
        xDoc = Nothing
    End Sub
    Public Overrides Sub ClearLicenseDetails()
        Dim xDoc As XmlDocument = GetXMLObj(LicFile(AppRef))
        ' Writes "" into every license field. After this DoesLocalLicExist returns False for this
        ' file, because LicenseKey is empty.
        SetVal(xDoc, "FullLicenseKey", "", IsAddIn)
        SetVal(xDoc, "LicenseKey", "", IsAddIn)
        SetVal(xDoc, "SerialNo", "", IsAddIn)
        SetVal(xDoc, "usrNo", "", IsAddIn)
        SetVal(xDoc, "PinNo", "", IsAddIn)
        SetVal(xDoc, "CurrExpDate", "", IsAddIn)
        SetVal(xDoc, "HasGotExpDate", "", IsAddIn)
        SetVal(xDoc, "HasCopied", "", IsAddIn)
        PutXMLObj(LicFile(AppRef), xDoc)
        xDoc = Nothing
    End Sub
    'my settings, that are settings that belong to the application, will be stored in the Settings File
    Default Public Overrides Property Setting(Nm As String, IsAddIn As Boolean, Optional Def As String = "") As String
        Get
            ' The key is "Nm.AppRef", or just AppRef when Nm is empty. For example, Nm "LD" with
            ' AppRef "Pay" gives "LD.Pay", the same layout WriteLicenseDate writes. The IsAddIn
            ' used here is the property argument, not the member.
            Dim fld As String = ""
            If Nm <> "" Then fld = Nm & "."
            fld &= AppRef
            Return GetVal(GetXMLObj(_SettingsFile(AppRef)), fld, Def, IsAddIn)
        End Get
        Set(value As String)
            ' Builds the same key as the getter, so a value set here reads back through the
            ' getter.
            Dim fld As String = ""
            If Nm <> "" Then fld = Nm & "."
            fld &= AppRef
            Dim xDoc As XmlDocument = GetXMLObj(_SettingsFile(AppRef))
            SetVal(xDoc, fld, value, IsAddIn)
            PutXMLObj(_SettingsFile(AppRef), xDoc)
            xDoc = Nothing
        End Set
    End Property
    '' all refrences to License Properties now point to the license file not the registry

    Public Overrides Property License(Nm As String, Optional Def As String = "") As String
        Get

            ' Nm is used as the key unchanged, with no AppRef suffix, because LicFile(AppRef)
            ' already selects the file.
            Return GetVal(GetXMLObj(LicFile(AppRef)), Nm, Def, IsAddIn)
        End Get
        Set(value As String)
            ' Each set reloads and rewrites the whole license file.
            Dim xDoc As XmlDocument = GetXMLObj(LicFile(AppRef))
            SetVal(xDoc, Nm, value, IsAddIn)
            PutXMLObj(LicFile(AppRef), xDoc)
            xDoc = Nothing
        End Set
    End Property
End Class
