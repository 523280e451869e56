''' <summary>
''' A dialog for picking one worksheet from a list box; OK stores the chosen item's Tag as
''' SheetIndex and returns DialogResult OK.
''' </summary>
Public Class SelectWorkSheet

	''' <summary>
	''' -1 means no sheet was chosen, and it stays so after Cancel.
	''' </summary>
	Private m_sheetIndex As Integer = -1

	Public ReadOnly Property SheetIndex() As Integer

		Get
			Return m_sheetIndex

		End Get
	End Property
	Private Sub OKBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBtn.Click
		If ListBox1.SelectedItems.Count <> 1 Then
			MsgBox("Please select the worksheet to be validated", MsgBoxStyle.Information, "Selected Worksheet")
		Else

			Dim itm As ListBoxItem = CType(ListBox1.SelectedItem, ListBoxItem)
			m_sheetIndex = Converters.CDecI(itm.Tag)

			Me.DialogResult = Windows.Forms.DialogResult.OK
			Me.Close()

		End If

	End Sub

	Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
		Me.Close()
	End Sub
End Class
