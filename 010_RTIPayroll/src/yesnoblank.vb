''' <summary>
''' A Yes / No answer that may also be left blank (neither ticked). Setting any of the three
''' raises StatusChanged with the new state.
''' </summary>
Public Class yesnoblank
    Inherits UserControl

    Public Event StatusChanged(ByVal IsYes As Boolean, ByVal IsNo As Boolean, ByVal isBlank As Boolean)

    Friend WithEvents optYes As New RadioButton With {.Text = "Yes", .AutoSize = True, .Location = New Point(0, 0)}
    Friend WithEvents optNo As New RadioButton With {.Text = "No", .AutoSize = True, .Location = New Point(50, 0)}
    Private IsSetting As Boolean = False

    Public Sub New()
        Size = New Size(97, 19)
        Controls.Add(optYes)
        Controls.Add(optNo)
    End Sub

    Public Property Yes As Boolean
        Get
            Return optYes.Checked
        End Get
        Set(value As Boolean)
            SetState(value, False)
        End Set
    End Property

    Public Property No As Boolean
        Get
            Return optNo.Checked
        End Get
        Set(value As Boolean)
            SetState(False, value)
        End Set
    End Property

    Public Property blank As Boolean
        Get
            Return Not optYes.Checked And Not optNo.Checked
        End Get
        Set(value As Boolean)
            If value Then SetState(False, False)
        End Set
    End Property

    Private Sub SetState(Y As Boolean, N As Boolean)
        IsSetting = True
        optYes.Checked = Y
        optNo.Checked = N
        IsSetting = False
        RaiseEvent StatusChanged(Yes, No, blank)
    End Sub

    Private Sub opt_CheckedChanged(sender As Object, e As EventArgs) Handles optYes.CheckedChanged, optNo.CheckedChanged
        ' A click unticks the other button first; the event is raised once the click has settled.
        If Not IsSetting AndAlso DirectCast(sender, RadioButton).Checked Then RaiseEvent StatusChanged(Yes, No, blank)
    End Sub
End Class
