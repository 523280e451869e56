' Edits an employee's auto-enrolment settings, turning each group of option buttons into a short
' string code through a property that outside code reads and writes. Loading, saving and
' validation are done by the delegates held in LoadSub, SaveSub and ValidateFunction, so all three
' must be assigned before the form loads or closes. On load the load delegate fills the controls
' and the dependent fields are then shown or hidden. On close the form saves only if validation
' passes, and otherwise stays open.
Option Explicit On
Public Class AutoEnrole
    ''' <summary>
    ''' Each delegate is called with this form as its argument, so it works on the controls through
    ''' the public properties and fields.
    ''' </summary>
    Public SaveSub As Delegates.SaveAutoEnroleDetails
    Public LoadSub As Delegates.LoadAutoEnroleDetails
    Public ValidateFunction As Delegates.ValidateAutoEnrole
    ''' <summary>
    ''' Only read by optESIn_CheckedChanged: while True, checking the enrolled option does not fill
    ''' blank calculation bases or tax relief with defaults.
    ''' </summary>
    Public Loading As Boolean = False
    ''' <summary>
    ''' Used as the default for both the employee and the employer calculation basis, so it should
    ''' be one of FI, AL, BA, QE or NA. Any other value leaves the group with nothing selected.
    ''' </summary>
    Public DefECB As String
    Public DefTR As String
    ''' <summary>
    ''' The getter returns the code of the first checked option in a fixed order, or "" if none is
    ''' checked. The setter clears all three options and then checks the one matching
    ''' case-insensitively, so "jh" selects optWCJH and an unknown value leaves the getter returning
    ''' "".
    ''' </summary>
    Public Property _AEWorkerCat() As String
        Get
            If optWCJH.Checked Then Return "JH"
            If optWCNJH.Checked Then Return "NJH"
            If optWCEW.Checked Then Return "EW"
            Return ""
        End Get
        Set(value As String)
            optWCJH.Checked = False
            optWCNJH.Checked = False
            optWCEW.Checked = False
            Select Case UCase(value)
                Case "JH"
                    optWCJH.Checked = True
                Case "NJH"
                    optWCNJH.Checked = True
                Case "EW"
                    optWCEW.Checked = True
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Same clear-then-select pattern as the worker category. The explicit refresh at the end keeps
    ''' the date and opt-out fields in step even when no option with a handler changes state, such
    ''' as setting "IN" when IN is already checked.
    ''' </summary>
    Public Property _AEStatus() As String
        Get
            If optESIn.Checked Then Return "IN"
            If optESOut.Checked Then Return "OUT"
            If optESNA.Checked Then Return "NA"
            Return ""
        End Get
        Set(value As String)
            optESIn.Checked = False
            optESOut.Checked = False
            optESNA.Checked = False
            Select Case UCase(value)
                Case "IN"
                    optESIn.Checked = True
                Case "OUT"
                    optESOut.Checked = True
                Case "NA"
                    optESNA.Checked = True
            End Select
            ShowHideTextBoxs()
        End Set
    End Property
    ''' <summary>
    ''' Captured from the loaded state in AutoEnrole_Load and set to True whenever the enrolled
    ''' option is checked while not loading.
    ''' </summary>
    Private OldOPTIN As Boolean
    ''' <summary>
    ''' Clearing and setting these options fires optCB_CheckedChanged, so assigning a basis also
    ''' enables or clears the employee percentage and amount boxes.
    ''' </summary>
    Public Property _AECalcBasisEmp() As String
        Get
            If optCBFixed.Checked Then Return "FI"
            If optCBAll.Checked Then Return "AL"
            If optCBBasic.Checked Then Return "BA"
            If optCBQual.Checked Then Return "QE"
            If optCBNA.Checked Then Return "NA"
            Return ""
        End Get
        Set(value As String)
            optCBFixed.Checked = False
            optCBAll.Checked = False
            optCBBasic.Checked = False
            optCBQual.Checked = False
            optCBNA.Checked = False
            Select Case UCase(value)
                Case "FI"
                    optCBFixed.Checked = True
                Case "AL"
                    optCBAll.Checked = True
                Case "BA"
                    optCBBasic.Checked = True
                Case "QE"
                    optCBQual.Checked = True
                Case "NA"
                    optCBNA.Checked = True
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Employer counterpart of the employee basis, using the same codes and the same DefECB
    ''' default; assignments fire optCBE_CheckedChanged.
    ''' </summary>
    Public Property _AECalcBasisEmpr() As String
        Get
            If optCBFixedEmp.Checked Then Return "FI"
            If optCBAllEmp.Checked Then Return "AL"
            If optCBBasicEmp.Checked Then Return "BA"
            If optCBQualEmp.Checked Then Return "QE"
            If optCBNAEmp.Checked Then Return "NA"
            Return ""
        End Get
        Set(value As String)
            optCBFixedEmp.Checked = False
            optCBAllEmp.Checked = False
            optCBBasicEmp.Checked = False
            optCBQualEmp.Checked = False
            optCBNAEmp.Checked = False
            Select Case UCase(value)
                Case "FI"
                    optCBFixedEmp.Checked = True
                Case "AL"
                    optCBAllEmp.Checked = True
                Case "BA"
                    optCBBasicEmp.Checked = True
                Case "QE"
                    optCBQualEmp.Checked = True
                Case "NA"
                    optCBNAEmp.Checked = True
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other setters, the value is trimmed before comparison, so " netpay " still
    ''' selects the net-pay option.
    ''' </summary>
    Public Property _AETaxRelief() As String
        Get
            If optTR_RAS.Checked Then Return "SOURCE"
            If optTR_NPA.Checked Then Return "NETPAY"
            If optTR_NTR.Checked Then Return "NO"
            Return ""
        End Get
        Set(value As String)
            optTR_RAS.Checked = False
            optTR_NPA.Checked = False
            optTR_NTR.Checked = False
            Select Case UCase(Trim(value))
                Case "SOURCE"
                    optTR_RAS.Checked = True
                Case "NETPAY"
                    optTR_NPA.Checked = True
                Case "NO"
                    optTR_NTR.Checked = True
            End Select
        End Set
    End Property
    ''' <summary>
    ''' When validation fails, setting e.Cancel keeps the form open, so the user cannot close it by
    ''' any route until the data passes and has been saved.
    ''' </summary>
    Private Sub AutoEnrole_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If ValidateFunction(Me) Then
            SaveSub(Me)
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the load delegate must fill the controls before OldOPTIN is taken from them
    ''' and before visibility is worked out from the loaded status.
    ''' </summary>
    Private Sub AutoEnrole_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadSub(Me)
        OldOPTIN = optESIn.Checked
        ShowHideTextBoxs()
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, so this button goes through validation and saving.
    ''' </summary>
    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub ESEnroleDate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ESEnroleDate.KeyPress
        ' Keystrokes are filtered by WizardValidation.ValidateDate; the Validating handler below
        ' then normalises the whole entry.
        WizardValidation.ValidateDate(ESEnroleDate, e)
    End Sub


    ''' <summary>
    ''' When the field is left, any text IsDate accepts is rewritten as dd/MM/yyyy and anything else
    ''' is silently cleared. Empty text is left alone, and e.Cancel is never set, so focus always
    ''' moves on.
    ''' </summary>
    Private Sub ESEnroleDate_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ESEnroleDate.Validating
        If ESEnroleDate.Text <> "" Then
            If IsDate(ESEnroleDate.Text) Then
                ESEnroleDate.Text = Format$(CDate(ESEnroleDate.Text), "dd/MM/yyyy")
            Else
                ESEnroleDate.Text = ""
            End If
        End If
    End Sub

    Private Sub ESOptOutDate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ESOptOutDate.KeyPress
        WizardValidation.ValidateDate(ESOptOutDate, e)
    End Sub


    ''' <summary>
    ''' Same normalise-or-clear rule as the enrolment date.
    ''' </summary>
    Private Sub ESOptOutDate_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ESOptOutDate.Validating
        If ESOptOutDate.Text <> "" Then
            If IsDate(ESOptOutDate.Text) Then
                ESOptOutDate.Text = Format$(CDate(ESOptOutDate.Text), "dd/MM/yyyy")
            Else
                ESOptOutDate.Text = ""
            End If
        End If
    End Sub


    Private Sub CBEmployerPC_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBEmployerPC.KeyPress
        ValidateAmountTB(CBEmployerPC, e)
    End Sub

    ''' <summary>
    ''' A numeric entry is rewritten through FormatCP, and anything IsNumber rejects is blanked
    ''' rather than blocking focus.
    ''' </summary>
    Private Sub CBEmployerPC_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBEmployerPC.Validating
        If CBEmployerPC.Text <> "" Then
            If IsNumber(CBEmployerPC.Text) Then
                CBEmployerPC.Text = FormatCP(CBEmployerPC.Text)
            Else
                CBEmployerPC.Text = ""
            End If
        End If
    End Sub

    Private Sub CBEmployerAmt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBEmployerAmt.KeyPress
        ValidateAmountTB(CBEmployerAmt, e)
    End Sub

    ''' <summary>
    ''' Amounts are reformatted through CFSDec instead of the percentage formatter used for the PC
    ''' boxes.
    ''' </summary>
    Private Sub CBEmployerAmt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBEmployerAmt.Validating
        If CBEmployerAmt.Text <> "" Then
            If IsNumber(CBEmployerAmt.Text) Then
                CBEmployerAmt.Text = CFSDec(CBEmployerAmt.Text)
            Else
                CBEmployerAmt.Text = ""
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same percentage rule as the employer box.
    ''' </summary>
    Private Sub CBEmployeePC_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBEmployeePC.KeyPress
        ValidateAmountTB(CBEmployeePC, e)
    End Sub

    Private Sub CBEmployeePC_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBEmployeePC.Validating
        If CBEmployeePC.Text <> "" Then
            If IsNumber(CBEmployeePC.Text) Then
                CBEmployeePC.Text = FormatCP(CBEmployeePC.Text)
            Else
                CBEmployeePC.Text = ""
            End If
        End If
    End Sub

    Private Sub CBEmployeeAmt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBEmployeeAmt.KeyPress
        ValidateAmountTB(CBEmployeeAmt, e)
    End Sub

    ''' <summary>
    ''' Same amount rule as the employer box.
    ''' </summary>
    Private Sub CBEmployeeAmt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBEmployeeAmt.Validating
        If CBEmployeeAmt.Text <> "" Then
            If IsNumber(CBEmployeeAmt.Text) Then
                CBEmployeeAmt.Text = CFSDec(CBEmployeeAmt.Text)
            Else
                CBEmployeeAmt.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles every option in the group, so it runs for both the option being unchecked and the
    ''' one being checked. Fixed makes only the amount editable, All, Basic and Qualifying make only
    ''' the percentage editable, and NA locks and clears both. If nothing is checked, as happens
    ''' briefly inside the property setter, the boxes keep their previous state.
    ''' </summary>
    Private Sub optCB_CheckedChanged(sender As Object, e As EventArgs) Handles optCBFixed.CheckedChanged, optCBQual.CheckedChanged, optCBNA.CheckedChanged, optCBBasic.CheckedChanged, optCBAll.CheckedChanged
        If optCBFixed.Checked Then
            SetTB(CBEmployeePC, False)
            SetTB(CBEmployeeAmt, True)
        Else
            If (optCBAll.Checked Or optCBBasic.Checked Or optCBQual.Checked) Then
                SetTB(CBEmployeePC, True)
                SetTB(CBEmployeeAmt, False)
            Else
                If optCBNA.Checked Then
                    SetTB(CBEmployeePC, False)
                    SetTB(CBEmployeeAmt, False)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Mirror of optCB_CheckedChanged for the employer percentage and amount boxes.
    ''' </summary>
    Private Sub optCBE_CheckedChanged(sender As Object, e As EventArgs) Handles optCBFixedEmp.CheckedChanged, optCBQualEmp.CheckedChanged, optCBNAEmp.CheckedChanged, optCBBasicEmp.CheckedChanged, optCBAllEmp.CheckedChanged
        If optCBFixedEmp.Checked Then
            SetTB(CBEmployerPC, False)
            SetTB(CBEmployerAmt, True)
        Else
            If (optCBAllEmp.Checked Or optCBBasicEmp.Checked Or optCBQualEmp.Checked) Then
                SetTB(CBEmployerPC, True)
                SetTB(CBEmployerAmt, False)
            Else
                If optCBNAEmp.Checked Then
                    SetTB(CBEmployerPC, False)
                    SetTB(CBEmployerAmt, False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passing False makes the box read-only, drops it from the tab order and wipes its text, so
    ''' switching basis discards any value typed for the option that is no longer in use.
    ''' </summary>
    Private Sub SetTB(TB As TextBox, v As Boolean)
        TB.ReadOnly = Not v
        TB.TabStop = v
        If Not v Then
            TB.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' optESIn is not listed here, but checking it unchecks OUT or NA, which fires this handler, so
    ''' visibility still refreshes.
    ''' </summary>
    Private Sub optESOut_CheckedChanged(sender As Object, e As EventArgs) Handles optESOut.CheckedChanged, optESNA.CheckedChanged
        ShowHideTextBoxs()
    End Sub

    ''' <summary>
    ''' The enrolment date is hidden only for NA, while the opt-out date, flag and reference are
    ''' shown only for OUT. Hiding a field does not clear its text, so a hidden value remains on the
    ''' form.
    ''' </summary>
    Private Sub ShowHideTextBoxs()
        If optESNA.Checked Then
            Label41.Visible = False
            ESEnroleDate.Visible = False
        Else
            Label41.Visible = True
            ESEnroleDate.Visible = True
        End If
        If optESOut.Checked Then
            lblOOD.Visible = True
            ESOptOutDate.Visible = True
            chkOOFS.Visible = True
            lblOOR.Visible = True
            OORef.Visible = True
        Else
            lblOOD.Visible = False
            ESOptOutDate.Visible = False
            chkOOFS.Visible = False
            lblOOR.Visible = False
            OORef.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Fills only groups that are still blank, so existing choices are never overwritten. Because
    ''' the defaults are set through the properties, the basis handlers also run and set up the
    ''' percentage and amount boxes.
    ''' </summary>
    Private Sub optESIn_CheckedChanged(sender As Object, e As EventArgs) Handles optESIn.CheckedChanged
        If Not Loading Then
            If optESIn.Checked Then
                OldOPTIN = True
                If _AECalcBasisEmp = "" Then _AECalcBasisEmp = DefECB
                If _AECalcBasisEmpr = "" Then _AECalcBasisEmpr = DefECB
                If _AETaxRelief = "" Then _AETaxRelief = DefTR
            End If
        End If
    End Sub

    Private Sub ESEnroleDate_TextChanged(sender As Object, e As EventArgs) Handles ESEnroleDate.TextChanged

    End Sub
End Class
