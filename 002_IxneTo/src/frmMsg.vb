' Modal prompt showing a licence error and taking a validation code; SetMessage fills the text,
' and OK accepts a code by setting ValCode and TestDate before closing, so callers read those
' fields after ShowDialog returns.
Option Strict Off
Option Explicit On
Friend Class frmMsg
	Inherits System.Windows.Forms.Form
	
	
	Public ValCode As String
	Public TestDate As String
	Private m_msg As String
	
	Public Sub SetMessage(ByRef Msg As String, ByVal URL As String)
		Dim M As String = Trim(Msg)
		Dim L As String = Microsoft.VisualBasic.Right(M, 1)
		' Adds a full stop unless the trimmed text already ends in ?, ., ! or a comma; "Licence
		' expired" becomes "Licence expired.", and an empty message becomes ".".
		If L <> "?" And L <> "." And L <> "!" And L <> "," Then
			M = M & "."
		End If
		m_msg = M & vbCrLf & vbCrLf & "Please email the following license info to licensing@softwarevendor.example so that a vaildation code can be generated."
		If URL <> "" Then
			m_msg = m_msg & vbCrLf & vbCrLf & "Server: " & URL
		End If
		Label1.Text = m_msg
	End Sub
	
	Private Sub CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelBtn.Click
		Me.Close()
	End Sub
	
	Private Sub frmMsg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Cleared on load so ValCode stays empty after Cancel or a rejected code.
		ValCode = ""
	End Sub
	
	Private Sub OKBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKBtn.Click
		Dim Err_Renamed As Boolean = (True)
		Try
			If txtValCode.Text Like mNextTestDate.ValMask(Len(txtValCode.Text)) Then
				Dim vCode As Date = mGenValCode.ProcessValCode(LicNo.Text, serNo.Text, pinNo.Text, txtValCode.Text)
				' Dates more than a year past today are rejected, as is any input that throws
				' above; both end at the invalid-code box.
				If vCode <= Now.Date.AddYears(1) Then
					Err_Renamed = False
					ValCode = txtValCode.Text
					TestDate = mNextTestDate.PackDate(pinNo.Text, vCode)
					Me.Close()
				End If
			End If
		Catch ex As Exception
			' ignore
			Dim M As String = ex.Message
			Err_Renamed = True
		End Try
		
		If Err_Renamed Then
			MsgBox("Please Enter A Valid Validation Code", MsgBoxStyle.OkOnly, "   Invalid Value")
		End If
	End Sub
End Class
