Imports IxneTo

' The licence files of one product live in one folder, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The licence check on a machine with no licence, against the licence server stand-in, and the
''' rules that the check rests on. No test makes a key: they hold no licence or a malformed one.
''' </summary>
Public Class LicenceTests
    Implements IDisposable
    Private Shared Port As Integer
    Private Shared Server As Net.HttpListener
    Private ReadOnly Lic As cLicence
    Private ReadOnly Dir As String

    Public Sub New()
        If Server Is Nothing Then
            ' A free port, so that other test runs on this machine don't meet this one.
            Dim T As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            T.Start()
            Port = CType(T.LocalEndpoint, Net.IPEndPoint).Port
            T.Stop()
            Server = LicenceServer.LicenceServer.Start("http://localhost:" & Port & "/")
        End If
        ' An own product (IsAPI) keeps its files in the test's folder, apart from other test runs.
        Lic = New cLicence With {.AppRef = "IXNETOTESTS", .IsAPI = True, .SerialRegPath = "SOFTWARE\Valvatec Software\IxneTo.Tests",
                                 .AppName = "RTI Payroll Standard", .Version = "1", .AppPath = Path.GetTempPath}
        ' A new machine: the product's settings folder with only the server address in Settings.xml.
        Dir = Path.GetDirectoryName(Lic.UserSettingsFile.Replace("\", "/"))
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
        Directory.CreateDirectory(Dir)
        File.WriteAllText(Path.Combine(Dir, "Settings.xml"),
            "<HSDRTI><Servers><LicTest>http://localhost:" & Port & "/licence</LicTest></Servers></HSDRTI>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
    End Sub

    ''' <summary>Runs Act while a timer closes every modal dialog it opens; returns their titles.</summary>
    Private Function WithDialogs(ByVal Act As Action, Optional ByVal OnForm As Action(Of Form) = Nothing) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Handled As New HashSet(Of Form)
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If Not F.Modal OrElse TypeOf F Is frmProcess OrElse Handled.Contains(F) Then Continue For
                                   Handled.Add(F)
                                   Seen.Add(Trim(F.Text))
                                   ' Run outside the tick, so that the tick goes on closing what the form opens.
                                   F.BeginInvoke(Sub()
                                                     If OnForm IsNot Nothing Then OnForm(F)
                                                     F.Close()
                                                 End Sub)
                               Next
                           End Sub
        T.Start()
        Try
            Act()
        Finally
            T.Stop()
        End Try
        Return Seen
    End Function

    Private Shared Function Texts(ByVal C As Control) As String
        Return C.Text & " " & String.Join(" ", C.Controls.Cast(Of Control).Select(AddressOf Texts))
    End Function

    <Fact>
    Public Sub NoLicenceOpensActivationAndTheServerRefuses()
        Dim Status As String = ""
        Dim Checked As Boolean = False
        Dim Seen = WithDialogs(Sub() Checked = Lic.CheckLicence(),
            Sub(F)
                Dim L = TryCast(F, license)
                If L Is Nothing Then Exit Sub
                L.txtUN.Text = "user"
                L.txtPWD.Text = "password"
                L.txtPIN.Text = "50123"
                L.chkAccEULA.Checked = True
                L.LicenceOnlineBtn.PerformClick()
                Status = L.Label12.Text
            End Sub)
        Assert.True(Checked)
        Assert.False(Lic.ProgramLicensed)
        Assert.Contains("refused to license this computer", Status)
        Assert.Contains("Obtain License", Seen)
        Assert.Equal("", Lic.ReadLicenceFile())
    End Sub

    <Fact>
    Public Sub MalformedLicenceFileFailsItsChecks()
        Lic.WriteLicenseDetails("", "NOT-A-LICENCE", "AAAAA-BBBBB-CCCCC-DDDDD-EEEEEEE", "", "", "", "", "")
        Dim Seen = WithDialogs(Sub() Lic.CheckLicence())
        Assert.False(Lic.ProgramLicensed)
        Assert.Contains("License", Seen)
        ' The product's PIN sits in characters 11 to 15; a Standard licence can't carry a Pensions PIN.
        Dim Standard As New cLicence With {.AppRef = "PRBASIC1"}
        Assert.False(Standard.CheckLicenseInfo("012501", "022501", "AAAAA-BBBBB-52123-DDDDD-EEEEE"))
        ' A serial dated after today, or an install after the serial, is refused.
        Dim Tomorrow As String = Format(Today.AddDays(1), "ddyyMM")
        Assert.False(Lic.CheckLicenseInfo("012501", Tomorrow, "AAAAA-BBBBB-50123-DDDDD-EEEEE"))
        Assert.False(Lic.CheckLicenseInfo("022501", "012501", "AAAAA-BBBBB-50123-DDDDD-EEEEE"))
    End Sub

    <Fact>
    Public Sub CheckTestAndRevokeAreRefused()
        Lic.WriteLicenseDetails("", "NOT-A-LICENCE", "AAAAA-BBBBB-CCCCC-DDDDD-EEEEEEE", "", "", "", "", "50123")
        ' The server's test of the licence, run by the progress window: a refusal, which the dialog
        ' that offers a validation code shows, and the licence stays unlicensed.
        Dim Tested As Boolean = True, Shown As String = ""
        Dim Seen = WithDialogs(Sub() Tested = Lic.PerformCheckTest(), Sub(F) Shown &= Texts(F))
        Assert.False(Tested)
        Assert.False(Lic.ProgramLicensed)
        Assert.Contains("License Confirmation", Seen)
        Assert.Contains("refused to validate this license", Shown)
        Dim Msg As New Label
        Lic.MsgTxtBox = Msg
        Dim Revoked As Boolean = True
        WithDialogs(Sub() Revoked = Lic.OnlineRevoke("AAAAA-BBBBB-CCCCC-DDDDD-EEEEEEE", "50123"))
        Assert.False(Revoked)
        Assert.Contains("refused to revoke", Msg.Text)
        Dim Renewed As Boolean = True
        WithDialogs(Sub() Renewed = Lic.GetExpDate(Nothing, "", 0, ""))
        Assert.False(Renewed)
    End Sub

    <Fact>
    Public Sub NextTestDateAndExpiryDate()
        ' The next test date packed into a full licence number reads back with the same PIN only.
        Dim D As New Date(2027, 3, 31)
        Dim P As String = PackDate("50123", D)
        Assert.Equal(D, UnPackDate("50123", P))
        Assert.NotEqual(D, UnPackDate("50124", P))
        ' A next test date that can't be read is already due, so the licence goes to the server.
        Assert.True(UnPackDate("50123", "??") <= Today)
        Assert.True(Extract.ExtractNTD("AAAAA-BBBBB-50123-DDDDD-EEEEE", "", "AAAAA-BBBBB-CCCCC-DDDDD") <= Today)
        ' The expiry date is kept as yyyy-MM-dd with its flag, as the settings screen reads it.
        Lic.WriteExpDate("2027-04-05")
        Assert.Equal("2027-04-05", Lic.License("CurrExpDate"))
        Assert.Equal("1", Lic.License("HasGotExpDate"))
        ' Only eight characters of the validation code's alphabet make a code.
        Assert.True("0A1B2C3D" Like ValMask(8))
        Assert.False("0A1B2C3" Like ValMask(7))
        Assert.False("0A1B2C3G" Like ValMask(8))
    End Sub

    <Fact>
    Public Sub ProxySettingsDialogSavesAManualProxy()
        Dim F As String = Path.Combine(Dir, "UserSettings.xml")
        File.WriteAllText(F, "<HSDRTI><Locations /></HSDRTI>")
        ' Its settings screen: a manual proxy is kept in the user settings, beside what they hold.
        WithDialogs(Sub() VELROLIXProxySet.Settings.Showsettings(F),
            Sub(D)
                Dim Cs = D.Controls.Cast(Of Control).ToList
                CType(Cs.First(Function(C) C.Text = "Use this proxy server:"), RadioButton).Checked = True
                Dim Tb = Cs.OfType(Of TextBox).ToList
                Tb(0).Text = "proxy.local"
                Tb(1).Text = "3128"
                CType(Cs.First(Function(C) C.Text = "OK"), Button).PerformClick()
            End Sub)
        Assert.Equal(VELROLIXProxySet.Settings.ProxyOptions.Manual, VELROLIXProxySet.Settings.ProxyOption(F))
        Assert.Equal("proxy.local", VELROLIXProxySet.Settings.ProxyServer(F))
        Assert.Equal("3128", VELROLIXProxySet.Settings.ProxyPort(F))
        Assert.Contains("<Locations />", File.ReadAllText(F))
    End Sub
End Class
