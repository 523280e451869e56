' Lenient conversions between strings and numbers, dates or booleans for display. Bad or empty
' input gives zero, an empty string or the input unchanged, never an exception. Money text goes
' through CDecS to get a number, then FormatC adds thousands grouping and two decimals.
Option Strict Off
Option Explicit On


Public Module Converters
	Public Function CIntS(ByVal S As String) As Integer
		Try
			' CInt rounds to the nearest even number, so "2.5" gives 2; any failure, such as
			' "abc", is caught and gives 0.
			CIntS = CInt(S)
		Catch excep As System.Exception
			CIntS = 0
		End Try
	End Function
	
	Public Function CDecS(ByVal S As String) As Decimal
		' Commas are stripped first because Val stops at them, so "1,234.50" gives 1234.5; Val
		' reads only the leading numeric part, so "12abc" gives 12 and "" gives 0.
		CDecS = Val(Replace(S, ",", ""))
	End Function
	
	Public Function CSDec(ByVal S As String) As String
		If S <> "" Then
			CSDec = FormatC(CDecS(S))
		Else
			CSDec = ""
		End If
	End Function
	
	Public Function CRSDec(ByVal S As String) As String
		If S <> "" Then
			' No grouping here, so "1,234.5" becomes "1234.50".
			CRSDec = Format(CDecS(S), "0.00")
		Else
			CRSDec = ""
		End If
	End Function
	
	Public Function CFSDec(ByVal S As String) As String
		' No empty check here, so "" gives "0.00".
		CFSDec = FormatC(CDecS(S))
	End Function
	
	'******************************************************************************
	'Function to convert number to monetary string
	'******************************************************************************
	Public Function FormatC(ByVal D As Decimal) As String
		FormatC = Format(D, "#,##0.00")
	End Function
	
	Public Function FormatC(ByVal D As String) As String
		If D <> "" Then
			FormatC = CFSDec(D)
		Else
			FormatC = ""
		End If
	End Function
	
	Public Function FormatDt(ByVal D As Date) As String
		FormatDt = Format(D, "dd MMM yyyy")
	End Function
	
	Public Function FormatDtLocM(ByVal D As String) As String
        Dim DT As DateTime
        If DateTime.TryParse(D, DT) Then
			' "d" is the current culture's short date pattern; unparseable text comes back as it
			' was.
			FormatDtLocM = Format(DT, "d") 'Local Medium
		Else
			FormatDtLocM = D
		End If
	End Function
	
	Public Function FormatDtISO(ByVal D As String) As String
        Dim DT As DateTime
        If DateTime.TryParse(D, DT) Then
            FormatDtISO = Format(DT, "yyyy-MM-dd")
        Else
            FormatDtISO = D
        End If
    End Function
	
	Public Function SToB(ByRef S As String) As Boolean
		SToB = False
		' The match ignores case; anything not listed, including "", gives False.
		Select Case UCase(S)
			Case "1", "TRUE", "YES", "T", "Y", "X"
				SToB = True
		End Select
	End Function
	

End Module
