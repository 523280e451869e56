''' <summary>
''' The look of the small dialogs that the program lays out in code rather than in a Designer.
''' </summary>
Module DialogForms

    ''' <summary>
    ''' A fixed border without maximise or minimise, centred on the form that opens it, sized to its
    ''' contents unless a client size is given.
    ''' </summary>
    Public Sub AsDialog(ByVal F As Form, ByVal Title As String, Optional ByVal ClientSz As Size = Nothing)
        F.Text = Title
        F.FormBorderStyle = FormBorderStyle.FixedDialog
        F.MaximizeBox = False
        F.MinimizeBox = False
        F.StartPosition = FormStartPosition.CenterParent
        If ClientSz.IsEmpty Then
            F.AutoSize = True
            F.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Else
            F.ClientSize = ClientSz
        End If
    End Sub

    ''' <summary>A two-column table: each row a caption and its control.</summary>
    Public Function LabelledRows(ByVal Rows As Object(,)) As TableLayoutPanel
        Dim T As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(8)}
        For i As Integer = 0 To Rows.GetUpperBound(0)
            T.Controls.Add(New Label With {.Text = Rows(i, 0), .AutoSize = True, .Anchor = AnchorStyles.Left})
            T.Controls.Add(Rows(i, 1))
        Next
        Return T
    End Function
End Module
