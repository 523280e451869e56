' Two license dialogs: a credentials form and an expiry notice. The credentials form preloads its
' three boxes from the shared WebLice.tmp_ fields and writes every edit back, so typed values
' outlive the form; callers read Cancelled, Username, Password and Pin after it closes. The expiry
' form needs Init before it is shown. Init sets the texts and default flags from the option, and
' the buttons then overwrite the public flags the caller reads after closing.
Option Strict Off
Option Explicit On

Imports VELROLIXProxySet
Imports Microsoft.VisualBasic.ApplicationServices
Friend Class frmCapUserDetails
	Inherits System.Windows.Forms.Form
	Public Cancelled As Boolean
	Public Username, Password, Pin As String
	Private Sub CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelBtn.Click
		Me.Close()
	End Sub
	Private Sub frmCapUserDetails_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Starts as True so that closing by CancelBtn or the window frame reports a cancel; only a
		' successful OK sets it False.
		Cancelled = True
		' Assigning these texts fires the TextChanged handlers, which write the same values
		' straight back to WebLice.
		txtPIN.Text = WebLice.tmp_PIN
		txtPWD.Text = WebLice.tmp_PWD
		txtUN.Text = WebLice.tmp_UN
		Username = ""
		Password = ""
		Pin = ""
	End Sub
	Private Sub OKBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkBtn.Click
		If txtUN.Text = "" Then
			MsgBox("Please enter a valid username", MsgBoxStyle.Exclamation, "   Missing Username")
			txtUN.Focus()
			Exit Sub
		End If
		If txtPWD.Text = "" Then
			MsgBox("Please enter a valid password", MsgBoxStyle.Exclamation, "   Missing Password")
			txtPWD.Focus()
			Exit Sub
		End If
		'Ordinarily, the Like operator performs a case-sensitive comparison. However, the actual comparison depends on the Option Compare setting.
		If Not txtPIN.Text Like "[0-9][0-9][0-9][0-9][0-9]" And txtPIN.Visible = True Then
			' Reached only when the PIN box is visible and its text is not exactly five digits,
			' e.g. "1234" or "12a45"; a hidden PIN box skips the check.
			MsgBox("Please enter a valid pin", MsgBoxStyle.Exclamation, "   Missing PIN")
			txtPIN.Focus()
			Exit Sub
		End If
		Cancelled = False
		Username = txtUN.Text
		Password = txtPWD.Text
		Pin = txtPIN.Text
		Me.Close()
	End Sub
	Private Sub txtPIN_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPIN.TextChanged
		WebLice.tmp_PIN = txtPIN.Text
	End Sub
	Private Sub txtPWD_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPWD.TextChanged
		WebLice.tmp_PWD = txtPWD.Text
	End Sub
	Private Sub txtUN_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUN.TextChanged
		WebLice.tmp_UN = txtUN.Text
	End Sub
	Private Sub TB_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPIN.GotFocus, txtPWD.GotFocus, txtUN.GotFocus
		Dim tb As System.Windows.Forms.TextBox = sender
		' Queued through BeginInvoke so HighLight runs after the focus change has finished.
		Dim n As HighLtDlg = AddressOf HighLight
		Me.BeginInvoke(n, tb) ' flickers in some circumstances without this 
	End Sub
	Private Sub TB_KeyDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPIN.KeyDown, txtPWD.KeyDown, txtUN.KeyDown
		Dim tb As System.Windows.Forms.TextBox = eventSender
		If (e.KeyCode = Keys.Enter) Then
			' Enter moves to the next tab-stop control, wrapping at the end, and is marked handled
			' so the box does not process it.
			Me.SelectNextControl(tb, True, True, True, True)
			e.Handled = True
		End If
	End Sub
	Private Sub txtPIN_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPIN.KeyPress
		Dim chrCode As Short = Asc(eventArgs.KeyChar)
		' A result of 0 suppresses the keystroke; any other result replaces the typed character.
		chrCode = fNum(chrCode)
		eventArgs.KeyChar = Chr(chrCode)
		If chrCode = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
Friend Class frmExp
	Inherits System.Windows.Forms.Form
	Public IsCancelled As Boolean
	Public IsReq As Boolean
	Public Is7Day As Boolean

	Dim m_Opt As String
	Public Sub Init(ByRef opt As String, ByRef dt As String, ByVal rp As String)

		Cursor.Current = System.Windows.Forms.Cursors.Arrow
		Cursor = System.Windows.Forms.Cursors.Arrow

		' All flags reset so a reused form starts clean; an option other than EXP or LASTMONTH
		' leaves all three False.
		IsCancelled = False
		IsReq = False
		Is7Day = False

		m_Opt = UCase(opt)

		Dim dts As String = ""
		If IsDate(dt) Then dts = Format(CDate(dt), "dd/MM/yyyy")

		Dim r As Integer
		' A missing, non-numeric or below-one period becomes 1 and is shown as "year"; e.g. "3"
		' gives r = 3 and the word "period".
		Integer.TryParse(rp, r)
		If r < 1 Then r = 1
		Dim c = "year"
		If r > 1 Then c = "period"


		Select Case m_Opt
			Case "EXP"

				Me.Text = "   License Expired"
				Label1.Text = "Please be advised that this license expired on " & dts
				Opt1Btn.Text = "Request license for the " & c & " ending " & DtPlusYear(dt, r)
				Opt2Btn.Text = "Cancel"

				' Closing an expired notice without a button therefore counts as cancelled.
				IsCancelled = True
			Case "LASTMONTH"
				Me.Text = "   License Expiry Notification"
				Label1.Text = "Please be advised that this license will expire on " & dts
				Opt1Btn.Text = "Request license for the " & c & " ending " & DtPlusYear(dt, r)
				Opt2Btn.Text = "Remind me in 7 days"

				' Closing an expiry warning without a button therefore counts as remind later.
				Is7Day = True

		End Select
	End Sub
	Function DtPlusYear(ByRef s As String, ByVal rp As Integer) As String
		If IsDate(s) Then
			' Adds rp whole years to the parsed date; a string that is not a date yields an empty
			' string instead.
			DtPlusYear = Format(DateAdd(DateInterval.Year, rp, CDate(s)), "dd/MM/yyyy")
		Else
			DtPlusYear = ""
		End If
	End Function
	Private Sub frmExp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
		Me.Cursor = System.Windows.Forms.Cursors.Arrow
	End Sub
	Private Sub Opt1Btn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt1Btn.Click
		IsReq = True
		IsCancelled = False
		Is7Day = False
		Me.Close()
	End Sub
	Private Sub Opt2Btn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt2Btn.Click
		IsReq = False
		Select Case m_Opt
			Case "EXP"
				IsCancelled = True
			Case "LASTMONTH"
				' Any other option leaves only IsReq changed, keeping the flags Init set.
				Is7Day = True
		End Select
		Me.Close()
	End Sub

End Class
