' A wizard page that edits an employee's starting data through two radio-button groups and text
' boxes for a leaving date, tax code and pay and tax totals. Loading, validating and saving are
' handed to the caller through three delegate fields, which the caller assigns before showing the
' form. Next closes only when ValidateData approves, Prev saves and then closes, and Cancel just
' closes. The caller reads Direction afterwards to pick the next step. Text boxes are filtered
' keystroke by keystroke and then tidied or blanked when focus leaves.
Imports System.ComponentModel

Public Class WizEmp3a

    Public SaveData As Delegates.SaveWizEmp3aData
    Public ValidateData As Delegates.ValidateWizEmp3aData
    Public LoadData As Delegates.LoadWizEmp3aData

    ''' <summary>
    ''' Starts as Cancel so that closing through Cancel or the window's close box reports Cancel;
    ''' only Next and Prev change it.
    ''' </summary>
    Private m_Direction As Enums.NextStep = Enums.NextStep.Cancel
    Public ReadOnly Property Direction() As Enums.NextStep
        Get
            Return m_Direction
        End Get
    End Property

    Public Property StartingDec() As String
        Get
            ' Returns "" when no option is checked; the checks run in order, so a later checked
            ' option overrides an earlier one.
            Dim strW0 As String = ""
            If optA.Checked = True Then strW0 = "A"
            If optB.Checked = True Then strW0 = "B"
            If optC.Checked = True Then strW0 = "C"
            Return strW0
        End Get
        Set(ByVal value As String)
            ' Every option is cleared first, so any value other than A, B or C (case-insensitive)
            ' leaves none selected and the getter then returns "".
            optA.Checked = False
            optB.Checked = False
            optC.Checked = False
            Select Case UCase(value)
                Case "A"
                    optA.Checked = True
                Case "B"
                    optB.Checked = True
                Case "C"
                    optC.Checked = True
            End Select
        End Set
    End Property

    Public Property IsW1M1() As String
        Get
            Dim strW0 As String = ""
            If optY.Checked = True Then strW0 = "Y"
            If optN.Checked = True Then strW0 = "N"
            Return strW0
        End Get
        Set(ByVal value As String)
            ' As with StartingDec, a value other than Y or N clears both options.
            optY.Checked = False
            optN.Checked = False
            Select Case UCase(value)
                Case "Y"
                    optY.Checked = True
                Case "N"
                    optN.Checked = True
            End Select
        End Set
    End Property

    Private Sub WizEmp3a_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LoadData is invoked without a Nothing check, so it must be assigned before the form
        ' loads.
        LoadData.Invoke(Me)
    End Sub

    Private Sub NextBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextBtn.Click
        ' If ValidateData is unset, or it returns False, the form stays open and Direction is
        ' unchanged.
        If ValidateData IsNot Nothing Then
            If ValidateData.Invoke(Me) = True Then
                m_Direction = Enums.NextStep.Next
                Me.Close()
            End If
        End If

    End Sub

    Private Sub PrevBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevBtn.Click
        ' Saving here does not validate first, so partly entered data is kept when going back.
        If SaveData IsNot Nothing Then
            SaveData.Invoke(Me)
        End If
        m_Direction = Enums.NextStep.Prev
        Me.Close()
    End Sub

    Private Sub DateOfLeaving_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateOfLeaving.KeyPress
        WizardValidation.ValidateDate(DateOfLeaving, e)
    End Sub

    Private Sub DateOfLeaving_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles DateOfLeaving.Validating
        ' Empty text is left as is. A parsable date is rewritten with a two-digit day and month
        ' and a four-digit year. Other text is cleared without cancelling the focus change.
        If DateOfLeaving.Text <> "" Then
            If IsDate(DateOfLeaving.Text) = True Then
                DateOfLeaving.Text = Format(CDate(DateOfLeaving.Text), "dd/MM/yyyy")
            Else
                DateOfLeaving.Text = ""
            End If
        End If
    End Sub

    Private Sub TaxCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TaxCode.KeyPress
        WizardValidation.ValidateUCaseTB(TaxCode, e)
    End Sub

    Private Sub TotalPay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalPay.KeyPress
        WizardValidation.ValidateAmountTB(TotalPay, e)
    End Sub

    Private Sub TotalPay_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TotalPay.Validating
        ' Same rule as for the date: blank stays blank, a number is reformatted by
        ' Converters.CFSDec, and anything else is cleared.
        If TotalPay.Text <> "" Then
            If WizardValidation.IsNumber(TotalPay.Text) = True Then
                TotalPay.Text = Converters.CFSDec(TotalPay.Text)
            Else
                TotalPay.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalTax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalTax.KeyPress
        WizardValidation.ValidateNAmountTB(TotalTax, e)
    End Sub

    Private Sub TotalTax_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TotalTax.Validating
        If TotalTax.Text <> "" Then
            If WizardValidation.IsNumber(TotalTax.Text) = True Then
                TotalTax.Text = Converters.CFSDec(TotalTax.Text)
            Else
                TotalTax.Text = ""
            End If
        End If
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        ' Direction keeps its Cancel default here.
        Me.Close()
    End Sub

    Private Sub TotalTax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalTax.TextChanged

    End Sub
End Class
