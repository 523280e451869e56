' Backs an employee details form: the action buttons, read-only values derived from the combo
' boxes and address fields, and per-field input filtering. Key presses on the text boxes are
' passed to WizardValidation with a rule code. On leaving a date or amount box, its text is either
' normalised or cleared. LoadRec must run first: it stores the payroll ID, fills the lists and
' then loads the employee. Closing the form tries SaveData unless the record has been deleted, and
' a failed save keeps the form open.
Imports IxvoBex.Converters
Imports FensaVio.StatP32Zero

Partial Public Class employeeDetails
    Inherits System.Windows.Forms.Form

    Public WithEvents CloseBtn As System.Windows.Forms.Button
    Public WithEvents SaveBtn As System.Windows.Forms.Button
    Public WithEvents DeleteBtn As System.Windows.Forms.Button
    Public WithEvents BCRBtn As System.Windows.Forms.Button
    Public WithEvents StatBtn As System.Windows.Forms.Button
    Public WithEvents PDetsBtn As System.Windows.Forms.Button

    Private ReadOnly Property _IsDirector() As Boolean
        Get
            Dim Ans As Boolean = False

            ' The combo items are Lists.ListFld objects, and the flag is held as a string in Ref
            ' and converted by RTI.SToB. With no selection the result is False.
            Dim bli As Lists.ListFld = DirectCast(cboIsDirecotr.SelectedItem, Lists.ListFld)

            If Not bli Is Nothing Then Ans = RTI.SToB(bli.Ref)

            Return Ans
        End Get
    End Property

    Private ReadOnly Property _IsBenTaxedViaPR As Boolean
        Get
            Dim Ans As Boolean = False

            ' Same pattern as _IsDirector, but reads the benefits-taxed-via-payroll combo; with no
            ' selection the result is False.
            Dim bli As Lists.ListFld = DirectCast(cbBensTaxedVPR.SelectedItem, Lists.ListFld)

            If Not bli Is Nothing Then Ans = RTI.SToB(bli.Ref)

            Return Ans
        End Get
    End Property

    ''' <summary>
    ''' Counts the address lines that are not blank, giving a value from 0 to 4. Trim makes
    ''' whitespace-only lines count as empty; for example, Add1 filled, Add2 holding only spaces and
    ''' Add3 filled gives 2, whatever their positions.
    ''' </summary>
    Private ReadOnly Property NoAddLine() As UInt16
        Get
            Dim Ans As UInt16 = 0

            Dim Add As UInt16 = 1
            If Trim(Add1.Text) <> "" Then Ans += Add
            If Trim(Add2.Text) <> "" Then Ans += Add
            If Trim(Add3.Text) <> "" Then Ans += Add
            If Trim(Add4.Text) <> "" Then Ans += Add

            Return Ans
        End Get
    End Property

    Private ReadOnly Property NIC() As String
        Get
            Dim Ans As String

            ' Unlike the flag properties, this returns the item's display Text rather than its
            ' Ref. It returns an empty string when nothing is selected.
            Dim bli As Lists.ListFld = DirectCast(cboNIC.SelectedItem, Lists.ListFld)
            If bli Is Nothing Then
                Ans = ""
            Else
                Ans = bli.Text
            End If

            Return Ans
        End Get
    End Property

    Private Sub employeeDetails_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When _Deleted is True no save is attempted. Otherwise a False result from SaveData sets
        ' e.Cancel, so the form stays open with the user's edits.
        If Not _Deleted AndAlso Not SaveData() Then e.Cancel = True
    End Sub

    Private Sub employeeDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' StatBtn is shown only when Version.IsStandard is True. BCRBtn follows the
        ' ShowBACSXRefBtn advanced setting.
        StatBtn.Visible = Version.IsStandard
        BCRBtn.Visible = My.Application.AdvSetting.ShowBACSXRefBtn

        Return
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub SaveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBtn.Click
        With m_Emp
            LoadData(.ID)
            Return
        End With
    End Sub

    Private Sub DeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBtn.Click
        ' The form closes only when Delete reports success. Closing still goes through the
        ' FormClosing handler, which skips saving only while _Deleted is True.
        If Delete() Then Me.Close()

        Return
    End Sub


#Region " TextBox KeyPress Handlers "
    ''' <summary>
    ''' Every handler in this region passes its own box and a rule code to WizardValidation. Boxes
    ''' that share a code share a rule: both forename boxes use "FORE", all four address lines use
    ''' "ADD", and both postcode boxes use "PC".
    ''' </summary>
    Private Sub Ttl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ttl.KeyPress
        WizardValidation.ValidateTB(Ttl, e, "TTL")
    End Sub

    Private Sub Fore1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fore1.KeyPress
        WizardValidation.ValidateTB(Fore1, e, "FORE")
    End Sub

    Private Sub Fore2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fore2.KeyPress
        WizardValidation.ValidateTB(Fore2, e, "FORE")
    End Sub

    Private Sub Init_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Init.KeyPress
        WizardValidation.ValidateTB(Init, e, "INIT")
    End Sub

    Private Sub Surname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Surname.KeyPress
        WizardValidation.ValidateTB(Surname, e, "SUR")
    End Sub

    Private Sub DOB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DOB.KeyPress
        ' Keystrokes are filtered as they are typed; the full text is checked and reformatted
        ' later, in DOB_Validating.
        WizardValidation.ValidateDate(DOB, e)
    End Sub

    Private Sub DOB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DOB.Validating
        With DOB
            ' Non-empty text that IsDate accepts is rewritten as day/month/year with two-digit day
            ' and month. Any other text is cleared. IsDate and CDate parse using the current
            ' culture, and the "/" in the format is output as that culture's date separator.
            ' e.Cancel is never set, so focus always moves on, even after the text is cleared.
            If .Text <> "" Then
                If IsDate(DOB.Text) Then
                    .Text = Format(CDate(.Text), "dd/MM/yyyy")
                Else
                    .Text = ""
                End If
            End If

        End With

        Return
    End Sub

    Private Sub NINO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NINO.KeyPress
        ' NINO has its own validator rather than a ValidateTB rule code.
        WizardValidation.ValidateNINOTB(NINO, e)
    End Sub

    Private Sub WorkNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles WorkNo.KeyPress
        WizardValidation.ValidateTB(WorkNo, e, "WKNO")
    End Sub

    Private Sub PassportNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PassportNo.KeyPress
        WizardValidation.ValidateTB(PassportNo, e, "PPNO")
    End Sub

    Private Sub Add1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Add1.KeyPress
        WizardValidation.ValidateTB(Add1, e, "ADD")
    End Sub

    Private Sub Add2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Add2.KeyPress
        WizardValidation.ValidateTB(Add2, e, "ADD")
    End Sub

    Private Sub Add3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Add3.KeyPress
        WizardValidation.ValidateTB(Add3, e, "ADD")
    End Sub

    Private Sub Add4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Add4.KeyPress
        WizardValidation.ValidateTB(Add4, e, "ADD")
    End Sub

    Private Sub PostCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PostCode.KeyPress
        WizardValidation.ValidateTB(PostCode, e, "PC")
    End Sub

    Private Sub WorkPlacePC_KeyPress(sender As Object, e As KeyPressEventArgs) Handles WorkPlacePC.KeyPress
        WizardValidation.ValidateTB(WorkPlacePC, e, "PC")
    End Sub

    Private Sub Country_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Country.KeyPress
        WizardValidation.ValidateTB(Country, e, "CNTRY")
    End Sub

    Private Sub TaxCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TaxCode.KeyPress
        ' The tax code box goes through the upper-case validator instead of a rule code.
        WizardValidation.ValidateUCaseTB(TaxCode, e)
    End Sub

    Private Sub DirAppDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DirAppDate.KeyPress
        WizardValidation.ValidateDate(DirAppDate, e)
    End Sub

    Private Sub DirAppDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DirAppDate.Validating
        With DirAppDate
            ' Same normalisation as DOB: a parseable date is reformatted as dd/MM/yyyy and
            ' anything else becomes empty.
            If .Text <> "" Then
                If IsDate(DirAppDate.Text) Then
                    .Text = Format(CDate(.Text), "dd/MM/yyyy")
                Else
                    .Text = ""
                End If
            End If
        End With

        Return
    End Sub

    Private Sub StartDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StartDate.KeyPress
        WizardValidation.ValidateDate(StartDate, e)
    End Sub

    Private Sub StartDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles StartDate.Validating
        With StartDate
            ' Same date normalisation as DOB, applied to the start date.
            If .Text <> "" Then
                If IsDate(StartDate.Text) Then
                    .Text = Format(CDate(.Text), "dd/MM/yyyy")
                Else
                    .Text = ""
                End If
            End If
        End With

        Return
    End Sub

    Private Sub LeavingDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LeavingDate.KeyPress
        WizardValidation.ValidateDate(LeavingDate, e)
    End Sub

    Private Sub LeavingDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LeavingDate.Validating
        With LeavingDate
            ' Same date normalisation as DOB, applied to the leaving date; an unparseable entry is
            ' cleared without a message.
            If .Text <> "" Then
                If IsDate(LeavingDate.Text) Then
                    .Text = Format(CDate(.Text), "dd/MM/yyyy")
                Else
                    .Text = ""
                End If
            End If
        End With

        Return
    End Sub


    Private Sub OccAnnPenAmt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles OccAnnPenAmt.KeyPress
        ' Keystrokes in the pension amount box are filtered by the numeric-amount validator.
        WizardValidation.ValidateNAmountTB(OccAnnPenAmt, e)

        Return
    End Sub

    Private Sub OccAnnPenAmt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OccAnnPenAmt.Validating
        With OccAnnPenAmt
            ' Text that WizardValidation.IsNumber accepts is replaced by what CFSDec returns for
            ' it. Anything else is cleared, and focus is never held.
            If .Text <> "" Then
                If WizardValidation.IsNumber(OccAnnPenAmt.Text) Then
                    .Text = CFSDec(OccAnnPenAmt.Text)
                Else
                    .Text = ""
                End If
            End If
        End With

        Return
    End Sub

#End Region

#Region "New Employee"
    Public Sub LoadRec(ByVal prID As Long, ByVal peID As Long)
        ' The payroll ID is kept in _prID for the rest of the form's work. LoadLists runs before
        ' LoadData so that the data is loaded against lists that are already filled. The
        ' combo-based properties above read their values from those list items.
        _prID = prID

        LoadLists()
        LoadData(peID)

        Return
    End Sub
#End Region

End Class
