Public Class EmailSetup
    ''' <summary>
    ''' Delegate run by TestConBtn_Click after the settings save successfully. The code that opens
    ''' the form must assign it before that button is used.
    ''' </summary>
    Public Test As dlgTestCon
    Public Delegate Sub dlgTestCon()

    Private Sub EmailSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The same SettingEnc setup is used in SaveSettings, so the values decrypted here and the
        ' values encrypted there go through matching Init calls.
        Dim enc As New SettingEnc
        enc.Init()

        ' The two stored flags pick the mode. SMTP wins if set, then Outlook, and MAPI is chosen
        ' when both are false.
        If Properties.UseSMTPToSendEmail Then
            optSMTP.Checked = True
            Username.Text = enc.Decrypt(Properties.SMTPUser)
            Password.Text = enc.Decrypt(Properties.SMTPPassword)
            Server.Text = enc.Decrypt(Properties.SMTPServer)
            Port.Text = enc.Decrypt(Properties.SMTPPort)
            sndrAddress.Text = enc.Decrypt(Properties.SenderAddress)
        Else
            If Properties.UseOutlookToSendEmail Then
                optOutlook.Checked = True
                Username.Text = ""
                Password.Text = ""
                Server.Text = ""
                Port.Text = ""
            Else
                optMAPI.Checked = True
                Username.Text = ""
                Password.Text = ""
                Server.Text = ""
                Port.Text = ""
            End If
        End If

        ' Called directly so the read-only state of the fields matches the chosen option even if
        ' setting Checked raised no event. For Outlook or MAPI this also clears sndrAddress
        ' through EnabTB.
        optSMTP_CheckedChanged(Nothing, Nothing)

        ' Each Tag keeps the value shown at load, decrypted for text and Boolean for options.
        ' SaveSettings compares against it so that only edited settings are re-encrypted and
        ' written.
        Username.Tag = Username.Text
        Password.Tag = Password.Text
        Server.Tag = Server.Text
        Port.Tag = Port.Text
        sndrAddress.Tag = sndrAddress.Text
        optSMTP.Tag = optSMTP.Checked
        optOutlook.Tag = optOutlook.Checked
        optMAPI.Tag = optMAPI.Checked

    End Sub

    Private Sub optSMTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSMTP.CheckedChanged
        ' Disabling makes the boxes read-only, takes them out of tab order and empties them.
        ' Switching away from SMTP therefore discards anything typed there.
        EnabTB(Server, optSMTP.Checked)
        EnabTB(Port, optSMTP.Checked)
        EnabTB(Username, optSMTP.Checked)
        EnabTB(Password, optSMTP.Checked)
        EnabTB(sndrAddress, optSMTP.Checked)
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub EnabTB(ByRef TB As TextBox, ByVal v As Boolean)
        TB.ReadOnly = Not v
        TB.TabStop = v
        If Not v Then TB.Text = ""
    End Sub

    Private Sub TBKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Port.KeyPress
        ' Port keys go through the amount filter, so only digits, "-" and a single "." get in.
        ValidateAmountTB(sender, e)
    End Sub

    Private Sub EmailSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A failed save keeps the form open. The user cannot close it while the SMTP fields are
        ' invalid or an error occurs.
        If Not SaveSettings() Then e.Cancel = True
    End Sub

    Private Function SaveSettings() As Boolean

        Try

            Dim IsProceed As Boolean = True

            If optSMTP.Checked Then

                ' Outlook and MAPI skip validation and always save. SMTP saves only if every check
                ' below passes.
                IsProceed = False

                If Server.Text = "" Then

                    MsgBox("Please make sure that you have entered the SMTP server address", MsgBoxStyle.Exclamation, "Missing Value")

                ElseIf Port.Text <> "" AndAlso Not Integer.TryParse(Port.Text, Nothing) Then

                    ' Reached only for a non-empty port that is not an integer. An empty port is
                    ' accepted.
                    MsgBox("Please make sure that you have entered the SMTP server port", MsgBoxStyle.Exclamation, "Missing Value")

                ElseIf Username.Text = "" And Password.Text <> "" Then

                    MsgBox("Please make sure that you have entered the SMTP server username", MsgBoxStyle.Exclamation, "Missing Value")

                ElseIf Username.Text <> "" And Password.Text = "" Then

                    ' Username and password must be both empty or both filled. For example, "bob"
                    ' with no password stops here.
                    MsgBox("Please make sure that you have entered the SMTP server password", MsgBoxStyle.Exclamation, "Missing Value")

                ElseIf sndrAddress.Text = "" Then

                    MsgBox("Please make sure that you have entered a sender email", MsgBoxStyle.Exclamation, "Missing Value")

                Else

                    IsProceed = True

                End If
            End If

            If IsProceed Then

                'Read Settings from User
                Dim enc As New SettingEnc
                enc.Init()

                ' The mode flags are rewritten only when the choice changed. Choosing MAPI stores
                ' both flags as false, which Load reads back as MAPI.
                If optSMTP.Checked <> optSMTP.Tag Or optOutlook.Checked <> optOutlook.Tag Then
                    Properties.UseSMTPToSendEmail = optSMTP.Checked
                    Properties.UseOutlookToSendEmail = optOutlook.Checked
                End If
                ' Tag holds the loaded plain text, so an unchanged field keeps its stored
                ' encrypted value.
                If Username.Text <> Username.Tag Then Properties.SMTPUser = enc.Encrypt(Username.Text)
                If Password.Text <> Password.Tag Then Properties.SMTPPassword = enc.Encrypt(Password.Text)
                If Server.Text <> Server.Tag Then Properties.SMTPServer = enc.Encrypt(Server.Text)
                If Port.Text <> Port.Tag Then Properties.SMTPPort = enc.Encrypt(Port.Text)
                If sndrAddress.Text <> sndrAddress.Tag Then Properties.SenderAddress = enc.Encrypt(sndrAddress.Text)

            End If

            Return IsProceed

        Catch ex As Exception
            ' Any exception while saving is reported and treated as a failed save.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Occur")
            Return False
        End Try

    End Function

    Private Sub Username_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Username.TextChanged

    End Sub

    Private Sub Port_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Port.TextChanged

    End Sub

    Private Sub ValidateAmountTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'Use "-" to indicate negative value
        '(.) only 1 per amout tb

        Dim iChr As Integer = Asc(e.KeyChar)
        Dim EX As String

        ' Codes 32 and below pass unfiltered, such as backspace and space.
        If iChr > 32 Then

            ' Once the text holds a dot, a second dot is refused. For example, after
            ' "25.", a further "." is dropped.
            If System.Text.RegularExpressions.Regex.IsMatch(TB.Text, "[\.]") Then
                EX = "[0-9\-]"
            Else
                EX = "[\-0-9\.]"
            End If

            ' A rejected key is turned into Chr(0) and marked handled. For example, "a" is dropped
            ' while "7" passes. "-" is accepted at any position.
            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, EX) Then iChr = 0

            e.KeyChar = Chr(iChr)

            If iChr = 0 Then e.Handled = True

        End If

    End Sub

    Private Sub optMAPI_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optMAPI.CheckedChanged

    End Sub

    Private Sub TestConBtn_Click(sender As Object, e As EventArgs) Handles TestConBtn.Click
        ' Saving first means the test callback sees the current entries. If validation fails, no
        ' test runs.
        If SaveSettings() Then
            Test()
        End If
    End Sub
End Class
