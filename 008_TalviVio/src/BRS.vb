''' <summary>
''' BACS random strings for the BACS hash of an FPS payment, and the sort code key filter.
''' </summary>
Public Module BRS
    Private Const BRSChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789-./"

    ''' <summary>
    ''' "/" followed by Length - 1 characters drawn from BRSChars.
    ''' </summary>
    Public Function GenerateBRS(ByVal Length As Integer) As String
        Dim S As String = "/"
        For i As Integer = 2 To Length
            S &= Mid(BRSChars, CInt(Int((Len(BRSChars) * Rnd()) + 1)), 1)
        Next
        Return S
    End Function

    ''' <summary>
    ''' Four characters: "/" and three of BRSChars (upper case).
    ''' </summary>
    Public Function ValidBRS(ByVal S As String) As Boolean
        If Len(S) <> 4 OrElse Left(S, 1) <> "/" Then Return False
        For i As Integer = 2 To 4
            If InStr(BRSChars, Mid(S, i, 1), CompareMethod.Binary) = 0 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' KeyPress filter for a sort code box: digits and control keys only.
    ''' </summary>
    Public Sub ValidateSCTB(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub
End Module
