''' <summary>
''' Supplies the include-column heading, plus an upper-case, space-free form of it ("HSINCLUDE") for
''' matching.
''' </summary>
Friend Module ImpProps
	Public Property CheckIncludeCol() As String
		Get
			Return "HS Include"
		End Get
		Set(value As String)
		End Set
	End Property
	Public ReadOnly Property UCheckIncludeCol() As String
		Get
			Return UCase(Replace(CheckIncludeCol, " ", ""))
		End Get
	End Property
End Module
