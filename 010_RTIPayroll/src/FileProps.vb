Public Module FileProps
	'Check whether the variable temporary folder is blank or not and also the presence of the last \
	Public ReadOnly Property TempFolder() As String
		Get
			Dim temp As String = My.Computer.FileSystem.SpecialDirectories.Temp

			' Appends a trailing backslash so a file name can follow directly; a blank path stays
			' blank.
			If temp <> "" AndAlso Not temp.EndsWith("\") Then

				temp &= "\"
			End If
			Return temp
		End Get
	End Property
	Public ReadOnly Property CSVFileName() As String
		Get
			' Timestamped to the second, so two calls within one second return the same name.
			Return TempFolder & "PayrollImport " & Format(Now, "yyyyMMddHHmmss") & ".csv"
		End Get
	End Property
End Module
