' Checks and manages the program licence through cLicence objects that GetLic builds afresh on
' every call. Each object is given the registry path, the startup folder, the edition's names and
' the running assembly version. IsLicensed resets the module's public licence fields, asks the
' object to check itself and, on success, copies the PIN plus the dash-grouped licence and serial
' numbers into those fields. The remaining routines each build a new object and ask it to refresh,
' reset, delete or self-test, so nothing is cached between calls.
Imports IxneTo

Module Licensing
    Public Const APP_REF As String = "SOFTWARE\Valvatec Software\RTIPayroll"
    Public Const INS_REF As String = "SOFTWARE\SettingVELROLIX"
    Public PinNo As String
    Public LicNo As String
    Public SerNo As String
    Public ProgramLicensed As Boolean
    '''''''''''   Licensing
    Public Sub RefreshExpDateFromServer()
        GetLic.RefreshExpiryDate()
    End Sub
    Public Function IsLicensed() As Boolean
        LicNo = ""
        SerNo = ""
        ' Fields are reset before the check so any failure path leaves the program reported as
        ' unlicensed.
        IsLicensed = False
        ProgramLicensed = False
        Try

            Dim lic As cLicence = GetLic()
            If lic.CheckLicence Then
                IsLicensed = lic.ProgramLicensed
                ProgramLicensed = lic.ProgramLicensed
                If IsLicensed Then
                    PinNo = lic.PinNo
                    LicNo = InsertDashes(lic.LicenseNumber)
                    SerNo = InsertDashes(lic.SerialNumber)
                Else
                    LicNo = ""
                    SerNo = ""
                    ' The about dialog opens only when the licence object asks for it.
                    If lic.ShowAbout Then aboutVELROLIX.ShowDialog()
                End If
            Else
                If lic.ShowAbout Then aboutVELROLIX.ShowDialog()
            End If
            lic = Nothing
        Catch ex As Exception
            ' Any exception opens the about dialog and returns False, since the result was set
            ' before the Try.
            aboutVELROLIX.ShowDialog()
        End Try
    End Function

    Private Function InsertDashes(ByVal S As String) As String

        Dim sNew As String = ""
        ' Splits into groups of five characters: "ABCDE12345XY" becomes "ABCDE-12345-XY", and an
        ' empty string returns "".
        For i As Integer = 1 To Len(S) Step 5
            If sNew <> "" Then sNew &= "-"
            sNew &= Mid$(S, i, 5)
        Next i
        InsertDashes = sNew
    End Function
    Private Function GetLic() As cLicence
        Dim lic As New cLicence
        lic.SerialRegPath = APP_REF
        lic.AppPath = Application.StartupPath
        ' When none of the three edition flags is set, the pin name, app reference and app name
        ' stay unset.
        If IsLite Then
            lic.PinName = "RTI Payroll Lite"
            lic.AppRef = "PRBASIC1L"
            lic.AppName = "RTI Payroll Lite"
        ElseIf IsStandard Then
            lic.PinName = "RTI Payroll Standard"
            lic.AppRef = "PRBASIC1"
            lic.AppName = "RTI Payroll Standard"
        ElseIf IsPension Then
            lic.PinName = "RTI Payroll For Pensions"
            lic.AppRef = "PRBASIC1P"
            lic.AppName = "RTI Payroll For Pensions"
        End If
        lic.Version = "1"
        ' Joins all four assembly version parts, for example 2.3.0.15.
        lic.FullVersion = CStr(My.Application.Info.Version.Major) & "." & _
            CStr(My.Application.Info.Version.Minor) & "." & _
            CStr(My.Application.Info.Version.Build) & "." & _
            CStr(My.Application.Info.Version.Revision)
        lic.IsUserNoReq = False
        ' The payload path is passed only when the submissions file exists.
        If My.Computer.FileSystem.FileExists(Properties.xmlPath & "submissions") Then
            lic.PayloadFilePath = Properties.xmlPath & "submissions"
        End If
        Return lic
    End Function
    Public Sub KillLic()
        Dim lic As cLicence = GetLic()
        LicNo = ""
        lic.ResetLicence()
    End Sub
    Public Sub DelLic()
        Dim lic As cLicence = GetLic()
        LicNo = ""
        lic.KillLicenceFile()
    End Sub
    Public Function CheckTest() As Boolean
        Dim res As Boolean = True
        Try
            res = GetLic.PerformCheckTest
            If Not res Then
                MsgBox("The License could not be validated.", MsgBoxStyle.Exclamation, "License Validation")
            End If
        Catch ex As Exception
            ' An exception counts as a pass and shows no message; only an explicit False result
            ' warns the user.
            res = True
        End Try
        CheckTest = res
    End Function

End Module
