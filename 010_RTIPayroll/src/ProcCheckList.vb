''' <summary>
''' The payroll processing checklist, shown beside PRMenu; the caller fills CheckedListBox1.
''' </summary>
Public Class ProcCheckList
    Inherits Form

    Friend WithEvents CheckedListBox1 As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}

    Public Sub New()
        Text = "   Payroll Processing Checklist"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        ClientSize = New Size(300, 400)
        Controls.Add(CheckedListBox1)
    End Sub

    Private Sub ProcCheckList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing hides the list so PRMenu can show it again.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
