''' <summary>
''' Holds a form whose loading, validation and saving are done by delegates set by the caller, and
''' these must be assigned before the form is shown. On close, it saves only when validation passes;
''' otherwise the close is cancelled. A checkbox decides whether the two sort-code boxes can be
''' edited.
''' </summary>
Public Class BACSCR
    Public SaveSub As Delegates.SaveBACSCR
    Public LoadSub As Delegates.LoadBACSCR
    Public ValidateFunction As Delegates.ValidateBACSCR
    Private Sub chkIncBHC_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncBHC.CheckedChanged

        EnabBRS()

    End Sub
    ''' <summary>
    ''' Unchecking clears both boxes as well as locking them, so a later save stores empty sort
    ''' codes.
    ''' </summary>
    Public Sub EnabBRS()

        If (Me.chkIncBHC.Checked = True) Then
            OSortCode.ReadOnly = False
            RSortCode.ReadOnly = False
        Else
            OSortCode.ReadOnly = True
            RSortCode.ReadOnly = True
            OSortCode.Text = ""
            RSortCode.Text = ""
        End If
    End Sub
    Private Sub SORTCODE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RSortCode.KeyPress, OSortCode.KeyPress
        TalviVio.BRS.ValidateSCTB(sender, e)
    End Sub

    Private Sub BACSCR_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' The close button also ends up here, so it saves only if validation passes.
        If ValidateFunction.Invoke(Me) Then
            SaveSub.Invoke(Me)
        Else
            e.Cancel = True
        End If

    End Sub

    Private Sub BACSCR_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LoadSub.Invoke(Me)

    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub
End Class
