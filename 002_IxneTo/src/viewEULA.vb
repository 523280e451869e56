' A form that shows the EULA.txt file from a given folder in its EULA text box; the box stays
' empty if the path is blank or the file is absent. The Close button closes the form.
Imports VB = Microsoft.VisualBasic

Friend Class viewEULA
	Inherits System.Windows.Forms.Form

	Public Overloads Sub LoadEULA(ByRef Pth As String)
        Dim EF As String

        EULA.Text = ""
        If Pth <> "" Then
            EF = Pth & VB.IIf(Microsoft.VisualBasic.Right(Pth, 1) <> "\", "\", "") & "EULA.txt"
            ' Passing the ReadOnly and Hidden attributes lets Dir also find read-only or hidden
            ' files; an empty result leaves the text cleared.
            If Dir(EF, Microsoft.VisualBasic.FileAttribute.ReadOnly Or Microsoft.VisualBasic.FileAttribute.Hidden) <> "" Then EULA.Text = LoadFile(EF)
        End If
	End Sub
	
	Private Function LoadFile(ByRef F As String) As String
		Dim FL As Integer = FileLen(F)
		Dim Fr As Short
		Dim S As String
		
		Fr = FreeFile
		FileOpen(Fr, F, OpenMode.Input, OpenAccess.Read, OpenShare.[Default], -1)
		Try
			S = InputString(Fr, FL)
		Finally
			FileClose(Fr)
		End Try
		
		LoadFile = S
	End Function
	
	
	Private Sub CloseBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseBtn.Click
		Me.Close()
	End Sub
End Class
