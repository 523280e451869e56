' Dialog that works out a gross pay figure in GP from one of three mutually exclusive bases: hours
' times an hourly rate, days times a daily rate, or a flat amount. The caller supplies the load,
' validate and save routines through delegates. Load fills the fields, blanks those of unticked
' bases, then sets edit states. Closing is cancelled unless validation and saving both succeed.
Imports System.ComponentModel

Public Class RegAmount

	''' <summary>
	''' These must be assigned before the form is shown, because Load and FormClosing call them
	''' without a Nothing check.
	''' </summary>
	Public SaveData As Delegates.SaveGPCalc
	Public LoadData As Delegates.LoadGPCalc
	Public ValidateData As Delegates.ValidateGPCalc

	Private Sub Amt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
		GPH.KeyPress, GPD.KeyPress, RHW.KeyPress, RDW.KeyPress, RGA.KeyPress
		ValidateLDPAmountTB(CType(sender, TextBox), e)
	End Sub

	Private Sub Amt_TextChanged(sender As Object, e As EventArgs) Handles _
		GPH.TextChanged, GPD.TextChanged, RHW.TextChanged, RDW.TextChanged, RGA.TextChanged
		DoCalcs()
	End Sub

	''' <summary>
	''' The rate boxes are rewritten through CFSDec when numeric and emptied otherwise. Validation
	''' is never cancelled.
	''' </summary>
	Private Sub Amt_Validating(sender As Object, e As CancelEventArgs) Handles GPH.Validating, GPD.Validating
		Dim sendTB As TextBox
		sendTB = CType(sender, TextBox)
		If sendTB.Text = "" Then Exit Sub
		If IsNumber(sendTB.Text) Then
			sendTB.Text = CFSDec(sendTB.Text)
		Else
			sendTB.Text = ""
			Exit Sub
		End If
	End Sub

	''' <summary>
	''' The quantity and flat-amount boxes are only checked: numeric text is kept as typed, anything
	''' else is cleared.
	''' </summary>
	Private Sub Amt2_Validating(sender As Object, e As CancelEventArgs) Handles RHW.Validating, RDW.Validating,
	                                                                            RGA.Validating
		Dim sendTB As TextBox
		sendTB = CType(sender, TextBox)
		If sendTB.Text = "" Then Exit Sub
		If IsNumber(sendTB.Text) Then
			sendTB.Text = sendTB.Text
		Else
			sendTB.Text = ""
			Exit Sub
		End If
	End Sub

	''' <summary>
	''' Each basis's boxes can be edited only while its checkbox is ticked. DoCalcs then brings GP
	''' up to date.
	''' </summary>
	Private Sub EnabControls()
		RHW.ReadOnly = Not chkRHW.Checked
		GPH.ReadOnly = Not chkRHW.Checked
		RDW.ReadOnly = Not chkRDW.Checked
		GPD.ReadOnly = Not chkRDW.Checked
		RGA.ReadOnly = Not chkRGA.Checked

		DoCalcs()
	End Sub


	Private Sub RegAmount_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		' OrElse means SaveData runs only after ValidateData returns True. Button1's Close also
		' passes through here.
		If Not ValidateData(Me) OrElse Not SaveData(Me) Then
			e.Cancel = True
			Exit Sub
		End If
	End Sub

	Private Sub RegAmount_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		LoadData(Me)
		ClearAmts()
		EnabControls()
	End Sub

#Region "Amount Check Boxes"

	''' <summary>
	''' Unticking the other two boxes fires their own handlers, which rerun EnabControls and
	''' ClearAmts.
	''' </summary>
	Private Sub chkRHW_CheckedChanged(sender As Object, e As EventArgs) Handles chkRHW.CheckedChanged
		EnabControls()
		ClearAmts()
		If chkRHW.Checked Then
			chkRDW.Checked = False
			chkRGA.Checked = False
		End If
	End Sub

	Private Sub chkRDW_CheckedChanged(sender As Object, e As EventArgs) Handles chkRDW.CheckedChanged
		EnabControls()
		ClearAmts()
		If chkRDW.Checked Then
			chkRHW.Checked = False
			chkRGA.Checked = False
		End If
	End Sub

	Private Sub chkRGA_CheckedChanged(sender As Object, e As EventArgs) Handles chkRGA.CheckedChanged
		EnabControls()
		ClearAmts()
		If chkRGA.Checked Then
			chkRDW.Checked = False
			chkRHW.Checked = False
		End If
	End Sub

	''' <summary>
	''' For example, RHW 37.5 and GPH 10 give 375, displayed through FormatC. When nothing is
	''' ticked, the RGA branch runs on text that ClearAmts has emptied.
	''' </summary>
	Public Sub DoCalcs()
		Dim dblTA As Decimal

		dblTA = 0
		If chkRHW.Checked Then
			dblTA = CDecS(RHW.Text) * CDecS(GPH.Text)
		ElseIf chkRDW.Checked Then
			dblTA = CDecS(RDW.Text) * CDecS(GPD.Text)
		Else
			dblTA = CDecS(RGA.Text)
		End If
		GP.Text = FormatC(dblTA)
	End Sub

#End Region

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		Close()
	End Sub

	''' <summary>
	''' Setting Text raises TextChanged, so every cleared box reruns DoCalcs. Old figures of an
	''' unticked basis therefore can't linger.
	''' </summary>
	Public Sub ClearAmts()
		If Not chkRHW.Checked Then
			RHW.Text = ""
			GPH.Text = ""
		End If

		If Not chkRDW.Checked Then
			RDW.Text = ""
			GPD.Text = ""
		End If

		If Not chkRGA.Checked Then
			RGA.Text = ""
		End If
	End Sub

End Class
