Imports System.Text.RegularExpressions

Public Module PaymentValidation

    ''' <summary>
    ''' Returns an empty string when the NI category letter NIL suits the employee's age on payment
    ''' date PD, otherwise a message. A blank BD fails any age-limited letter, and a non-blank BD
    ''' must parse as a date because CDate runs before any IsDate check.
    ''' </summary>
    Public Function ValidUnder21NILMsg(PD As Date, NIL As String, BD As String) As String

        ValidUnder21NILMsg = ""

        ' The rule windows are checked newest first, so each payment falls only into the latest
        ' window starting on or before it; payments before 6/4/2015 return an empty string.
        If PD.Date >= #4/6/2024# Then
            ' The day before the 25th birthday is the last day H is allowed; for BD 10/5/2000 the
            ' cutoff is 9/5/2025, so a payment on 10/5/2025 gets the message.
            If NIL = "H" AndAlso ((BD <> "" AndAlso CDate(BD).AddYears(25).AddDays(-1) < PD) Or (BD = "")) Then
                ValidUnder21NILMsg = "The NI category letter selected for this employee can only be used if the employee is under the age of 25."
            ElseIf (NIL = "M" Or NIL = "Z") AndAlso ((BD <> "" AndAlso CDate(BD).AddYears(21).AddDays(-1) < PD) Or (BD = "")) Then
                ValidUnder21NILMsg = "The NI category letter selected for this employee can only be used if the employee is under the age of 21."
            ElseIf IsDate(BD) Then
                ' The reverse check flags an under-21 employee who has been given an adult letter,
                ' and it runs only when BD is a valid date.
                If CDate(BD).AddYears(21).AddDays(-1) >= PD AndAlso
                        NIL <> "H" AndAlso NIL <> "M" AndAlso NIL <> "Z" Then _
                    ValidUnder21NILMsg = "An NI category letter of M, Z, or H should be used if the employee is under 21 when the payment is due."
            End If

        ElseIf PD.Date >= #4/6/2016# Then
            If NIL = "H" AndAlso ((BD <> "" AndAlso CDate(BD).AddYears(25).AddDays(-1) < PD) Or (BD = "")) Then
                ValidUnder21NILMsg = "The NI category letter selected for this employee can only be used if the employee is under the age of 25."
            ElseIf (NIL = "I" Or NIL = "K" Or NIL = "M" Or NIL = "Z") AndAlso ((BD <> "" AndAlso CDate(BD).AddYears(21).AddDays(-1) < PD) Or (BD = "")) Then
                ValidUnder21NILMsg = "The NI category letter selected for this employee can only be used if the employee is under the age of 21."
            ElseIf IsDate(BD) Then
                If (CDate(BD).AddYears(21).AddDays(-1) >= PD) AndAlso
                        NIL <> "H" AndAlso NIL <> "I" AndAlso NIL <> "K" AndAlso NIL <> "M" AndAlso NIL <> "Z" Then _
                    ValidUnder21NILMsg = "An NI category letter of M, Z, I, K, or H should be used if the employee is under 21 when the payment is due."
            End If

        ElseIf PD >= #4/6/2015# Then

            ' In this window H is not checked at all.
            If (NIL = "I" Or NIL = "K" Or NIL = "M" Or NIL = "Z") AndAlso ((BD <> "" AndAlso CDate(BD).AddYears(21).AddDays(-1) < PD) Or (BD = "")) Then
                ValidUnder21NILMsg = "The NI category letter selected for this employee can only be used if the employee is under the age of 21."
            ElseIf IsDate(BD) Then
                If (CDate(BD).AddYears(21).AddDays(-1) >= PD) AndAlso
                        NIL <> "I" AndAlso NIL <> "K" AndAlso NIL <> "M" AndAlso NIL <> "Z" Then _
                    ValidUnder21NILMsg = "An NI category letter of M, Z, I, or  K should be used if the employee is under 21 when the payment is due."
            End If
        End If

    End Function
    Public Function ValidatePostCode(ByRef S As String) As Boolean

        ' S is only read; the trimmed copy is what gets tested, and a blank or all-space value
        ' passes.
        Dim PCode As String = Trim(S)

        If PCode = "" Then Return True
        ' The pattern is case-sensitive and needs exactly one space, e.g. "SW1A 1AA" matches
        ' through the [A-HJ-Y][0-9]?[A-Z] branch.
        Return Regex.IsMatch(PCode, "^[A-Z]([0-9]|[0-9]{2}|([A-HJ-Y][0-9]{1,2})|([0-9][A-Z])|([A-HJ-Y][0-9]?[A-Z])) [0-9][ABD-HJLNP-UW-Z]{2}$")

    End Function


End Module
