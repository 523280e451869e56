''' <summary>
''' Captures the address that a test e-mail is sent to.
''' </summary>
Public Class frmCapEA
    Inherits Form

    Private EmailAddr As New TextBox With {.Location = New Point(12, 30), .Width = 280}
    Private OKBtn As New Button With {.Text = "OK", .Location = New Point(136, 62), .DialogResult = DialogResult.OK}
    Private CancelBtn As New Button With {.Text = "Cancel", .Location = New Point(217, 62), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        AsDialog(Me, "   Test Email", New Size(304, 97))
        Controls.AddRange(New Control() {New Label With {.Text = "Send the test email to:", .Location = New Point(12, 10), .AutoSize = True}, EmailAddr, OKBtn, CancelBtn})
        ' Enter and Escape press OK and Cancel. Because those buttons carry DialogResult values,
        ' either one closes the form when it is shown with ShowDialog and gives OK or Cancel.
        AcceptButton = OKBtn
        CancelButton = CancelBtn
    End Sub

    Public ReadOnly Property TestEmial As String
        Get
            ' Spaces around the address are dropped; the text is not otherwise checked.
            Return Trim(EmailAddr.Text)
        End Get
    End Property
End Class
