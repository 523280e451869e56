' A dialog that edits one start date, end date and amount entry in an array of SchedRec, or
' appends a new one, then passes the whole array back to its owner. The caller sets RefreshList
' and calls LoadData first. LoadData records the array, the index to edit and an optional cutoff
' date with its message, and titles the labels with the type text. OKBtn_Click validates the
' fields, writes them into the array, invokes RefreshList and closes with OK.
Imports System.ComponentModel
Imports SolveTo

Public Class StatSchedRec
    Public RefreshList As StatDelegates.RefreshScheduleList
    Private IDS() As SchedRec
    ''' <summary>
    ''' Index of the entry being edited; a negative value means a new entry is appended on OK.
    ''' </summary>
    Private ID As Integer
    Private typ As String
    ''' <summary>
    ''' Cutoff date text; when empty the cutoff check is skipped.
    ''' </summary>
    Private EEndDate As String
    Private ESDMsg As String

    Public Sub LoadData(ByVal fTyp As String, ByVal fIDS() As SchedRec, ByVal fID As Integer, ByVal ESD As String, ByVal ESDM As String)
        typ = fTyp
        ID = fID
        IDS = fIDS
        Me.Text = "   " & typ & " Schedule"
        lblEntStart.Text = "Start date of " & typ & " entitlement"
        lblEntEnd.Text = "End date of " & typ & " entitlement"
        lblAmount.Text = typ & " due to employee"
        EntStartDate.Text = ""
        EntEndDate.Text = ""
        EntAmount.Text = ""
        EEndDate = ESD
        ESDMsg = ESDM
        If ID >= 0 Then
            EntStartDate.Text = FormatD(IDS(ID).StartDate)
            EntEndDate.Text = FormatD(IDS(ID).EndDate)
            EntAmount.Text = FormatC(IDS(ID).Amount)
        End If
    End Sub

    Private Sub OKBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBtn.Click
        If EntStartDate.Text = "" Then
            MsgBox("Please enter a valid [" & lblEntStart.Text & "]", MsgBoxStyle.Exclamation, "   Invalid Value")
            EntStartDate.Focus()
            Exit Sub
        End If
        If EntEndDate.Text = "" Then
            MsgBox("Please enter a valid [" & lblEntEnd.Text & "]", MsgBoxStyle.Exclamation, "   Invalid Value")
            EntEndDate.Focus()
            Exit Sub
        End If
        ' The boxes hold text that DTB_Validating has already reformatted or cleared, so only
        ' non-empty date strings reach these conversions.
        If CType(EntEndDate.Text, Date) < CType(EntStartDate.Text, Date) Then
            MsgBox("Please make sure that the [" & lblEntEnd.Text & "] is not before the [" & lblEntStart.Text & "].", MsgBoxStyle.Exclamation, "   Invalid Values")
            Exit Sub
        End If
        If EntAmount.Text = "" Then
            MsgBox("Please enter a valid [" & lblAmount.Text & "]", MsgBoxStyle.Exclamation, "   Invalid Value")
            EntAmount.Focus()
            Exit Sub
        End If
        ' The end date must fall strictly before the cutoff. For example, with a cutoff of
        ' 31/03/2024, an end date of 31/03/2024 is rejected and 30/03/2024 is accepted.
        If EEndDate <> "" Then
            If CType(EntEndDate.Text, Date) >= CType(EEndDate, Date) Then
                MsgBox(ESDMsg, MsgBoxStyle.Exclamation, "   Invalid Value")
                Exit Sub
            End If
        End If
        Dim LastID As Integer = 0
        ' LastID is the next free index. An array that is Nothing gives 0, and an array with upper
        ' bound 2 gives 3.
        If Not IDS Is Nothing Then LastID = UBound(IDS) + 1

        ' An out-of-range index grows the array by one slot and edits that slot. ReDim Preserve
        ' can produce a new array, which is why the callback receives IDS itself.
        If ID < 0 Or ID >= LastID Then
            ReDim Preserve IDS(LastID)
            ID = LastID
            IDS(ID) = New SchedRec
            IDS(ID).ID = 0
        End If
        IDS(ID).StartDate = CType(EntStartDate.Text, Date)
        IDS(ID).EndDate = CType(EntEndDate.Text, Date)
        IDS(ID).Amount = CType(EntAmount.Text, Decimal)
        RefreshList.Invoke(IDS)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DTB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EntStartDate.KeyPress, EntEndDate.KeyPress
        Call WizardValidation.ValidateDate(sender, e)
    End Sub

    Private Sub DTB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EntStartDate.Validating, EntEndDate.Validating
        Dim tb As TextBox = CType(sender, TextBox)
        ' Text that is not a date is blanked, so OK reports the field as missing instead of
        ' failing the conversion.
        If tb.Text <> "" Then
            If IsDate(tb.Text) Then
                tb.Text = Format(CType(tb.Text, Date), "dd/MM/yyyy")
            Else
                tb.Text = ""
            End If
        End If
    End Sub

    Private Sub Amt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EntAmount.KeyPress
        Call ValidateAmountTB(sender, e)
    End Sub

    Private Sub Amt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EntAmount.Validating
        Dim tb As TextBox = CType(sender, TextBox)
        ' Non-numeric text is cleared, so the empty-amount check in OK catches it.
        If tb.Text <> "" Then
            If IsNumber(tb.Text) Then
                tb.Text = CFSDec(tb.Text)
            Else
                tb.Text = ""
            End If
        End If
    End Sub
End Class
