''' <summary>
''' The progress window the Converter shows while it converts a file: a message above a progress bar.
''' </summary>
Public Class SplashScreen1
    Inherits Form
    Friend WithEvents Label1 As Label
    Friend WithEvents ProgressBar1 As ProgressBar

    Public Sub New()
        Label1 = New Label With {.Location = New Point(12, 12), .Size = New Size(360, 40)}
        ProgressBar1 = New ProgressBar With {.Location = New Point(12, 60), .Size = New Size(360, 23)}
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(384, 95)
        ControlBox = False
        ShowInTaskbar = False
        Controls.Add(Label1)
        Controls.Add(ProgressBar1)
    End Sub
End Class
