' Licenses the application online or from an imported license file, with the cLicence object in
' tmp doing the packing, checking and file writing. On load it builds a serial from the install
' date, today's date, a random number and the packed computer name, and shows it. The online route
' and the import route both split a dashed license string with dispLic2 and pass the parts to
' createLic. createLic stores them in tmp, checks them and, on success, saves the license and sets
' IsLic, which closes the form. Exporting writes a request file that can come back later as a
' license file.
#Region "Imports"
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports VELROLIXProxySet
#End Region

Public Class license
#Region "Private Variables"


    ''' <summary>
    ''' Failed createLic checks since the serial was last generated; the third failure rewrites the
    ''' license file as unlicensed.
    ''' </summary>
    Private tries As Short
    ''' <summary>
    ''' Set while an imported license file is being applied, and cleared once createLic succeeds.
    ''' </summary>
    Private fgCreateLic As Boolean
    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads tmp.InstDate to build the serial.
    ''' </summary>
    Public tmp As cLicence
    Private Licensed As Boolean
    ''' <summary>
    ''' Filled when the install date is reset, then sent with the online request.
    ''' </summary>
    Private LicenseNotes As String
#End Region

#Region "Private Properties"
    ''' <summary>
    ''' True switches the buttons to the licensed state and closes the form through OKCanBtn_Click;
    ''' False leaves the form open with Cancel and the licensing buttons enabled.
    ''' </summary>
    Private WriteOnly Property IsLic() As Boolean
        Set(ByVal Value As Boolean)
            Licensed = Value
            OKCanBtn.Text = IIf(Value, "Close", "Cancel")
            LicenceOnlineBtn.Enabled = Not Value
            ExportSerBtn.Enabled = Not Value
            ImportBtn.Enabled = Not Value
            If Value Then OKCanBtn_Click(OKCanBtn, New EventArgs)
        End Set
    End Property
#End Region

#Region "Private Methods"


    ''' <summary>
    ''' Shows the terms from the application folder modally; when it closes, the form is activated
    ''' again and its fields are refreshed.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim x As New viewEULA
        x.LoadEULA(tmp.AppPath)
        x.ShowDialog()

    End Sub
    Private Sub ExportSerBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExportSerBtn.Click
        ' Any runtime error jumps to L0, and the export ends without a message.
        On Error GoTo L0
        Dim DP As String, fg As Boolean
        ' True skips the password check, since the request file does not carry it.
        If Valid(True) Then
            DP = tmp.AppPath
            fg = True
            If Microsoft.VisualBasic.Right(DP, 1) <> "\" Then DP = DP + "\"
            ' A tmp.ser in the application folder marks an earlier request; the prompt defaults to
            ' No, which cancels the export.
            If Dir(DP & "tmp.ser") <> "" Then
                If MsgBox("A License Request file has already been generated." & vbCrLf & "Generating a new request file will invalidate the previous one." & vbCrLf & "Do you want continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "  License Request") = MsgBoxResult.No Then fg = False
            End If
            If fg Then
                CommonDialog1Save.Filter = "Request File (*.ser) | *.ser"
                CommonDialog1Save.FileName = ""
                CommonDialog1Save.InitialDirectory = "c:\"
                CommonDialog1Save.DefaultExt = ".ser"
                If CommonDialog1Save.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The request holds serial, user name, PIN, the application reference derived
                    ' from the PIN, version and computer name.
                    tmp.WriteSerialFileV2((CommonDialog1Save.FileName), serNo.Text, txtUN.Text, txtPIN.Text, tmp.LicAppRef(txtPIN.Text), tmp.Version, CompName)
                End If
            End If
        End If
L0:
    End Sub


    ''' <summary>
    ''' Activated fires every time the form regains focus, for example after the terms dialog, so LD
    ''' is cleared and these fields refreshed each time. Shown fills them where no window manager
    ''' activates the window (Mono under Xvfb).
    ''' </summary>
    Private Sub license_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        ' Runs on every activation and on first show, so the form closes whenever no serial is
        ' displayed.
        If serNo.Text = "" Then Close()
        tmp.LD = ""
        If tmp.FullVersion <> "" Then
            prodVersion.Text = tmp.FullVersion
        Else
            prodVersion.Text = tmp.Version
        End If
        If tmp.AppName <> "" Then
            prodName.Text = tmp.AppName
        Else
            prodName.Text = tmp.AppRef
        End If
        machName.Text = CompName
    End Sub

    Private Sub license_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Resets the buttons to the unlicensed state before the serial is built.
        IsLic = False
        GenerateSerialNo()
    End Sub

    ''' <summary>
    ''' The serial stores the day count in three digits, so more than 999 days since install cannot
    ''' fit; the install date is reset, its note kept in LicenseNotes, and True tells the caller to
    ''' rebuild the serial.
    ''' </summary>
    Private Function IsDateDifferenceToLarge() As Boolean
        Dim t As String
        IsDateDifferenceToLarge = False
        t = tmp.InstDate
        If calcDtDiff(t) > 999 Then
            'need to reset the intall date
            LicenseNotes = tmp.ReSetInstallDate
            t = tmp.InstDate
            calcDtDiff(t)
            IsDateDifferenceToLarge = True
        End If
    End Function
    Private Sub GenerateSerialNo()
        Dim oIn As String, TDt As String, nTD As Short, CN As String, i As Short, fPinNo As String, lk As String, IDC As String, TDC As String
        fgCreateLic = False
        ' Resetting tries here gives each new serial a fresh count of failed attempts.
        tries = 0
        oIn = tmp.InstDate 'calculate install date
        TDt = Format(Today, "ddyyMM")
        nTD = calcDtDiff(oIn)
        Randomize()
        ' The random number is laid out as three groups of six digits with leading zeros, for
        ' example "000012-345678-901234".
        fPinNo = Format(Int(750000000000.0# * Rnd(Val(oIn))) + 1, "000000-000000-000000")
        ' Positions 10 to 12 sit inside the middle group, so 42 days turns "345678" into "340428".
        Mid(fPinNo, 10, 3) = Format(nTD, "000")
        ' In the example, CN packs "340428" and lk packs "901234"; the install date and today's
        ' date, both "ddyyMM", are packed the same way.
        CN = tmp.Pack(Mid(fPinNo, 8, 6)) 'Create first part of a Cypher
        lk = tmp.Pack(Mid(fPinNo, 15, 6)) 'Create second part of a Cypher
        IDC = tmp.Pack(oIn) 'Create Cypher for InstallDate
        TDC = tmp.Pack(TDt) 'Create Cypher for Todays Date
        fPinNo = ""
        ' Each round takes one character each from CN and lk in order, and from IDC and TDC in
        ' reverse (positions 5 down to 1), giving twenty characters.
        For i = 1 To 5
            fPinNo = fPinNo & Mid(CN, i, 1)
            fPinNo = fPinNo & Mid(lk, i, 1)
            fPinNo = fPinNo & Mid(IDC, 6 - i, 1)
            fPinNo = fPinNo & Mid(TDC, 6 - i, 1)
        Next
        ' The twenty characters become four dashed groups of five, followed by the packed computer
        ' name.
        serNo.Text = Mid(fPinNo, 1, 5) & "-" & Mid(fPinNo, 6, 5) & "-" & Mid(fPinNo, 11, 5) & "-" & Mid(fPinNo, 16, 5) & "-" & (PackComputerName(""))

    End Sub

    Private Sub ImportBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportBtn.Click
        Dim Un As String = "", Pin As String = "", DP As String = "", SN As String = ""
        Dim pc As String = "", lic As String = "", AN As String = ""
        Dim ED As String = "", CD As String = ""
        ' Errors while reading or applying the file end the import silently at L0.
        On Error GoTo L0
        'licence file selected
        DP = tmp.AppPath
        If Microsoft.VisualBasic.Right(DP, 1) <> "\" Then DP = DP + "\"
        CommonDialog1Open.Filter = "License File (*.lic) | *.lic"
        CommonDialog1Open.InitialDirectory = "c:\"
        CommonDialog1Open.FileName = ""
        If CommonDialog1Open.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If tmp.LoadLicenceFileV2(Me, (CommonDialog1Open.FileName), SN, CD, pc, Pin, Un) Then
                fgCreateLic = True
                ' The licensed flag stays off until createLic confirms the imported values; the
                ' install date and serial are replaced with those read from the file.
                tmp.ProgramLicensed = False
                tmp.InstDate = Pin
                serNo.Text = SN
                ' CD holds the dashed license from the file. Its first five groups become ED, the
                ' sixth AN and the seventh lic.
                dispLic2(CD, ED, AN, lic) 'Cypher
                tmp.GetDatesFromSerial(serNo.Text, Pin, Un) 'Does Calculation
                If createLic(ED, AN, lic, pc, Un, "") Then
                    IsLic = True
                    fgCreateLic = False
                End If
                System.Windows.Forms.Application.DoEvents()
            Else
                MsgBox("Invalid or incorrect license file used." & vbCrLf & "Please use a license file based upon a license request file generated by this computer", MsgBoxStyle.Exclamation, "   Invalid License File")
            End If
        End If
L0:
    End Sub


    Private Sub OKCanBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKCanBtn.Click
        Close()
    End Sub

    Private Sub TB_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUN.GotFocus, txtPWD.GotFocus, txtPIN.GotFocus
        Dim TB As TextBox = CType(sender, TextBox)
        ' BeginInvoke queues HighLight so it runs after the focus event has finished.
        Dim d As New HighLtDlg(AddressOf HighLight)
        Me.BeginInvoke(d, New Object() {TB})
    End Sub
    Private Sub TB_KeyDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUN.KeyDown, txtPWD.KeyDown, txtPIN.KeyDown
        Dim TB As TextBox = CType(eventSender, TextBox)
        ' Enter moves focus to the next control in tab order, wrapping at the end, and is marked
        ' handled so the box does not receive it.
        If e.KeyCode = System.Windows.Forms.Keys.Return Then
            Me.SelectNextControl(TB, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    Private Sub txtPIN_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPIN.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' fNum's result replaces the typed character; a result of 0 discards the key.
        KeyAscii = fNum(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub


    Private Function createLic(ByRef LK As String, ByRef NTD As String, ByRef CN As String, ByRef UN As String, ByRef tmpDt As String, ByVal fPinNo As String) As Boolean
        On Error GoTo L0
        Dim ss As String
        Dim Dt As String
        createLic = False

        ' An empty date means today's date in the serial's "ddyyMM" form.
        If tmpDt = "" Then ' if escape not clicked get install date
            Dt = Format(Today, "ddyyMM")
        Else
            Dt = tmpDt
        End If
        'Insert the values into the class variables
        tmp.LicenseNumber = LK
        ' With no sixth-group value, the full license number is blanked rather than left over from
        ' an earlier attempt.
        If NTD <> "" Then
            tmp.FullLicenseNumber = tmp.LicenseNumber + "-" + NTD + "-" + CN
        Else
            tmp.FullLicenseNumber = ""
        End If
        tmp.PinNo = fPinNo
        tmp.SerialNumber = serNo.Text
        tmp.LD = ""
        tmp.UserNo = UN
        ss = tmp.AppPath
        If Microsoft.VisualBasic.Right(ss, 1) <> "\" Then ss = ss + "\"
        ' On success the serial, license file and licensed flag are written, and the used tmp.ser
        ' request is deleted.
        If tmp.CheckLicenseInfo((tmp.InstDate), Dt, (tmp.LicenseNumber)) Then
            tmp.WriteSerialNoToINI() 'write serial to ini
            tmp.LD = tmpDt
            tmp.WriteLicenseFile()
            tmp.ProgramLicensed = True
            If Dir(ss & "tmp.ser") <> "" Then Kill(ss & "tmp.ser")
            CheckForDatabase()
            ' The license number holds the five groups joined without dashes, so characters 11 to
            ' 15 are the third group; "AAAAABBBBBCCCCCDDDDDEEEEE" gives "CCCCC".
            tmp.SuccessLicAppRef = tmp.LicAppRef(Mid$(Replace(tmp.LicenseNumber, "-", ""), 11, 5))
            MsgBox("The program has successfully been licensed", MsgBoxStyle.Information, "   Obtain License")
            createLic = True
        Else
            tmp.SuccessLicAppRef = ""
            tmp.SerialNumber = ""
            ' The third failure writes the license file with ProgramLicensed False.
            tries = tries + 1
            MsgBox("The program has failed to be licensed", MsgBoxStyle.Information, "   Obtain License")
            If tries > 2 Then
                tmp.WriteLicenseFile()
                tmp.ProgramLicensed = False
            End If
        End If

        Exit Function
' An error leaves the initial False result.
L0:
    End Function

    Private Function calcDtDiff(ByRef idt As String) As Short
        On Error GoTo L0
        Dim td As Date, id As Date
        td = Today
        ' The string is read as day, two-digit year, month; "150324" gives day 15, year 24, month
        ' 3.
        id = DateSerial(Mid(idt, 3, 2), Mid(idt, 5, 2), Mid(idt, 1, 2))
        ' This is the whole number of days between that date and today; an install 30 days ago
        ' returns 30.
        calcDtDiff = Format(td.ToOADate - id.ToOADate, "000")
        Exit Function
L0:
        ' A string that is not a valid date lands here, and the count falls back to zero.
        MsgBox("  Validation error. Please report this to Contoso Software", MsgBoxStyle.Exclamation, "  ERROR D006 ")
        calcDtDiff = "000"
    End Function
    Public Sub CheckForDatabase()
        tmp.CheckForDatabase()
    End Sub

    Private Sub LicenceOnlineBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LicenceOnlineBtn.Click
        Dim CD As String = "", ED As String = "", id As String = ""
        Dim lic As String = "", LK As String = "", AN As String = ""
        Dim E2 As String = "", NU As String = "", tDt As String = "", x() As String
        If Valid() Then

            '--------------------------------------------------------------------------------------
            'addition 3/2/08 to deal with limit of 1000 days for license
            'check date difference
            If IsDateDifferenceToLarge() Then
                'need to generate a serialno
                GenerateSerialNo()
            End If
            'End Addition
            '--------------------------------------------------------------------------------------

            'Begin getting the user license via the Internet
            LK = Online_LicenceV2(txtUN.Text, txtPWD.Text, txtPIN.Text, Label12, serNo.Text, tmp.LicAppRef(txtPIN.Text), tmp.LicWebAdd, tmp.Version, id, tmp.IsAddIn, tmp.FullVersion, tDt, LicenseNotes, tmp.UserSettingsFile)
            'End getting the user license via the Internet
            'check to see if this serial number was used before
            If id <> "" Then LK = id
            ' A non-empty reply, or the id returned for a serial used before, is split at "/". The
            ' first part is the dashed license; the second is the user number, used only when
            ' required and present.
            If LK <> "" Then
                'successfully obtained license Number
                x = Split(LK, "/")
                NU = ""
                If tmp.IsUserNoReq And UBound(x) > 0 Then NU = x(1)
                ' The first five license groups become CD, the sixth AN and the seventh lic, which
                ' match createLic's license, middle and last parameters.
                dispLic2(x(0), CD, AN, lic)
                tmp.GetDatesFromSerial(serNo.Text, ED, E2)
                If createLic(CD, AN, lic, NU, E2, txtPIN.Text) Then
                    ' The server's expiry date is saved only after createLic succeeds.
                    If tDt <> "" Then tmp.WriteExpDate(tDt) 'write Expiry date to ini file
                    IsLic = True
                End If
            End If
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Gathers every missing field before reporting. The PIN must be 5 to 8 digits. An unticked
    ''' terms box is checked first, and its message is shown instead of the field list.
    ''' </summary>
    Private Function Valid(Optional ByRef IgnMP As Boolean = False) As Boolean
        Dim s As String = "", t As String
        If txtUN.Text = "" Then Call AddToS(s, "Username")
        If Not IgnMP AndAlso txtPWD.Text = "" Then Call AddToS(s, "Password")
        If Not System.Text.RegularExpressions.Regex.IsMatch(txtPIN.Text, "^[0-9]{5,8}$") Then Call AddToS(s, "Pin")

        Valid = False
        'validate details
        If chkAccEULA.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            t = "Please confirm that you agree to Contoso Software’s licensing terms and conditions by ticking the box above.  The Terms & Conditions can be viewed by clicking the button above"
            MsgBox(t, MsgBoxStyle.Exclamation, "Missing Required Information")
        ElseIf s <> "" Then
            MsgBox("Please enter the following information:" & vbCrLf & s)
        Else
            Valid = True
        End If
    End Function
    ''' <summary>
    ''' An empty StoA leaves s unchanged; the separator goes in only between entries.
    ''' </summary>
    Private Sub AddToS(ByRef s As String, ByRef StoA As String, Optional ByRef Sep As String = vbCrLf)
        If StoA <> "" Then
            If s <> "" Then s = s & Sep
            s = s & StoA
        End If
    End Sub
    Private Sub dispLic2(ByRef Lic As String, ByRef rl As String, ByRef NTD As String, ByRef CN As String)
        Dim x() As String
        ' At most seven parts are made, so extra dashes stay inside the last part; any other part
        ' count leaves the outputs untouched.
        x = Split(Lic, "-", 7)
        If UBound(x) = 6 Then
            rl = x(0) & x(1) & x(2) & x(3) & x(4) 'removing "-"
            NTD = x(5)
            CN = x(6)
        End If
    End Sub

    Private Sub ProxyBtn_Click(sender As Object, e As EventArgs) Handles ProxyBtn.Click
        ' Passes the same settings file that the online request uses.
        Settings.Showsettings(tmp.UserSettingsFile)
    End Sub
#End Region
End Class
