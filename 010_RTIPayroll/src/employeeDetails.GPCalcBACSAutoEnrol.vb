' Connects the employee form's stored pay, BACS and auto-enrolment values to three modal dialogs
' (RegAmount, BACSCR, AutoEnrole) through load, validate and save methods that copy values in and
' out. For BACSCR and AutoEnrole, the button handlers pass these methods to the dialog as
' delegates before showing it. The statutory payment and car list buttons open their dialogs only
' after SaveData returns True. The combo box handlers enable or disable dependent controls
' according to a Yes choice.
Imports System.Data.OleDb
Imports AlveNia
Imports IxvoBex
Imports TalviVio
Imports SolveTo


Partial Public Class employeeDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the stored values into the RegAmount dialog. DoCalcs runs only after every box is
    ''' filled, so it works on the complete set.
    ''' </summary>
    Public Sub LoadGPCalc(ByVal frm As RegAmount)
        frm.chkRHW.Checked = IsRHW
        frm.chkRDW.Checked = IsRDW
        ' The third option is ticked only when neither flag is set; IsRHW False and IsRDW False
        ' gives True, and either flag True gives False.
        frm.chkRGA.Checked = Not (IsRHW Or IsRDW)
        frm.RDW.Text = FormatCS(RDW)
        frm.GPD.Text = FormatC(GPD)
        frm.RHW.Text = FormatCS(RHW)
        frm.GPH.Text = FormatC(GPH)
        ' RGA is seeded from the live regPayAmount text, not from a stored field.
        frm.RGA.Text = FormatC(regPayAmount.Text)
        frm.DoCalcs()
    End Sub

    ''' <summary>
    ''' Performs no checks; the result is always True whatever the dialog holds.
    ''' </summary>
    Public Function ValidateGPCalc(ByVal frm As RegAmount) As Boolean
        ValidateGPCalc = True
    End Function

    ''' <summary>
    ''' No choice is stored for chkRGA; on reload it is derived again as neither IsRHW nor IsRDW.
    ''' </summary>
    Public Function SaveGPCalc(ByVal frm As RegAmount) As Boolean
        IsRHW = frm.chkRHW.Checked
        IsRDW = frm.chkRDW.Checked
        RDW = CDecS(frm.RDW.Text)
        GPD = CDecS(frm.GPD.Text)
        RHW = CDecS(frm.RHW.Text)
        GPH = CDecS(frm.GPH.Text)
        SaveGPCalc = True
        ' The employee's regular pay text is replaced by the dialog's GP box, not its RGA box.
        regPayAmount.Text = FormatC(frm.GP.Text)
    End Function
    ''' <summary>
    ''' EnabBRS is called after the checkbox and both sort codes are set, so it sees the loaded
    ''' state.
    ''' </summary>
    Private Sub LoadBACSCR(ByVal frm As BACSCR)
        frm.chkIncBHC.Checked = _IncBacs
        frm.OSortCode.Text = _OSortCode
        frm.RSortCode.Text = _RSortCode
        frm.EnabBRS()
    End Sub

    ''' <summary>
    ''' Sort codes are checked only when chkIncBHC is ticked; unticked returns True whatever the
    ''' boxes hold. The originator is tested first, so if both codes are invalid only its message
    ''' shows and focus goes to OSortCode.
    ''' </summary>
    Private Function ValidateBACSCR(ByVal frm As BACSCR) As Boolean
        ValidateBACSCR = False
        If frm.chkIncBHC.Checked And Not ValidSortCode(frm.OSortCode.Text) Then
            MsgBox("Please enter a valid [Orignator Sort Code]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.OSortCode.Focus()
        ElseIf frm.chkIncBHC.Checked And Not ValidSortCode(frm.RSortCode.Text) Then
            MsgBox("Please enter a valid [Recipient Sort Code]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
            frm.RSortCode.Focus()
        Else
            ValidateBACSCR = True
        End If
    End Function

    ''' <summary>
    ''' Both sort codes are stored even when chkIncBHC is unticked, so they are kept for later.
    ''' </summary>
    Private Sub SaveBACSCR(ByVal frm As BACSCR)
        _IncBacs = frm.chkIncBHC.Checked
        _OSortCode = frm.OSortCode.Text
        _RSortCode = frm.RSortCode.Text
    End Sub

    ''' <summary>
    ''' The dialog is disposed explicitly because a form shown with ShowDialog is hidden, not
    ''' disposed, when it closes.
    ''' </summary>
    Private Sub BCRBtn_Click(sender As Object, e As EventArgs) Handles BCRBtn.Click
        With New BACSCR
            .LoadSub = New Delegates.LoadBACSCR(AddressOf LoadBACSCR)
            .SaveSub = New Delegates.SaveBACSCR(AddressOf SaveBACSCR)
            .ValidateFunction = New Delegates.ValidateBACSCR(AddressOf ValidateBACSCR)
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' If SaveData returns False the statutory payment dialog is not opened.
    ''' </summary>
    Private Sub StatBtn_Click(sender As Object, e As EventArgs) Handles StatBtn.Click
        If SaveData() Then
            With New StatPayt
                .LoadData(_prID, m_Emp.ID)
                .ShowDialog()
                .Dispose()
            End With
        End If
    End Sub

#Region "Auto Enrole Form"
    Private Sub LoadAutoEnroleDetails(ByVal frm As AutoEnrole)
        ' Loading stays True for every assignment below and is cleared only at the end.
        frm.Loading = True
        frm._AEWorkerCat = _AECat
        frm._AEStatus = _AEStat

        ' The names cross over: the form's employee basis comes from _AECalcBasis and its employer
        ' basis from _AECalcBasisEmp. SaveAutoEnroleDetails maps them back the same way.
        frm._AECalcBasisEmp = _AECalcBasis
        frm._AECalcBasisEmpr = _AECalcBasisEmp

        SetNodeDate(frm.ESEnroleDate, _AEEnroleDate)

        ' Opt-out date, reference and form flag are loaded only for status OUT.
        If _AEStat = "OUT" Then

            SetNodeDate(frm.ESOptOutDate, _AEOptOutDate)
            frm.OORef.Text = _AEOptOutRef
            frm.chkOOFS.Checked = SToB(_AEOptOutFormSub)

        End If
        frm._AETaxRelief = _AETaxRelief

        frm.CBEmployerPC.Text = FormatCP(_AEEmployerCont)
        frm.CBEmployerAmt.Text = CRSDec(_AEEmployerContAmt)

        frm.CBEmployeePC.Text = FormatCP(_AEEmployeeCont)
        frm.CBEmployeeAmt.Text = CRSDec(_AEEmployeeContAmt)
        frm.DefECB = _DefECB
        frm.DefTR = _DefTR
        frm.Loading = False
    End Sub
    ''' <summary>
    ''' Rules run in order, and the first failure shows one message and returns False. Status IN
    ''' needs an enrolment date and both bases set, neither N/A and equal. Status OUT needs an
    ''' opt-out date, the form box ticked and a reference.
    ''' </summary>
    Private Function ValidatAutoEnrole(ByVal frm As AutoEnrole) As Boolean
        ValidatAutoEnrole = False
        If frm._AEStatus = "" Then
            MsgBox("Please select [Enrolment status].", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf frm._AEStatus = "IN" And Not IsDate(frm.ESEnroleDate.Text) Then
            MsgBox("Please enter a valid [Enrolment date].", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        ElseIf frm._AEStatus = "IN" And frm._AECalcBasisEmp = "" Then
            MsgBox("Please make sure that the employee calculation basis has been selected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Details")
        ElseIf frm._AEStatus = "IN" And frm._AECalcBasisEmpr = "" Then
            MsgBox("Please make sure that the employer calculation basis has been selected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Details")
        ElseIf frm._AEStatus = "IN" And frm._AECalcBasisEmp = "NA" Then
            MsgBox("Please make sure that the employee calculation basis is not N/A if the enrolment status is opted in.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Details")
        ElseIf frm._AEStatus = "IN" And frm._AECalcBasisEmpr = "NA" Then
            MsgBox("Please make sure that the employer calculation basis is not N/A if the enrolment status is opted in.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Details")
        ElseIf frm._AEStatus = "IN" AndAlso frm._AECalcBasisEmp <> frm._AECalcBasisEmpr Then
            MsgBox("Please make sure that the employer and employee calculation basis are the same.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Details")
        ElseIf frm._AEStatus = "OUT" AndAlso Not IsDate(frm.ESOptOutDate.Text) Then
            MsgBox("Please enter a valid [Opt out date].", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Details")
        ElseIf frm._AEStatus = "OUT" AndAlso Not frm.chkOOFS.Checked Then
            MsgBox("Please make sure that [Notice to opt out of pension saving form submitted by member within allowed opt-out period] has been checked", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Details")
        ElseIf frm._AEStatus = "OUT" AndAlso frm.OORef.Text = "" Then
            MsgBox("Please enter a valid [Notice to opt out reference number]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
        Else
            ValidatAutoEnrole = True
            ' These checks run for any status, keyed on the basis code. FI needs an amount, while
            ' AL, BA and QE need a percent. Any other code, such as NA or an empty string, needs
            ' neither.
            Select Case frm._AECalcBasisEmp
                Case "FI"
                    If frm.CBEmployeeAmt.Text = "" Then
                        MsgBox("Please enter a [Employee Contribution Amount]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
                        ValidatAutoEnrole = False
                    End If
                Case "AL", "BA", "QE"
                    If frm.CBEmployeePC.Text = "" Then
                        MsgBox("Please enter a [Employee Contribution Percent]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
                        ValidatAutoEnrole = False
                    End If
            End Select
            ' The employer side is checked only if the employee side passed, so at most one
            ' message appears.
            If ValidatAutoEnrole Then
                Select Case frm._AECalcBasisEmpr
                    Case "FI"
                        If frm.CBEmployerAmt.Text = "" Then
                            MsgBox("Please enter a [Employer Contribution Amount]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
                            ValidatAutoEnrole = False
                        End If
                    Case "AL", "BA", "QE"
                        If frm.CBEmployerPC.Text = "" Then
                            MsgBox("Please enter a [Employer Contribution Percent]", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
                            ValidatAutoEnrole = False
                        End If
                End Select
            End If
            ' Tax relief is required unless the status is NA or the employee basis is empty or NA.
            ' For example, status OUT with basis FI still needs a tax relief choice.
            If ValidatAutoEnrole Then
                If frm._AEStatus <> "NA" Then
                    If frm._AECalcBasisEmp <> "" Then
                        If frm._AECalcBasisEmp <> "NA" Then
                            If frm._AETaxRelief = "" Then
                                MsgBox("Please select a [Tax Relief] Option", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Value")
                                ValidatAutoEnrole = False
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function
    Private Sub SaveAutoEnroleDetails(ByVal frm As AutoEnrole)
        _AECat = frm._AEWorkerCat
        _AEStat = frm._AEStatus
        _AECalcBasis = frm._AECalcBasisEmp
        _AECalcBasisEmp = frm._AECalcBasisEmpr
        ' The enrolment date is stored for every status, including OUT.
        _AEEnroleDate = toDBDt(frm.ESEnroleDate.Text)
        ' For any status other than OUT the opt-out fields are blanked, so changing from OUT to IN
        ' discards the stored opt-out data.
        If _AEStat = "OUT" Then
            _AEOptOutDate = toDBDt(frm.ESOptOutDate.Text)
            _AEOptOutRef = frm.OORef.Text
            If frm.chkOOFS.Checked Then
                ' Stored as the text yes or no; LoadAutoEnroleDetails reads it back through SToB.
                _AEOptOutFormSub = "yes"
            Else
                _AEOptOutFormSub = "no"
            End If
        Else
            _AEOptOutDate = ""
            _AEOptOutRef = ""
            _AEOptOutFormSub = ""
        End If
        _AEEmployerCont = FormatCP(frm.CBEmployerPC.Text)
        _AEEmployerContAmt = CRSDec(frm.CBEmployerAmt.Text)
        _AEEmployeeCont = FormatCP(frm.CBEmployeePC.Text)
        _AEEmployeeContAmt = CRSDec(frm.CBEmployeeAmt.Text)
        _AETaxRelief = frm._AETaxRelief
    End Sub

    ''' <summary>
    ''' Same delegate and dispose pattern as BCRBtn_Click, for the auto-enrolment dialog.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        With New AutoEnrole
            .LoadSub = New Delegates.LoadAutoEnroleDetails(AddressOf LoadAutoEnroleDetails)
            .SaveSub = New Delegates.SaveAutoEnroleDetails(AddressOf SaveAutoEnroleDetails)
            .ValidateFunction = New Delegates.ValidateAutoEnrole(AddressOf ValidatAutoEnrole)
            .ShowDialog()
            .Dispose()
        End With
    End Sub
#End Region


    ''' <summary>
    ''' Choosing anything but Yes disables the plan type, and SelectedIndex -1 clears it so a stale
    ''' plan type is not kept.
    ''' </summary>
    Private Sub cboSLD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSLD.SelectedIndexChanged
        If SToB(GetCboYesText(cboSLD)) Then
            cboPlanTyp.Enabled = True
        Else
            cboPlanTyp.Enabled = False
            cboPlanTyp.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Same rule as cboSLD; the rate selection is cleared whenever the answer is not Yes.
    ''' </summary>
    Private Sub cboDEA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDEA.SelectedIndexChanged
        If SToB(GetCboYesText(cboDEA)) Then
            cboDEARate.Enabled = True
        Else
            cboDEARate.Enabled = False
            cboDEARate.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Only enables or disables the car details button; nothing is cleared here.
    ''' </summary>
    Private Sub cbBensTaxedVPR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBensTaxedVPR.SelectedIndexChanged
        If SToB(GetCboYesText(cbBensTaxedVPR)) Then
            CarDetsBtn.Enabled = True
        Else
            CarDetsBtn.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' As with StatBtn_Click, the car list opens only when SaveData returns True.
    ''' </summary>
    Private Sub CarDetsBtn_Click(sender As Object, e As EventArgs) Handles CarDetsBtn.Click
        If SaveData() Then
            With New PayrollCarsList
                .LoadData(_prID, m_Emp.ID)
                .ShowDialog()
                .Dispose()
            End With
        End If
    End Sub

    Private Sub WorkNo_TextChanged(sender As Object, e As EventArgs) Handles WorkNo.TextChanged

    End Sub


    Private Sub regPayAmount_TextChanged(sender As Object, e As EventArgs) Handles regPayAmount.TextChanged

    End Sub

    Private Sub TaxCode_TextChanged(sender As Object, e As EventArgs) Handles TaxCode.TextChanged

    End Sub

    Private Sub DOB_TextChanged(sender As Object, e As EventArgs) Handles DOB.TextChanged

    End Sub
End Class
