''' <summary>
''' The next test date inside a full licence number: days since 1 Jan 2000, offset by the PIN, as
''' five characters of the validation-code alphabet.
''' </summary>
Public Module mNextTestDate
    Private Const Chars As String = "0A1B2C3D4E5F6H7K8J9L"
    Private ReadOnly BaseDate As New Date(2000, 1, 1)

    ''' <summary>A Like pattern for a validation code of this length; only 8 characters can match.</summary>
    Public Function ValMask(ByVal Length As Integer) As String
        If Length <> 8 Then Return New String("#"c, Length + 1)
        Return Replace(Space(8), " ", "[0-9ABCDEFHJKL]")
    End Function

    Public Function PackDate(ByVal Pin As String, ByVal Dt As Date) As String
        Dim n As Long = DateDiff(DateInterval.Day, BaseDate, Dt.Date) + clngS(Pin)
        Dim S As String = ""
        For i As Integer = 1 To 5
            S = Mid(Chars, CInt(n Mod 20) + 1, 1) & S
            n \= 20
        Next
        Return S
    End Function

    ''' <summary>An empty or unreadable text gives the base date, so the licence is due a test.</summary>
    Public Function UnPackDate(ByVal Pin As String, ByVal S As String) As Date
        Dim n As Long = 0
        For i As Integer = 1 To Len(S)
            Dim d As Integer = InStr(Chars, UCase(Mid(S, i, 1))) - 1
            If d < 0 Then Return BaseDate
            n = n * 20 + d
        Next
        n -= clngS(Pin)
        If Len(S) <> 5 Or n < 0 Then Return BaseDate
        Return BaseDate.AddDays(n)
    End Function
End Module
