Imports VELROLIXAdvancedSettings.AdvancedSettingsHandler
Imports SolveTo.VELROLIXDataTypes
Imports VELROLIXGen.Properties
Imports VELROLIXGen.Misc
Imports Microsoft.VisualBasic.Strings
Imports System.Text.RegularExpressions
Imports TalviVio.PRIdassEntities

Module Validation



    Public Function ValidNINO(ByRef S As String) As Boolean
        'Return true if NINO is blank or matches the pattern.
        'Return false if not.
        ValidNINO = True
        ' Blank NINO is accepted; the pattern is applied only to non-blank input.
        If S = "" Then
        Else
            ValidNINO = Regex.IsMatch(S, RE_NINO)
        End If
    End Function

    Public Function ValidUTR(ByVal S As String, Typ As String, ByRef Msg As String) As Boolean
        'Validate UTR with Modulus 11
        'Returns true if S is blank or valid.
        'If return false, Msg holds the reason.
        Dim Weight() As Integer = {0, 6, 7, 8, 9, 10, 5, 4, 3, 2} 'Zero for CDV so count can be implicit
        Dim Count As Integer
        Dim Total As Integer
        ValidUTR = True
        Msg = ""
        If S = "" Then
        Else
            ValidUTR = Regex.IsMatch(S, "^[0-9]{10}$")
            If ValidUTR Then
                Total = 0
                ' Only the second to tenth digits are weighted. The first digit is the check
                ' digit, which is why Weight(0) is zero.
                For Count = 1 To 9
                    Total += Val(S.Substring(Count, 1)) * Weight(Count)
                Next
                Dim Q As Integer = Total \ 11
                Dim R As Integer = Total Mod 11
                ' R is 0 to 10, so CDV is 1 to 11; 10 and 11 fold to 1 and 2. Example: Total 100
                ' gives R 1, CDV 10, which becomes 1.
                Dim CDV = 11 - R
                If CDV > 9 Then CDV -= 9
                ' The first digit must equal the computed check value.
                If S.Substring(0, 1) <> CDV Then
                    ValidUTR = False
                    Msg = "Invalid " & Typ & "."
                End If
            Else
                Msg = "Invalid " & Typ & ".  Should be in the format ""9999999999""."
            End If
        End If
    End Function

    Public Function ValidECON(ByRef S As String, ByRef Msg As String) As Boolean
        Dim I As Long
        Dim J As Long
        Dim T As Long
        Dim D As Long
        Dim Chars As String
        ' Blank is rejected here, while ValidSCON accepts blank.
        ValidECON = False 'Don't Allow Blank
        Msg = ""
        If S = vbNullString Then
            'DON'T THINK IT'S OK TO LEAVE BLANK
        Else
            ValidECON = Regex.IsMatch(S, RE_ECON)
            If ValidECON Then
                T = 0
                D = 8
                ' Characters 2 to 8 are weighted 8 down to 2, and the first character is not
                ' summed. Example: "3000000" gives 24, plus 37 makes 61, and 61 Mod 19 = 4, so the
                ' letter must be "E".
                For I = 2 To 8
                    T = T + Val(Mid(S, I, 1)) * D
                    D -= 1
                Next I
                T = T + 37
                J = T Mod 19
                ' The table has 19 letters, so every remainder 0 to 18 maps to one letter.
                Chars = "ABCDEFHJKLMNPQRTWXY"
                If Mid(S, 9, 1) <> Mid(Chars, J + 1, 1) Then
                    Msg = "Please Enter A Valid ECON."
                    ValidECON = False
                End If
            Else
                Msg = "Please Enter A Valid ECON.  This Should Be In The Format E3999999X."
            End If
        End If
    End Function

    Public Function ValidECON2(ByRef S As String, ByRef Msg As String) As Boolean
        Dim I As Long
        Dim J As Long
        Dim T As Long
        Dim D As Long
        Dim Chars As String
        ValidECON2 = False ' don't allow blank.
        Msg = ""
        If S = vbNullString Then
            'DON'T THINK IT'S OK TO LEAVE BLANK
        Else
            ValidECON2 = Regex.IsMatch(S, RE_ECON)
            If ValidECON2 Then
                T = 0
                D = 8
                For I = 2 To 8
                    T = T + Val(Mid(S, I, 1)) * D
                    D -= 1
                Next I
                T = T + 37
                J = T Mod 19
                Chars = "ABCDEFHJKLMNPQRTWXY"
                If Mid(S, 9, 1) <> Mid(Chars, J + 1, 1) Then
                    Msg = "Invalid ECON."
                    ValidECON2 = False
                End If
            Else
                Msg = "Invalid ECON.  This should be in the format E3999999X."
            End If
        End If
    End Function

    Public Function ValidSCON(ByRef S As String) As Boolean
        Dim I As Long
        Dim J As Long
        Dim T As Long
        Dim D As Long
        Dim Chars As String
        ValidSCON = False
        If S = vbNullString Then
            ValidSCON = True  'Blank is OK
        Else
            ValidSCON = Regex.IsMatch(S, RE_SCON)
            If ValidSCON Then
                T = 0
                D = 8
                For I = 2 To 8
                    T = T + Val(Mid(S, I, 1)) * D
                    D -= 1
                Next I
                ' Same check as ValidECON but with offset 51 instead of 37, so the same digits
                ' give a different letter.
                T = T + 51
                J = T Mod 19
                Chars = "ABCDEFHJKLMNPQRTWXY"
                If Mid(S, 9, 1) <> Mid(Chars, J + 1, 1) Then
                    ValidSCON = False
                End If
            End If
        End If
    End Function

    Private Function NewString(ByRef N As Integer, ByRef S As String) As String
        NewString = Replace(New String("*"c, N), "*", S)
    End Function

    Public Function ValidTaxCode(ByRef S As String, TYED As Date) As Boolean
        'Returns true if S matches regular expression.
        'Returns false if S is blank or invalid.
        Dim TaxYr As Int32
        ValidTaxCode = False
        TaxYr = TYED.Year
        If S = vbNullString Then
        Else
            ' The pattern is chosen by the calendar year of TYED. Blank returns False.
            If Regex.IsMatch(S, RE_TaxCode(TaxYr)) Then
                ValidTaxCode = True
            End If
        End If
        Exit Function
    End Function

    Public Function ValidString(ByRef S As String, ByRef Min As Integer, ByRef Max As Integer, ByRef P As String) As Boolean

        'Returns True if S matches with the regex
        'Returns false if string S fails the regex
        ValidString = False


        ' Min only decides whether a blank is allowed. A non-blank value shorter than Min is not
        ' rejected on length.
        If Min <= 0 And S = "" Then
            ValidString = True
            Exit Function
        End If

        If Len(S) > Max Then
            ValidString = False
            Exit Function
        End If
        If P <> "" Then
            If Not Regex.IsMatch(S & "", P) Then
                Return False
            End If
            ValidString = True
        End If


        ValidString = True
    End Function

    Public Function ValidFLS(ByRef S As String, ByRef L As Integer, ByRef R As Boolean) As Boolean
        ValidFLS = False
        ' Exact length L is required, unless S is blank and R is False.
        If Len(S) = L Then
            ValidFLS = True
        Else
            If S = vbNullString And Not R Then
                ValidFLS = True
            End If
        End If
        Exit Function
    End Function

    Public Function ValidateDate(ByRef S As String, Optional ByRef Req As Boolean = True) As Boolean
        ' Return True if S is a valid date constant or if not required and S = ""
        ValidateDate = True
        ' With Req left True, a blank fails because IsDateString("") is False.
        If Req = True Or S <> "" Then
            ValidateDate = IsDateString(S)
        End If
    End Function

    Public Function ValidateDateMax(ByVal S As String, ByVal fDT As Date) As Boolean
        Dim Dt As Date
        Dim DTComp As Date
        ValidateDateMax = True
        If ValidateDate(S) Then
            Dt = CDate(S).Date
            DTComp = Now
            DTComp = fDT.Date
            ' fDT's date is an inclusive upper bound. Invalid or blank input returns True here.
            If Dt > DTComp Then ValidateDateMax = False
        End If
    End Function

    Public Function ValidateDateMin(ByVal S As String, ByVal fDT As Date, ByVal Y As Int64) As Boolean
        Dim Dt As Date
        Dim DtMin As Date

        ValidateDateMin = True

        If ValidateDate(S) Then
            Dt = CDate(S).Date
            ' Dates on or before 130 years before fDT's date fail; times of day are dropped on
            ' both sides.
            DtMin = fDT.Date.AddYears(-130)
            If Dt <= DtMin Then
                ValidateDateMin = False
            End If
        End If

    End Function

    Public Function ValidateDateString(ByRef S As String, Optional ByRef Req As Boolean = True) As Boolean
        'Returns True if S is a valid date constant or if not required and S = "".
        'Returns false if S is invalid.
        ValidateDateString = True

        If Req = True Or S <> vbNullString Then
            ' Shape check only: day 01 to 31 is accepted for every month and the year must be 1000
            ' to 9999.
            ValidateDateString = Regex.IsMatch(S, "^([1-9][0-9]{3})-(0[1-9]|1[0-2])-(0[1-9]|[12][0-9]|3[01])$")
        End If

    End Function

    Public Function ValidateDateRngV2(ByVal S As String, ByVal fDT As Date, ByVal Y As Int16) As Boolean
        Dim Dt As Date
        Dim DTNow As Date
        Dim DTMin As Date
        ValidateDateRngV2 = True

        If ValidateDate(S) = True And S <> "" Then
            Dt = CDate(S).Date
            DTNow = Now
            DTNow = fDT.Date
            ' Accepted range is after fDT minus Y years, up to and including fDT's date. Blank or
            ' non-date input passes.
            DTMin = fDT.Date.AddYears(-Y)
            If Dt <= DTMin Or DTNow < Dt Then ValidateDateRngV2 = False

        End If

    End Function

    Public Function ValidateGender(ByRef S As String) As Boolean
        'Returns True if S is a gender string.
        'Returns false if S is invalid.
        Select Case UCase(S)
            Case "MALE", "FEMALE", "F", "M"
                ValidateGender = True
            Case Else
                ValidateGender = False
        End Select
    End Function

    Public Function GetGender(ByRef S As String) As String
        Select Case UCase(S)
            Case "MALE", "M"
                GetGender = "M"
            Case "FEMALE", "F"
                GetGender = "F"
            Case Else
                GetGender = ""
        End Select
    End Function

    Public Function ValidateStartDec(ByRef S As String) As Boolean
        'Returns True if M2 is blank or match "[ABC]".
        'Returns false if M2 is invalid.
        ValidateStartDec = S = "" Or S Like "[ABC]"
    End Function

    Public Function ValidateHoursWorked(ByRef S As String) As Boolean
        'Returns True if S matches "[ABCDE]".
        'Returns false if S is invalid.
        ValidateHoursWorked = S Like "[ABCDE]"

    End Function

    Public Function validYesNo(ByRef S As String) As Boolean
        validYesNo = False
        Dim T = UCase(S)
        Select Case T
            ' Blank is accepted as a yes/no value.
            Case "", "TRUE", "FALSE", "YES", "NO", "T", "F", "Y", "N", "0", "1"
                validYesNo = True
        End Select
        Exit Function
    End Function

    Public Function ValidPens(ByRef B As String, ByRef A As String) As Boolean
        'Test M158 and M159. Return True if M159 is blank, or M158 is valid yes/no value and M159 is numeric.
        'Otherwise return false.
        ValidPens = True
        ' A blank amount passes whatever B holds; B blank also passes validYesNo.
        If A = vbNullString Then
            Exit Function
        End If
        ValidPens = False
        If validYesNo(B) Then
            If IsNumeric(A) Then
                ValidPens = True
            End If
        End If
    End Function

    Public Function ValidFTD(ByRef TP As String, ByRef TT As String, ByRef SL As String) As Boolean
        ValidFTD = True
        ' Fails only when TP and TT are both non-numeric and SL is non-blank and non-numeric.
        If IsNumeric(TP) Then
        ElseIf IsNumeric(TT) Then
        ElseIf IsNumeric(SL) Or SL = vbNullString Then
        Else
            ValidFTD = False
        End If
    End Function

    Public Function ValidPayFreq(ByRef PF As String) As Boolean
        'Test pay frequency characters.
        ValidPayFreq = False
        ' Comparison is case-insensitive, so "w1" passes.
        Select Case UCase(PF)
            Case "W1", "W2", "W4", "M1", "M3", "M6", "IO", "IR", "MA"
                ValidPayFreq = True
        End Select
    End Function

    Public Function ValidateWMNo(ByRef W As String, ByRef M As String) As Boolean
        'Returns True if M25 is numeric between 1 and 56 or M26 is numeric between 1 and 12 and the other one is blank.
        'Returns false if M25 M26 is invalid.
        Dim FL25 As Boolean
        FL25 = False
        ' Exactly one of week or month must be given. Both blank or both filled returns False.
        If (W <> vbNullString Xor M <> vbNullString) Then
            If W <> vbNullString Then
                ' Weeks 1 to 54 and 56 match; "55" and leading zeros such as "07" do not.
                If W Like "[1-9]" Or W Like "[1-4][0-9]" Or W Like "5[0-46]" Then
                    FL25 = True
                End If
            Else
                If M Like "[1-9]" Or M Like "1[0-2]" Then
                    FL25 = True
                End If
            End If
        End If
        ValidateWMNo = FL25
    End Function

    Public Function ValidPerCov(ByRef S As String) As Boolean
        'Is Period Covered blank or numeric 1 to 99.
        Dim FL23 As Boolean = False
        ' 1 to 99 with no leading zero, or blank.
        If S = vbNullString Or S Like "[1-9]" Or S Like "[1-9][0-9]" Then
            FL23 = True
        End If
        ValidPerCov = FL23
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Name         ValidSecOpt
    ' Purpose      Test whether there is only one type of secondment indicated in data format.
    ' Syntax       ValidSecOpt(ByRef O6 As String, ByRef LT6 As String, ByRef IO As String) As Boolean
    ' Parameters   O6, LT6, IO Extention values of LT1
    ' Returns      Boolean
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ValidSecOpt(ByRef O6 As String, ByRef LT6 As String, ByRef IO As String) As Boolean
        Dim NS As Short = 0
        If RTI.SToB(O6) Then NS += 1
        If RTI.SToB(LT6) Then NS += 1
        If RTI.SToB(IO) Then NS += 1
        ' At most one secondment option may be set; IsSeconded needs at least one.
        ValidSecOpt = (NS <= 1)

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Name         IsSeconded
    ' Purpose      Test for "A" code employee
    ' Syntax       IsSeconded(ByRef O6 As String, ByRef LT6 As String, ByRef IO As String) As Boolean
    ' Parameters   O6, LT6, IO Extention values of LT1
    ' Returns      Boolean
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function IsSeconded(ByRef O6 As String, ByRef LT6 As String, ByRef IO As String) As Boolean
        Dim NS As Short = 0
        If RTI.SToB(O6) Then NS += 1
        If RTI.SToB(LT6) Then NS += 1
        If RTI.SToB(IO) Then NS += 1
        IsSeconded = (NS >= 1)

    End Function


    Public Function ValidAmtPence(ByRef S As String, ByRef NF As Integer) As Object

        Dim FL As Boolean = True
        Dim N As Integer = IIf(NF > 0, NF, 1)
        ' Format$ rounds to two places, so extra decimals are rounded rather than rejected. N caps
        ' the digits before the point; NF 3 accepts 999.99 and rejects 1000.00.
        Dim S0 As String = Format$(S, "0.00") & ""
        Dim Pattern As String
        ' A blank amount passes here; the R variants run the pattern on the empty result and fail
        ' it.
        If S0 <> "" Then
            ' The unescaped dot matches any single character, so a culture comma from Format$ also
            ' matches.
            Pattern = "^[0-9]{1," & N & "}.[0-9]{2}$"
            FL = Regex.IsMatch(S0, Pattern)
        End If
        ValidAmtPence = FL

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    '          NEW Validation Routines for Data
    ' Name         ValidZero
    ' Purpose      Test that a number is zero;  Must be numeric.
    ' Syntax       ValidZero(ByRef S As String) As Boolean
    ' Parameters   A string expected to hold a numeric value.
    ' Returns      True if S is zero or blank.
    Public Function ValidZero(ByRef S As String) As Boolean
        ValidZero = True
        If S <> vbNullString Then
            ' Values that round to 0.00, such as 0.004, count as zero.
            Dim S0 As String = Format$(S, "0.00") & ""
            If S0 <> "0.00" Then
                ValidZero = False
            End If
        End If

    End Function

    Public Function ValidZeroForLetter(ByRef S As String, ByRef NIL As String, ByRef VL As String) As Boolean

        'If NIL is blank; return true;
        'If VL does not contain NIL then return true
        'if NIL is < or > 1 character long return true

        ValidZeroForLetter = True

        ' The zero rule applies only when NIL is one character found in VL, compared
        ' case-insensitively.
        If Len(NIL) <> 1 Then
            Exit Function
        End If

        If InStr(1, VL, NIL, vbTextCompare) <= 0 Then
            Exit Function
        End If

        If S <> vbNullString Then
            Dim S0 As String = Format$(S, "0.00") & ""
            If S0 <> "0.00" Then
                ValidZeroForLetter = False
            End If
        End If

    End Function

    Public Function ValidAmtPenceN(ByRef S As String, ByRef NF As Integer) As Object

        Dim FL As Boolean = True
        Dim N As Integer = IIf(NF > 0, NF, 1)
        Dim Pattern As String
        Dim S0 As String = Format$(S, "0.00") & ""
        If S0 <> "" Then
            ' Allows one leading minus; ValidAmtPence rejects negatives.
            Pattern = "^-{0,1}[0-9]{1," & N & "}.[0-9]{2}$"
            FL = Regex.IsMatch(S0, Pattern)
        End If
        ValidAmtPenceN = FL

    End Function


    Public Function ValidAmtPenceR(ByRef S As String, ByRef NF As Integer) As Object

        Dim FL As Boolean
        Dim N As Integer = IIf(NF > 0, NF, 1)
        Dim S0 As String = Format$(S, "0.00") & ""
        Dim Pattern As String
        ' No blank pass-through: an empty value fails the pattern.
        Pattern = "^[0-9]{1," & N & "}.[0-9]{2}$"
        FL = Regex.IsMatch(S0, Pattern)
        ValidAmtPenceR = FL

    End Function


    Public Function ValidAmtPenceRN(ByRef S As String, ByRef NF As Integer) As Object

        Dim FL As Boolean
        Dim N As Integer = IIf(NF > 0, NF, 1)
        Dim S0 As String = Format$(S, "0.00") & ""
        Dim Pattern As String
        Pattern = "^-{0,1}[0-9]{1," & N & "}.[0-9]{2}$"
        FL = Regex.IsMatch(S0, Pattern)
        ValidAmtPenceRN = FL

    End Function


    Public Function ValidAmtPound(ByRef S As String, ByRef NF As Integer) As Object

        Dim FL As Boolean = True
        Dim N As Integer = IIf(NF > 0, NF, 1)
        Dim S0 As String = Format$(S, "0.00") & ""
        Dim Pattern As String
        If S0 <> "" Then
            ' After rounding the pence must be 00, so 12.50 fails but 12.004 passes as 12.00.
            Pattern = "^[0-9]{1," & N & "}.00$"
            FL = Regex.IsMatch(S0, Pattern)
        End If
        ValidAmtPound = FL

    End Function


    Public Function ValidAmtPoundN(ByRef S As String, ByRef NF As Integer) As Object

        Dim FL As Boolean = True
        Dim N As Integer = IIf(NF > 0, NF, 1)
        Dim S0 As String = Format$(S, "0.00") & ""
        Dim Pattern As String
        If S0 <> "" Then
            Pattern = "^-{0,1}[0-9]{1," & N & "}.00$"
            FL = Regex.IsMatch(S0, Pattern)
        End If
        ValidAmtPoundN = FL

    End Function


    Public Function CountAddressLines(ByRef A1 As String, ByRef A2 As String, ByRef A3 As String, ByRef A4 As String) As Integer
        ' A line of spaces is non-blank and counts as present.
        CountAddressLines = IIf(A1 <> vbNullString, 1, 0) + IIf(A2 <> vbNullString, 1, 0) + IIf(A3 <> vbNullString, 1, 0) + IIf(A4 <> vbNullString, 1, 0)
    End Function

    Public Function ValidateFCAL(ByRef A1 As String, ByRef A2 As String, ByRef A3 As String, ByRef A4 As String, ByRef FC As String) As Boolean

        'IF FC is non-blank then at least two address lines must be present.

        ValidateFCAL = True
        If FC = vbNullString Then Exit Function

        ValidateFCAL = CountAddressLines(A1, A2, A3, A4) >= 2

    End Function

    Public Function ValidateAddNINO(ByRef A1 As String, ByRef A2 As String, ByRef A3 As String, ByRef A4 As String, ByRef NINO As String, Optional ByVal MinNo As Integer = 1) As Boolean

        ValidateAddNINO = True
        ' Address lines are demanded only when NINO is blank.
        If NINO <> vbNullString Then Exit Function

        ValidateAddNINO = CountAddressLines(A1, A2, A3, A4) >= MinNo

    End Function


    Public Function ValidateAddSD(ByRef A1 As String, ByRef A2 As String, ByRef A3 As String, ByRef A4 As String, ByRef SD As String) As Boolean

        ValidateAddSD = True
        If SD = vbNullString Then Exit Function

        ValidateAddSD = CountAddressLines(A1, A2, A3, A4) >= 2

    End Function


    Public Function ValidateLeavingDate(ByRef LD As String, ByRef RD As String) As Boolean
        Dim D As Date
        Dim DD As Date
        Dim LPD As Date
        ValidateLeavingDate = True
        ' If either value is not a date, this check passes and leaves format errors to other
        ' checks.
        If Not (IsDateString(LD) And IsDateString(RD)) Then Exit Function
        DD = CDate(RD)
        D = CDate(LD)

        ' LPD starts as 6 April of RD's year. It moves back a year if that is after RD, then back
        ' once more, giving the start of the tax year before RD's. Example: RD on 2 March of year
        ' Y means LD must be on or after 6 April of Y-2.
        LPD = DateSerial(Year(CDate(RD)), 4, 6)
        If LPD > DD Then
            LPD = DateAdd(DateInterval.Year, -1, LPD)
        End If
        LPD = DateAdd(DateInterval.Year, -1, LPD)
        ValidateLeavingDate = (LPD <= D)


    End Function

    Public Function ValidateLeavingDate2013(ByRef LD As String) As Boolean

        ValidateLeavingDate2013 = True
        If Not IsDateString(LD) Then Exit Function
        ValidateLeavingDate2013 = True
    End Function


    Private Function IsDateString(D As String) As Boolean
        'Returns true if D is a string containing a valid date.
        'Must not be numeric.
        If Not IsNumeric(D) Then
            If IsDate(D) Then
                IsDateString = True
            Else
                IsDateString = False
            End If
        Else
            IsDateString = False
        End If

    End Function

    Public Function ValidatePDForASPP(ByRef ASPP As String, ByRef PNI As String, ByRef PF1 As String, ByRef PF2 As String, ByRef PI As String, ByRef PS As String) As Boolean

        ' If PD is provided then ASPP must be non-zero
        ' If ASPP is non-zero then PD must be provided.

        If PNI <> vbNullString Or PF1 <> vbNullString Or PF2 <> vbNullString Or PI <> vbNullString Or PS <> vbNullString Then
            ' Must have ASPP provided and non-zero
            ValidatePDForASPP = (ASPP <> vbNullString) And (Format$(ASPP, "0.00") & "" <> "0.00")
        Else
            ValidatePDForASPP = (ASPP = vbNullString) Or (Format$(ASPP, "0.00") & "" = "0.00")
        End If

    End Function

    Public Function ValidMaleNIL(ByRef G As String, ByRef L As String) As Boolean
        ValidMaleNIL = True
        ' Unrecognised gender gives "" and never reaches the letter check, so it passes.
        If GetGender(G) = "M" Then
            Select Case L
                Case "B", "E", "O", "T"
                    ValidMaleNIL = False
            End Select
        End If
    End Function


    Public Function ValidBS(ByRef S As String, ByRef L As Integer, ByRef N As Boolean) As Boolean
        ValidBS = False
        If Len(S) <> L Then Exit Function
        ValidBS = True
        If Not N Then Exit Function
        ' Builds one "[0-9]" per character, so with N set every one of the L characters must be a
        ' digit.
        Dim R As String = Replace(New String("*"c, L), "*", "[0-9]")
        ValidBS = S Like R
        Exit Function
    End Function

    Public Function ValidBSAmt(ByRef S As String, ByRef ML As Integer) As Boolean
        ValidBSAmt = False

        Dim nxchar As Integer = Len(S)
        ' Length 1 to ML, digits only, with no sign or decimal point.
        If nxchar <= 0 Or nxchar > ML Then Exit Function

        Dim R As String = Replace(New String("*"c, nxchar), "*", "[0-9]")

        ValidBSAmt = S Like R
    End Function


    Public Function ValidSLDate(ByRef DT As String) As Boolean

        ValidSLDate = True
        ' Non-date input passes; only well-formed dates are range checked.
        If Not IsDateString(DT) Then Exit Function
        ' The limit is midnight 30 days from today, so a date exactly 30 days ahead still passes.
        If CDate(DT) > Date.FromOADate(Today.ToOADate + 30.0) Then ValidSLDate = False
    End Function

    Public Function ValidTCPTyp(ByVal Amt As String, ByVal T As String) As Boolean
        ValidTCPTyp = True
        ' The type letter is checked only when an amount is given.
        If Amt = vbNullString Then Exit Function
        Select Case UCase(T)
            Case "A", "B", "C"
                ValidTCPTyp = True
            Case Else
                ValidTCPTyp = False
        End Select

    End Function

    Public Function ValidString(ByRef S As String, ByRef Min As Integer, ByRef Max As Integer, T As String, ByRef P As String) As Boolean

        'Returns True if S matches with a regex or Min = 0 and S = "".
        'Returns false if string S fails the regex
        ValidString = False
        If Min <= 0 And S = "" Then
            ValidString = True
            Exit Function
        End If

        If Len(S) > Max Then
            ValidString = False
            Exit Function
        End If
        ' The character set chosen by T is applied only when P is non-blank. An unknown T skips
        ' the set check, and a blank P returns True for any length within Max.
        If P <> "" Then
            Dim R As String = ""
            Select Case UCase(T)
                Case "B"
                    R = "^[A-Za-z0-9 ]*$"
                Case "D"
                    R = "^[A-Za-z \-']*$"
                Case "G"
                    R = "^[A-Za-z0-9 \.,\-\(\)/=!""%&\*;<>'\+:\?]*$"
                Case "H"
                    R = "^[A-Za-z\- \.']*$"

            End Select
            If R <> "" Then
                ValidString = Regex.IsMatch(S, R)
            Else
                ValidString = True
            End If
            If ValidString And P <> "" Then
                ValidString = Regex.IsMatch(S, P)
            End If
        Else
            ValidString = True
        End If

    End Function

    Public Function ValidSLDateV2(ByRef DT As String) As Boolean
        'Returns true if DT is blank or contains a valid date.
        'Returns false if DT is invalid.
        Dim DTR As Date
        ' IsDateString("") is False, so a blank is turned back to True by the ElseIf below. Keep
        ' that branch if this is reordered.
        ValidSLDateV2 = IsDateString(DT)
        If ValidSLDateV2 And DT <> vbNullString Then
            DTR = CDate(DT)
            ' Dates more than six years before the current tax year start are rejected.
            If DTR < RTI.GetCurrentTaxYearStartDate.AddYears(-6) Then
                ValidSLDateV2 = False
            End If
        ElseIf DT = vbNullString Then
            ValidSLDateV2 = True
        End If
    End Function



    Public Function ValidSortCode(ByVal S As String) As Boolean
        'A sort code is six digits, written without dashes.
        Return Regex.IsMatch(S, "^[0-9]{6}$")
    End Function

End Module
