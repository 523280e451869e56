' Hosts a partner-details form whose loading, validation and saving are supplied by the caller
' through three delegate fields. The fields are used when the form loads and closes. Any close
' attempt runs the validator. The form saves only when validation passes; otherwise the close is
' cancelled. Each text box passes key presses to WizardValidation with its own field code.
Imports System.ComponentModel

Public Class PartnerDets
    ''' <summary>
    ''' All three delegates must be assigned before the form is shown, because they are invoked
    ''' without a null check.
    ''' </summary>
    Public SaveSub As Delegates.SavePartnerDetails
    Public LoadSub As Delegates.LoadPartnerDetails
    Public ValidateFunction As Delegates.ValidatePartnerDetails

    Private Sub PartnerDets_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing through the button or the window frame both reach this check, so invalid data
        ' keeps the form open and unsaved.
        If Me.ValidateFunction(Me) Then
            Me.SaveSub(Me)
        Else
            e.Cancel = True
        End If

    End Sub

    Private Sub PartnerDets_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.LoadSub(Me)
    End Sub

    Private Sub PDTtl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PDTtl.KeyPress
        RTIPayroll.WizardValidation.ValidateTB(PDTtl, e, "TTL")
    End Sub

    Private Sub PDFore1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PDFore1.KeyPress
        RTIPayroll.WizardValidation.ValidateTB(PDFore1, e, "FORE")
    End Sub

    Private Sub PDFore2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PDFore2.KeyPress
        RTIPayroll.WizardValidation.ValidateTB(PDFore2, e, "FORE")
    End Sub

    Private Sub PDInit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PDInit.KeyPress
        RTIPayroll.WizardValidation.ValidateTB(PDInit, e, "INIT")
    End Sub

    Private Sub PDSur_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PDSur.KeyPress
        RTIPayroll.WizardValidation.ValidateTB(PDSur, e, "SUR")
    End Sub

    Private Sub PDDOB_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PDDOB.KeyPress
        RTIPayroll.WizardValidation.ValidateDate(PDDOB, e)
    End Sub

    Private Sub PDDOB_Validating(sender As Object, e As CancelEventArgs) Handles PDDOB.Validating
        ' Blank input is left as it is. Parsable text is reformatted under the current culture, so
        ' "1/2/1980" becomes "01/02/1980". Unparsable text is cleared rather than blocking focus.
        If PDDOB.Text <> "" Then
            If IsDate(PDDOB.Text) Then
                PDDOB.Text = Format(CDate(PDDOB.Text), "dd/MM/yyyy")
            Else
                PDDOB.Text = ""
            End If
        End If
    End Sub

    Private Sub PDNINO_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PDNINO.KeyPress
        RTIPayroll.WizardValidation.ValidateNINOTB(PDNINO, e)
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        ' This triggers FormClosing, so validation and saving happen there.
        Me.Close()
    End Sub

    Private Sub PDNINO_TextChanged(sender As Object, e As EventArgs) Handles PDNINO.TextChanged

    End Sub
End Class
