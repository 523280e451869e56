Imports SolveTo

''' <summary>
''' Adds or edits one day of an SSP schedule. The changed schedule goes back through RefreshList.
''' </summary>
Public Class SSPSchedRec
    Inherits Form

    ''' <summary>
    ''' This is called once on OK with the whole array, which may have grown. The caller stores and
    ''' redisplays it.
    ''' </summary>
    Public RefreshList As StatDelegates.RefreshSSPScheduleList
    ''' <summary>
    ''' The caller's schedule array. It may be Nothing when the schedule has no days yet.
    ''' </summary>
    Private IDS() As SchedRec
    ''' <summary>
    ''' Index of the day being edited. A negative value, or one past the last element, means a new
    ''' day is appended.
    ''' </summary>
    Private ID As Integer

    Friend WithEvents SchDate As New TextBox With {.Location = New Point(150, 12), .Width = 100}
    Friend WithEvents SchAmount As New TextBox With {.Location = New Point(150, 40), .Width = 100, .TextAlign = HorizontalAlignment.Right}
    Friend WithEvents OKBtn As New Button With {.Text = "OK", .Location = New Point(94, 76)}
    Friend WithEvents CancelBtn As New Button With {.Text = "Cancel", .Location = New Point(175, 76)}

    Public Sub New()
        AsDialog(Me, "   SSP Schedule", New Size(264, 112))
        Controls.AddRange(New Control() {New Label With {.Text = "Date of SSP", .Location = New Point(12, 15), .AutoSize = True}, SchDate,
                                         New Label With {.Text = "SSP due to employee", .Location = New Point(12, 43), .AutoSize = True}, SchAmount, OKBtn, CancelBtn})
        AcceptButton = OKBtn
        CancelButton = CancelBtn
    End Sub

    ''' <summary>A negative ID opens the dialog blank for a new day.</summary>
    Public Sub LoadData(ByVal fIDS() As SchedRec, ByVal fID As Integer)
        IDS = fIDS
        ID = fID
        SchDate.Text = ""
        SchAmount.Text = ""
        ' Only an existing index fills the boxes. Otherwise both stay blank for a new entry.
        If ID >= 0 Then
            SchDate.Text = FormatD(IDS(ID).Date)
            SchAmount.Text = FormatC(IDS(ID).Amount)
        End If
    End Sub

    Private Sub OKBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBtn.Click
        If SchDate.Text = "" Then
            MsgBox("Please enter a valid [Date of SSP]", MsgBoxStyle.Exclamation, "   Invalid Value")
            SchDate.Focus()
            Exit Sub
        End If
        If SchAmount.Text = "" Then
            MsgBox("Please enter a valid [SSP due to employee]", MsgBoxStyle.Exclamation, "   Invalid Value")
            SchAmount.Focus()
            Exit Sub
        End If
        ' LastID is the current element count: 0 for Nothing, otherwise UBound + 1. With three
        ' days, UBound is 2, so LastID is 3 and ReDim Preserve IDS(3) adds a fourth slot at index
        ' 3.
        Dim LastID As Integer = 0
        If IDS IsNot Nothing Then LastID = UBound(IDS) + 1
        If ID < 0 Or ID >= LastID Then
            ReDim Preserve IDS(LastID)
            ID = LastID
            IDS(ID) = New SchedRec
        End If
        ' Both boxes were normalised by their Validating handlers, so the text here is an empty
        ' string, a dd/MM/yyyy date or a formatted amount. Empty was rejected above.
        IDS(ID).Date = CDate(SchDate.Text)
        IDS(ID).Amount = CDec(SchAmount.Text)
        RefreshList.Invoke(IDS)
        ' DialogResult is set before Close so the caller sees OK. Cancel sets Cancel and never
        ' calls RefreshList.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub SchDate_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles SchDate.KeyPress
        WizardValidation.ValidateDate(SchDate, e)
    End Sub

    Private Sub SchDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SchDate.Validating
        ' Leaving the box reformats a valid date as dd/MM/yyyy or blanks anything else. The empty
        ' check in OKBtn_Click therefore also catches invalid dates.
        If SchDate.Text <> "" Then SchDate.Text = If(IsDate(SchDate.Text), Format(CDate(SchDate.Text), "dd/MM/yyyy"), "")
    End Sub

    Private Sub SchAmount_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles SchAmount.KeyPress
        ValidateAmountTB(SchAmount, e)
    End Sub

    Private Sub SchAmount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SchAmount.Validating
        ' Same rule for the amount: a number is normalised by CFSDec and anything else is cleared.
        If SchAmount.Text <> "" Then SchAmount.Text = If(IsNumber(SchAmount.Text), CFSDec(SchAmount.Text), "")
    End Sub
End Class
