' Handles the employee's enrolment-status and statutory-payment controls on the pay details form.
' The enrolment and opt-out date boxes are reformatted to dd/MM/yyyy when they hold a date and
' emptied when they don't, and the opt-out date appears only while the opted-out option is ticked.
' The non-payment reason combo controls whether the family-leave field is visible and triggers
' RecalcAE(True). The reason is also checked against _OpOutRef. Each manual statutory-payment
' button sets its flag, unlocks the matching total and re-evaluates the small-employer recovery
' checkbox.
Imports System.ComponentModel

Partial Public Class PayDetails
	Inherits System.Windows.Forms.Form

#Region "Fields"

	Private Sub ESEnroleDate_Validating(sender As Object, e As CancelEventArgs) Handles ESEnroleDate.Validating
		' Blank text is left as it is. Validation is never cancelled, so focus can leave even when
		' bad text has just been erased.
		If ESEnroleDate.Text = "" Then Exit Sub
		If IsDate(ESEnroleDate.Text) Then
			ESEnroleDate.Text = Format(CDate(ESEnroleDate.Text), "dd/MM/yyyy")
		Else
			ESEnroleDate.Text = ""
			Exit Sub
		End If
	End Sub

	Private Sub ESOptOutDate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ESOptOutDate.KeyPress
		' Key filtering is left to WizardValidation.ValidateDate, which receives the event args so
		' it can handle or change the keystroke.
		WizardValidation.ValidateDate(ESOptOutDate, e)
	End Sub

	Private Sub ESOptOutDate_Validating(sender As Object, e As CancelEventArgs) Handles ESOptOutDate.Validating
		If ESOptOutDate.Text = "" Then Exit Sub
		If IsDate(ESOptOutDate.Text) Then
			ESOptOutDate.Text = Format(CDate(ESOptOutDate.Text), "dd/MM/yyyy")
		Else
			ESOptOutDate.Text = ""
			Exit Sub
		End If
	End Sub

	Private Sub optESOut_CheckedChanged(sender As Object, e As EventArgs) Handles optESOut.CheckedChanged
		ShowHideTextBoxs()
	End Sub

	''' <summary>
	''' Only optESOut's CheckedChanged handler in this file calls this, so the opt-out date box and
	''' its label follow the tick state.
	''' </summary>
	Private Sub ShowHideTextBoxs()
		If optESOut.Checked Then
			lblOOD.Visible = True
			ESOptOutDate.Visible = True
		Else
			lblOOD.Visible = False
			ESOptOutDate.Visible = False
		End If
	End Sub

	''' <summary>
	''' Returns False and shows a warning only when the OPTOUT reason is selected while _OpOutRef is
	''' empty. With no selection, or any other reason, it returns True.
	''' </summary>
	Private Function ValidOptOutAndRef() As Boolean
		ValidOptOutAndRef = True
		If cboNonPayt.SelectedItem IsNot Nothing AndAlso (CType(cboNonPayt.SelectedItem, ListFld).Ref = "OPTOUT" And _OpOutRef = "") Then
			MsgBox(
				"‘Member has opted out’ can only be selected as the reason for partial or non-payment of contributions if the employees enrolment status is set as ‘Opted Out’ via the employee details screen.",
				MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "   Invalid Option")
			ValidOptOutAndRef = False
		End If
	End Function

	''' <summary>
	''' Every reason change first refreshes the family-leave field's visibility and then calls
	''' RecalcAE(True).
	''' </summary>
	Private Sub cboNonPayt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNonPayt.SelectedIndexChanged
		ShowFL()
		RecalcAE(True)
	End Sub

	''' <summary>
	''' This property and the two after it compare the selected ListFld's Ref with a fixed code.
	''' Each returns False when nothing is selected.
	''' </summary>
	Private ReadOnly Property IsFamliyLeave As Boolean
		Get
			Dim selFld As ListFld

			IsFamliyLeave = False
			selFld = cboNonPayt.SelectedItem
			If selFld IsNot Nothing AndAlso selFld.Ref = "FLEAVE" Then IsFamliyLeave = True
		End Get
	End Property

	Private ReadOnly Property IsInsEarn As Boolean
		Get
			Dim selFld As ListFld
			IsInsEarn = False
			selFld = cboNonPayt.SelectedItem
			If selFld IsNot Nothing AndAlso selFld.Ref = "INSEARN" Then IsInsEarn = True
		End Get
	End Property

	Private ReadOnly Property IsOptOut As Boolean
		Get
			Dim selFld As ListFld
			IsOptOut = False
			selFld = cboNonPayt.SelectedItem

			If selFld IsNot Nothing AndAlso selFld.Ref = "OPTOUT" Then IsOptOut = True
		End Get
	End Property

	Private Sub ShowFL()
		Dim blnVis As Boolean
		blnVis = IsFamliyLeave
		lblPEFEC.Visible = blnVis
		AEFLPenEarnEmpeeConts.Visible = blnVis
	End Sub

	''' <summary>
	''' The five Enter buttons follow one pattern: set the manual flag, enable the total box through
	''' EnabTB, and refresh the checkbox visibility. Note that EnterOSPPBtn sets Man_SPP.
	''' </summary>
	Private Sub EnterSSPBtn_Click(sender As Object, e As EventArgs) Handles EnterSSPBtn.Click
		Man_SSP = True
		EnabTB(TotalSSP, True)
		SetChkBoxVis()
	End Sub

	Private Sub EnterSMPBtn_Click(sender As Object, e As EventArgs) Handles EnterSMPBtn.Click
		Man_SMP = True
		EnabTB(TotalSMP, True)
		SetChkBoxVis()
	End Sub

	Private Sub EnterSAPBtn_Click(sender As Object, e As EventArgs) Handles EnterSAPBtn.Click
		Man_SAP = True
		EnabTB(TotalSAP, True)
		SetChkBoxVis()
	End Sub

	Private Sub EnterOSPPBtn_Click(sender As Object, e As EventArgs) Handles EnterOSPPBtn.Click
		Man_SPP = True
		EnabTB(TotalOSPP, True)
		SetChkBoxVis()
	End Sub

	Private Sub EnterShPPBtn_Click(sender As Object, e As EventArgs) Handles EnterShPPBtn.Click
		Man_ShPP = True
		EnabTB(TotalShPP, True)
		SetChkBoxVis()
	End Sub

	''' <summary>
	''' The checkbox shows when any manual flag is set or either total is positive. For example,
	''' TotalSPBP "12.50" with no flags set still shows it. Because Or does not short-circuit, both
	''' CDecS conversions always run.
	''' </summary>
	Private Sub SetChkBoxVis()
		Dim blnVis As Boolean
		blnVis = False
		If StatPaytManual Or Man_SAP Or Man_ShPP Or Man_SMP Or Man_SPP Or Man_SSP Or
		   CDecS(TotalSPBP.Text) > 0 Or CDecS(TotalSNCP.Text) > 0 Then
			blnVis = True
		End If
		chkSmallEmpStatRecRate.Visible = blnVis
	End Sub

#End Region

End Class
