''' <summary>
''' Collects starter details on a Windows Forms form, leaving load, save and validation to delegates
''' that the caller must assign before the form loads or closes. Each delegate is called with the
''' form itself. On Load, the combo boxes are filled before LoadSub runs, so any selection LoadSub
''' makes through ReqSL matches an item that is already listed. On closing, ValidateFunction decides
''' the outcome: True saves through SaveSub, and False cancels the close. Date and amount text boxes
''' filter keystrokes as they are typed and tidy their text when focus leaves.
''' </summary>
Public Class PStarter
    Public SaveSub As Delegates.SavePStarterDetails
    Public LoadSub As Delegates.LoadPStarterDetails
    Public ValidateFunction As Delegates.ValidatePStarter
    Private _DecList As New Lists.StartDecList
    Private _SLList As New Lists.YesNoList
    Private _YNList As New Lists.YesNoList

    Public Sub LoadLists()
        Lists.InitList(cboSLD, _SLList)
        Lists.InitList(IsOccBereaved, _YNList)
    End Sub

    Private Sub Starter_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close goes through this check, including CloseBtn, so the form stays open until
        ' validation passes and is never saved without passing it.
        If ValidateFunction.Invoke(Me) = True Then
            SaveSub.Invoke(Me)
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Exposes the cboSLD choice as the Ref of its ListFld; the getter gives an empty string when
    ''' nothing is selected (SelectedIndex -1).
    ''' </summary>
    Public Property ReqSL() As String
        Get
            Dim RV As String = ""

            If cboSLD.SelectedIndex > -1 Then
                RV = CType(cboSLD.SelectedItem, Lists.ListFld).Ref
            End If

            Return RV
        End Get
        Set(ByVal value As String)
            ' Matching the value to a list item is left to Lists.SetLFList, so this only works
            ' after LoadLists has filled cboSLD.
            Lists.SetLFList(cboSLD, value)
        End Set
    End Property

    Private Sub Starter_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Must come before LoadSub, which may set combo values that need the items to be present.
        LoadLists()
        LoadSub.Invoke(Me)
    End Sub

    Private Sub DateOfLeaving_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DateOfLeaving.KeyPress
        WizardValidation.ValidateDate(DateOfLeaving, e)
    End Sub

    ''' <summary>
    ''' An unparsable date is cleared rather than cancelling validation, so focus can always move
    ''' on; a valid one is rewritten as dd/MM/yyyy.
    ''' </summary>
    Private Sub DateOfLeaving_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles DateOfLeaving.Validating
        If DateOfLeaving.Text <> "" Then
            If IsDate(DateOfLeaving.Text) Then
                DateOfLeaving.Text = Format(CDate(DateOfLeaving.Text), "dd/MM/yyyy")
            Else
                DateOfLeaving.Text = ""
            End If
        End If
    End Sub

    Private Sub TaxCode_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TaxCode.KeyPress
        WizardValidation.ValidateUCaseTB(TaxCode, e)
    End Sub

    Private Sub TotalPay_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TotalPay.KeyPress
        WizardValidation.ValidateAmountTB(TotalPay, e)
    End Sub

    ''' <summary>
    ''' Numeric text is normalised by Converters.CFSDec, and anything else is blanked; an empty box
    ''' is left empty.
    ''' </summary>
    Private Sub TotalPay_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TotalPay.Validating
        If TotalPay.Text <> "" Then
            If WizardValidation.IsNumber(TotalPay.Text) Then
                TotalPay.Text = Converters.CFSDec(TotalPay.Text)
            Else
                TotalPay.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalTax_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TotalTax.KeyPress
        ' TotalTax and OccAnnPenAmt filter keys with ValidateNAmountTB, whereas TotalPay uses
        ' ValidateAmountTB.
        WizardValidation.ValidateNAmountTB(TotalTax, e)
    End Sub

    Private Sub TotalTax_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TotalTax.Validating
        If TotalTax.Text <> "" Then
            If WizardValidation.IsNumber(TotalTax.Text) Then
                TotalTax.Text = Converters.CFSDec(TotalTax.Text)
            Else
                TotalTax.Text = ""
            End If
        End If
    End Sub

    Private Sub OccAnnPenAmt_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles OccAnnPenAmt.KeyPress
        WizardValidation.ValidateNAmountTB(OccAnnPenAmt, e)
    End Sub

    Private Sub OccAnnPenAmt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OccAnnPenAmt.Validating
        If OccAnnPenAmt.Text <> "" Then
            If WizardValidation.IsNumber(OccAnnPenAmt.Text) Then
                OccAnnPenAmt.Text = Converters.CFSDec(OccAnnPenAmt.Text)
            Else
                OccAnnPenAmt.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' This only asks to close; FormClosing still runs validation and may keep the form open.
    ''' </summary>
    Private Sub CloseBtn_Click(sender As System.Object, e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub


    Private Sub DateOfLeaving_TextChanged(sender As System.Object, e As System.EventArgs) Handles DateOfLeaving.TextChanged

    End Sub

    Private Sub StartDate_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles StartDate.KeyPress
        WizardValidation.ValidateDate(StartDate, e)
    End Sub

    ''' <summary>
    ''' Follows the same rules as DateOfLeaving: a valid date is reformatted and invalid text is
    ''' cleared.
    ''' </summary>
    Private Sub StartDate_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles StartDate.Validating
        If StartDate.Text <> "" Then
            If IsDate(StartDate.Text) Then
                StartDate.Text = Format(CDate(StartDate.Text), "dd/MM/yyyy")
            Else
                StartDate.Text = ""
            End If
        End If
    End Sub
End Class
