''' <summary>
''' A dialog listing files with a status column. Callers fill it with Add, show it, then read Key,
''' which holds the Tag of the row chosen by double-click or OK.
''' </summary>
Public Class SelectFile
	Private m_key As String

	Public ReadOnly Property Key() As String
		Get
			Return m_key
		End Get
	End Property

	''' <summary>
	''' Each row shows Name and keeps Ky in Tag for SetKey to read back; a status other than these
	''' three adds no status subitem.
	''' </summary>
	Public Sub Add(ByVal Ky As String, ByVal Name As String, ByVal Sta As RefsCol.Ref.DocStatus)

		Dim lvw As ListViewItem = ListView1.Items.Add(Name)

		lvw.Tag = Ky

		Select Case Sta
			Case RefsCol.Ref.DocStatus.Errored
				lvw.SubItems.Add("Has Errors")
			Case RefsCol.Ref.DocStatus.Submitted
				lvw.SubItems.Add("Submitted")
			Case RefsCol.Ref.DocStatus.Validated
				lvw.SubItems.Add("Validated")

		End Select

		lvw = Nothing

	End Sub

	Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
		SetKey()
	End Sub

	''' <summary>
	''' With no row selected nothing happens, so Key keeps its old value (Nothing if never set) and
	''' the dialog stays open.
	''' </summary>
	Private Sub SetKey()
		If ListView1.SelectedItems.Count > 0 Then
			m_key = CStr(ListView1.SelectedItems(0).Tag)
			Me.DialogResult = Windows.Forms.DialogResult.OK
			Me.Close()
		End If

	End Sub

	Private Sub OKBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBtn.Click
		If ListView1.SelectedItems.Count = 0 Then
			MsgBox("Please select a file.", MsgBoxStyle.Information, "Select File")
		Else
			Me.Close()
			' SetKey runs after Close, storing the row's Tag in Key and setting DialogResult to
			' OK.
			SetKey()
		End If
	End Sub

	Private Sub SelectFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub
	Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
		Me.Close()
	End Sub
	Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

	End Sub
End Class
