''' <summary>Dialog for Settings.Showsettings: no proxy, the system's proxy, or a server and port.</summary>
Friend Class frmProxySettings
    Inherits System.Windows.Forms.Form
    Private WithEvents OptNone As New RadioButton With {.Text = "No proxy", .Left = 12, .Top = 12, .Width = 260}
    Private WithEvents OptAuto As New RadioButton With {.Text = "Use the system's proxy settings", .Left = 12, .Top = 36, .Width = 260}
    Private WithEvents OptManual As New RadioButton With {.Text = "Use this proxy server:", .Left = 12, .Top = 60, .Width = 260}
    Private LblServer As New Label With {.Text = "Server", .Left = 30, .Top = 90, .Width = 50}
    Private TxtServer As New TextBox With {.Left = 85, .Top = 87, .Width = 190}
    Private LblPort As New Label With {.Text = "Port", .Left = 30, .Top = 118, .Width = 50}
    Private TxtPort As New TextBox With {.Left = 85, .Top = 115, .Width = 60}
    Private WithEvents OKBtn As New Button With {.Text = "OK", .Left = 119, .Top = 150}
    ''' <summary>
    ''' Only Cancel carries a DialogResult, so it closes the dialog at once; OK closes it only
    ''' through OKBtn_Click, after the entries pass the check there.
    ''' </summary>
    Private CancelBtn As New Button With {.Text = "Cancel", .Left = 200, .Top = 150, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "   Proxy Server Settings"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(290, 185)
        Controls.AddRange(New Control() {OptNone, OptAuto, OptManual, LblServer, TxtServer, LblPort, TxtPort, OKBtn, CancelBtn})
        ' Enter clicks OK, so it goes through the same check as a mouse click; Esc clicks Cancel.
        AcceptButton = OKBtn
        CancelButton = CancelBtn
    End Sub

    Public Sub Init(ByVal Opt As Settings.ProxyOptions, ByVal Server As String, ByVal Port As String)
        TxtServer.Text = Server
        TxtPort.Text = Port
        ' Each button is set from Opt. A value matching none of the three leaves all of them
        ' unchecked, which SelectedOption reads back as NoProxy.
        OptNone.Checked = Opt = Settings.ProxyOptions.NoProxy
        OptAuto.Checked = Opt = Settings.ProxyOptions.Automatic
        OptManual.Checked = Opt = Settings.ProxyOptions.Manual
        ' Called directly because CheckedChanged fires only when a value actually changes, for
        ' example not when Opt matches none of the three options.
        Opt_CheckedChanged(Nothing, EventArgs.Empty)
    End Sub

    Public ReadOnly Property SelectedOption As Settings.ProxyOptions
        Get
            ' Manual is tested first; with nothing checked the property falls back to NoProxy.
            If OptManual.Checked Then Return Settings.ProxyOptions.Manual
            If OptAuto.Checked Then Return Settings.ProxyOptions.Automatic
            Return Settings.ProxyOptions.NoProxy
        End Get
    End Property
    Public ReadOnly Property ServerText As String
        Get
            ' Trimmed, so a server of only spaces counts as empty in the OK check.
            Return Trim(TxtServer.Text)
        End Get
    End Property
    Public ReadOnly Property PortText As String
        Get
            Return Trim(TxtPort.Text)
        End Get
    End Property

    ''' <summary>
    ''' A change of selection raises this for both the button turned off and the one turned on;
    ''' either way the two fields follow OptManual.
    ''' </summary>
    Private Sub Opt_CheckedChanged(sender As Object, e As EventArgs) Handles OptNone.CheckedChanged, OptAuto.CheckedChanged, OptManual.CheckedChanged
        TxtServer.Enabled = OptManual.Checked
        TxtPort.Enabled = OptManual.Checked
    End Sub

    Private Sub OKBtn_Click(sender As Object, e As EventArgs) Handles OKBtn.Click
        ' A manual proxy needs a server and a port number.
        If OptManual.Checked AndAlso (ServerText = "" OrElse Not IsNumeric(PortText)) Then
            ' DialogResult stays unset here, so the dialog remains open for a correction.
            MsgBox("Please enter the proxy server and its port number.", MsgBoxStyle.Exclamation, "   Proxy Server Settings")
        Else
            ' Setting DialogResult closes the modal dialog, and ShowDialog returns OK.
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
