''' <summary>
''' Asks for a date range (both ends inclusive); OK returns DialogResult.OK.
''' </summary>
Public Class GetDates
    Inherits Form

    ''' <summary>
    ''' The custom format shows the date as dd/MM/yyyy in both pickers.
    ''' </summary>
    Private WithEvents dtpStart As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy", .Location = New Point(100, 12), .Width = 110}
    Private WithEvents dtpEnd As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy", .Location = New Point(100, 42), .Width = 110}
    Private WithEvents OKBtn As New Button With {.Text = "OK", .Location = New Point(54, 78)}
    ''' <summary>
    ''' Its DialogResult closes the dialog as Cancel with no handler; OK has none, so OKBtn_Click
    ''' decides.
    ''' </summary>
    Private WithEvents CancelBtn As New Button With {.Text = "Cancel", .Location = New Point(135, 78), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        ' A fixed client size is passed, so AsDialog does not switch on auto-sizing.
        AsDialog(Me, "   Select Dates", New Size(230, 115))
        Controls.AddRange(New Control() {New Label With {.Text = "Start Date", .Location = New Point(12, 15), .AutoSize = True}, dtpStart,
                                         New Label With {.Text = "End Date", .Location = New Point(12, 45), .AutoSize = True}, dtpEnd, OKBtn, CancelBtn})
        AcceptButton = OKBtn
        CancelButton = CancelBtn
    End Sub

    Public ReadOnly Property StartDate As Date
        Get
            ' Returns the picker's full Value, time of day included; only OKBtn_Click compares the
            ' dates alone.
            Return dtpStart.Value
        End Get
    End Property

    Public ReadOnly Property EndDate As Date
        Get
            Return dtpEnd.Value
        End Get
    End Property

    Private Sub OKBtn_Click(sender As Object, e As EventArgs) Handles OKBtn.Click
        ' Only the date parts are compared, so an end date equal to the start is accepted.
        If dtpEnd.Value.Date < dtpStart.Value.Date Then
            MsgBox("The [End Date] cannot be before the [Start Date]", MsgBoxStyle.Exclamation, Text)
        Else
            ' Setting DialogResult closes the modal dialog with OK.
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
