''' <summary>
''' Holds two kinds of checks for wizard text fields. Valid functions judge a whole string by
''' length, by a character set and by a first-character rule, and return True when the string is
''' acceptable. Validate subs run inside KeyPress handlers and refuse a key by turning it into
''' Chr(0) and marking it handled. For the field codes passed to ValidateTB, CSLtrs and FrstLtrs
''' supply the same character sets that the Valid functions use, so the keys a field accepts match
''' the final check. Numeric helpers build patterns from digit counts and decimal places, and
''' ValidatePerCovered limits a period number by its period code.
''' </summary>
Public Module WizardValidation
    ''' <summary>
    ''' These are single-character classes for keystroke filtering. B, D, G and H are the same sets
    ''' as the anchored RE_CS_ patterns, so a typed key from one of these sets keeps the value
    ''' inside that pattern.
    ''' </summary>
    Private Const RE_Ltr_B = "[A-Za-z0-9 ]"
    Private Const RE_Ltr_D = "[A-Za-z \-']"
    Private Const RE_Ltr_G = "[A-Za-z0-9 \.,\-\(\)/=!""%&\*;<>'\+:\?]"
    Private Const RE_Ltr_H = "[A-Za-z\- \.']"
    Private Const RE_Spec_LnS = "[A-Za-z ]"

    ''' <summary>
    ''' Each pattern is anchored and ends in *, so every character must come from the set and the
    ''' empty string also matches. Length limits and first-character rules are checked separately.
    ''' </summary>
    Private Const RE_CS_B = "^[A-Za-z0-9 ]*$"
    Private Const RE_CS_D = "^[A-Za-z \-']*$"
    Private Const RE_CS_G = "^[A-Za-z0-9 \.,\-\(\)/=!""%&\*;<>'\+:\?]*$"
    Private Const RE_CS_H = "^[A-Za-z\- \.']*$"
    Private Const RE_FL_L = "[A-Za-z]"
    Private Const RE_FL_NS = "[^ ]"
    Private Const RE_FL_A = "[A-Za-z0-9]"
    ''' <summary>
    ''' Each first-character rule needs at least one character and tests only the first, leaving the
    ''' rest to the RE_CS_ check run alongside. RE_Init is the exception: it checks the whole value,
    ''' a letter followed by letters or spaces.
    ''' </summary>
    Private Const RE_Ttl = "^[A-Za-z].*$"
    Private Const RE_Fore = "^[A-Za-z].*$"
    Private Const RE_Init = "^[A-Za-z][A-Za-z ]*$"
    Private Const RE_Sur = "^[A-Za-z].*$"
    Private Const RE_WkNo = "^[^ ].*$"
    Private Const RE_Add = "^[A-Za-z0-9].*$"
    Private Const RE_PC = "^[^ ].*$"
    Private Const RE_Country = "^[A-Za-z].*$"

    ''' <summary>
    ''' Maps a field code, in any case, to the class allowed after the first position. An unknown
    ''' code gets ".", which matches any single character, so keys for such fields are not filtered.
    ''' </summary>
    Private ReadOnly Property CSLtrs(ByVal C As String) As String
        Get
            Select Case C.ToUpper
                Case "TTL"
                    CSLtrs = RE_Ltr_H
                Case "FORE", "SUR"
                    CSLtrs = RE_Ltr_D
                Case "WKNO", "PPNO", "ADD", "CNTRY"
                    CSLtrs = RE_Ltr_G
                Case "PC"
                    CSLtrs = RE_Ltr_B
                Case "INIT"
                    CSLtrs = RE_Spec_LnS
                Case Else
                    CSLtrs = "."
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Gives the class for the first character, matching each Valid function. WKNO and PC refuse
    ''' only a leading space, and PPNO takes any G character because ValidPPNo has no
    ''' first-character rule.
    ''' </summary>
    Private ReadOnly Property FrstLtrs(ByVal C As String) As String
        Get
            Select Case C.ToUpper
                Case "TTL", "FORE", "INIT", "SUR", "CNTRY"
                    FrstLtrs = RE_FL_L
                Case "WKNO", "PC"
                    FrstLtrs = RE_FL_NS
                Case "PPNO"
                    FrstLtrs = RE_Ltr_G
                Case "ADD"
                    FrstLtrs = RE_FL_A
                Case Else
                    FrstLtrs = "."
            End Select
        End Get
    End Property

    ''' <summary>
    ''' An empty value passes. Otherwise the title must have at most 35 characters from set H and
    ''' start with a letter, so "Mr." passes and ".Mr" fails.
    ''' </summary>
    Public Function ValidTitle(ByVal N As String, Optional ByVal Req As Boolean = True) As Boolean

        ValidTitle = False
        If N = "" Then
            ValidTitle = True
        Else
            If N.Length <= 35 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_CS_H) Then
                    If System.Text.RegularExpressions.Regex.IsMatch(N, RE_Ttl) Then
                        ValidTitle = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Follows the same flow with set D (letters, space, hyphen, apostrophe) and a leading letter,
    ''' so "Mary-Jane" passes and "O.Neil" fails on the dot.
    ''' </summary>
    Public Function ValidFore(ByVal N As String, Optional ByVal Req As Boolean = True) As Boolean

        ValidFore = False
        If N = "" Then
            ValidFore = True
        Else
            If N.Length <= 35 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_CS_D) Then
                    If System.Text.RegularExpressions.Regex.IsMatch(N, RE_Fore) Then
                        ValidFore = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Allows up to 5 characters: a letter, then letters or spaces. "J R" passes and "J.R" fails.
    ''' </summary>
    Public Function ValidInit(ByVal N As String, Optional ByVal Req As Boolean = True) As Boolean

        ValidInit = False
        If N = "" Then
            ValidInit = True
        Else
            If N.Length <= 5 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_Init) Then
                    ValidInit = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Unlike the other name checks, an empty value passes only when Req is False, so with the
    ''' default Req = True an empty surname fails.
    ''' </summary>
    Public Function ValidSur(ByVal N As String, Optional ByVal Req As Boolean = True) As Boolean

        ValidSur = False
        If N = "" Then
            If Not Req Then ValidSur = True
        Else
            If N.Length <= 35 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_CS_D) Then
                    If System.Text.RegularExpressions.Regex.IsMatch(N, RE_Sur) Then
                        ValidSur = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' A value shorter than 9 characters is padded with trailing spaces before matching, so an
    ''' 8-character entry is tested as 9 characters ending in a space. ValidateNINOTB also allows a
    ''' space at position 8. Longer values are matched as they are.
    ''' </summary>
    Public Function ValidNINO(ByVal N As String) As Boolean

        ValidNINO = False
        If N = "" Then
            ValidNINO = True
        Else
            If Len(N) < 9 Then N = N & (New String(" "c, 9 - Len(N)))
            If System.Text.RegularExpressions.Regex.IsMatch(N, (RE_NINO)) Then
                ValidNINO = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Allows up to 38 characters instead of 35, from set G, with a first character that is not a
    ''' space.
    ''' </summary>
    Public Function ValidWorksNo(ByVal N As String) As Boolean

        ValidWorksNo = False
        If N = "" Then
            ValidWorksNo = True
        Else
            If N.Length <= 38 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_CS_G) Then
                    If System.Text.RegularExpressions.Regex.IsMatch(N, RE_WkNo) Then
                        ValidWorksNo = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Only length and set G are checked, so a leading space is allowed, in line with FrstLtrs
    ''' returning the full G class for PPNO.
    ''' </summary>
    Public Function ValidPPNo(ByVal N As String) As Boolean

        ValidPPNo = False
        If N = "" Then
            ValidPPNo = True
        Else
            If N.Length <= 35 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_CS_G) Then
                    ValidPPNo = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' The first character must be a letter or digit, so a value starting with a space or
    ''' punctuation fails.
    ''' </summary>
    Public Function ValidAdd(ByVal N As String) As Boolean

        ValidAdd = False
        If N = "" Then
            ValidAdd = True
        Else
            If N.Length <= 35 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_CS_G) Then
                    If System.Text.RegularExpressions.Regex.IsMatch(N, RE_Add) Then
                        ValidAdd = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Uses set B (letters, digits, space) with no leading space, so a hyphen or dot fails anywhere
    ''' in the value.
    ''' </summary>
    Public Function ValidPC(ByVal N As String) As Boolean

        ValidPC = False
        If N = "" Then
            ValidPC = True
        Else
            If N.Length <= 35 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_CS_B) Then
                    If System.Text.RegularExpressions.Regex.IsMatch(N, RE_PC) Then
                        ValidPC = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Uses set G with a leading letter, so a value starting with a digit fails.
    ''' </summary>
    Public Function ValidCountry(ByVal N As String) As Boolean

        ValidCountry = False

        If N = "" Then
            ValidCountry = True
        Else
            If N.Length <= 35 Then
                If System.Text.RegularExpressions.Regex.IsMatch(N, RE_CS_G) Then
                    If System.Text.RegularExpressions.Regex.IsMatch(N, RE_Country) Then
                        ValidCountry = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Accepts "0" or an integer of at most L digits without a leading zero; an empty value passes
    ''' only when Req is False.
    ''' </summary>
    Public Function ValidNumber(ByVal A As String, ByVal L As Integer, ByVal Neg As Boolean, ByVal Req As Boolean) As Boolean
        Dim RES1 As String
        ValidNumber = False

        ' L below 1 is raised to 1, so the repeat count L - 1 is never negative.
        L = IIf(L < 1, 1, L)

        If A = "" Then
            ValidNumber = (Not Req)
        Else

            ' The optional minus comes only before a nonzero first digit, so with Neg True "-45"
            ' passes and "-0" fails.
            Dim MIN As String = IIf(Neg, "[\-]{0,1}", "")

            If L = 1 Then
                RES1 = "^(0|" & MIN & "[1-9])$"
            Else
                ' For example, with L = 3, "0", "7" and "999" match, while "1000" (four digits)
                ' and "007" (leading zero) do not.
                RES1 = "^(0|" & MIN & "[1-9][0-9]{0," & (L - 1) & "})$"
            End If

            ValidNumber = System.Text.RegularExpressions.Regex.IsMatch(A, RES1)

        End If

    End Function

    ''' <summary>
    ''' The point is required and must be followed by exactly DP digits. With L = 4 and DP = 2,
    ''' "1234.50" passes while "12.5" and "12" fail.
    ''' </summary>
    Public Function ValidNumber(ByVal A As String, ByVal L As Integer, ByVal DP As Integer, ByVal Neg As Boolean, ByVal Req As Boolean) As Boolean
        Dim RES1 As String
        Dim RES2 As String
        Dim RES3 As String

        ValidNumber = False

        L = IIf(L < 1, 1, L)
        ' DP below 1 becomes 1, so at least one decimal digit is always required.
        DP = IIf(DP < 1, 1, DP)

        If A = "" Then
            ValidNumber = (Not Req)
        Else

            Dim MIN As String = IIf(Neg, "[\-]{0,1}", "")

            ' With L = 1 any single digit, including 0, forms the integer part. Otherwise the
            ' integer part is 0 or up to L digits with no leading zero.
            If L = 1 Then
                RES1 = "[0-9]"
            Else
                RES1 = "0|[1-9][0-9]{0," & (L - 1) & "}"
            End If

            RES2 = "[0-9]{" & DP & "}"

            ' MIN sits outside the group, so the sign can precede any integer part and "-0.00"
            ' passes when Neg is True.
            RES3 = "^" & MIN & "(" & RES1 & ")[\.](" & RES2 & ")$"

            ValidNumber = System.Text.RegularExpressions.Regex.IsMatch(A, RES3)

        End If

    End Function

    ''' <summary>
    ''' Works like the decimal ValidNumber, except that every decimal digit must be 0: with DP = 2,
    ''' "15.00" passes and "15.50" fails.
    ''' </summary>
    Public Function ValidNumberDP0(ByVal A As String, ByVal L As Integer, ByVal DP As Integer, ByVal Neg As Boolean, ByVal Req As Boolean) As Boolean
        Dim RES1 As String
        Dim RES2 As String
        Dim RES3 As String

        ValidNumberDP0 = False

        L = IIf(L < 1, 1, L)
        DP = IIf(DP < 1, 1, DP)

        If A = "" Then
            ValidNumberDP0 = (Not Req)
        Else

            Dim MIN As String = IIf(Neg, "[\-]{0,1}", "")

            If L = 1 Then
                RES1 = "[0-9]"
            Else
                RES1 = "0|[1-9][0-9]{0," & (L - 1) & "}"
            End If

            RES2 = "[0]{" & DP & "}"

            RES3 = "^" & MIN & "(" & RES1 & ")[\.](" & RES2 & ")$"

            ValidNumberDP0 = System.Text.RegularExpressions.Regex.IsMatch(A, RES3)

        End If

    End Function

    ''' <summary>
    ''' Typ is one of the field codes read by CSLtrs and FrstLtrs. Keys below space, such as
    ''' backspace, pass unchanged.
    ''' </summary>
    Public Sub ValidateTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal Typ As String)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC >= Keys.Space Then

            ' The caret position, not the current text, picks the class, so typing at position 0
            ' in front of existing text must meet the first-character rule.
            If TB.SelectionStart > 0 Then
                If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, CSLtrs(Typ)) Then
                    KC = 0
                End If
            Else
                If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, FrstLtrs(Typ)) Then
                    KC = 0
                End If
            End If

            ' A refused key becomes Chr(0) and is marked handled, so the TextBox does not insert
            ' it. An accepted key is written back unchanged. The other Validate subs end the same
            ' way.
            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Filters by position for a 9-character value: positions 0 to 1 take letters, 2 to 7 digits, 8
    ''' a letter A to D or a space. Any key at position 9 or later is refused.
    ''' </summary>
    Public Sub ValidateNINOTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' KC holds the upper-case code, so an accepted lowercase letter is written back in upper
        ' case. The pattern tests still run on the original key, which is why they list both
        ' cases.
        Dim KC As Integer = Asc(UCase(e.KeyChar))

        If KC >= Keys.Space Then

            Select Case TB.SelectionStart
                Case 0, 1
                    If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, RE_FL_L) Then
                        KC = 0
                    End If
                Case 2 To 7
                    If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, "[0-9]") Then
                        KC = 0
                    End If
                Case 8
                    If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, "[A-Da-d ]") Then
                        KC = 0
                    End If
                Case Else
                    KC = 0
            End Select

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Accepts digits only, while control keys below space still pass.
    ''' </summary>
    Public Sub ValidateNbrO(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC >= Keys.Space Then

            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, "[0-9]") Then
                KC = 0
            End If

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Checks only which characters are typed (digits and slash), not their order or count.
    ''' </summary>
    Public Sub ValidateDate(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC >= Keys.Space Then

            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, "[0-9/]") Then
                KC = 0
            End If

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If

    End Sub


    ''' <summary>
    ''' Upper-cases every key, control keys included, without filtering, so only a Chr(0) key ends
    ''' up handled.
    ''' </summary>
    Public Sub ValidateUCaseTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KC As Integer = Asc(UCase(e.KeyChar))

        e.KeyChar = Chr(KC)
        If KC = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Once the whole text is digits around a single point, only digits are accepted, so "12" takes
    ''' "." but "12." refuses a second one. Keys at or below space pass unchecked.
    ''' </summary>
    Public Sub ValidatePAmountTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC > Keys.Space Then

            Dim KPC As String

            If System.Text.RegularExpressions.Regex.IsMatch(TB.Text, "^[0-9]*[\.][0-9]*$") Then
                KPC = "[0-9]"
            Else
                KPC = "[0-9\.]"
            End If

            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, KPC) Then
                KC = 0
            End If

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Works like ValidatePAmountTB, but a minus key is accepted at any caret position, and the
    ''' test on the current text allows one leading minus.
    ''' </summary>
    Public Sub ValidateAmountTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC > Keys.Space Then

            Dim KPC As String

            If System.Text.RegularExpressions.Regex.IsMatch(TB.Text, "^[\-]{0,1}[0-9]*[\.][0-9]*$") Then
                KPC = "[0-9\-]"
            Else
                KPC = "[\-0-9\.]"
            End If

            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, KPC) Then
                KC = 0
            End If

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' PL and PR cap the digits before and after the point, where 0 means no cap. Commas are
    ''' removed before each test, so "1,234.5" is judged as "1234.5".
    ''' </summary>
    Public Sub ValidateAmountTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal PL As UInt16, ByVal PR As UInt16)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC > Keys.Space Then
            Dim KPC As String
            Dim APC As String
            Dim PLS As String = "{0," & CStr(PL) & "}"
            Dim PRS As String = "{0," & CStr(PR) & "}"

            If PL <= 0 Then PLS = "*"
            If PR <= 0 Then PRS = "*"

            ' The point branch is taken only when the comma-free text holds a point and the
            ' selection does not cover it. When the selection includes the point, typing replaces
            ' it and a new point may be entered.
            If (Replace(TB.Text, ",", "") <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(Replace(TB.Text, ",", ""), "^[\-]{0,1}[0-9]*[\.][0-9]*$")) And Not TB.SelectedText.Contains(".") Then
                KPC = "[0-9\-]"
                APC = "^[\-]{0,1}[0-9]" & PLS & "[\.][0-9]" & PRS & "$"
            Else
                KPC = "[\-0-9\.]"
                APC = "^[\-]{0,1}[0-9]" & PLS & "$"
            End If

            ' The candidate value is the text before the selection, then the key, then the text
            ' after the selection (Mid is 1-based, hence the + 1). With PL = 3, PR = 2 and the
            ' caret at the end of "12.34", the candidate "12.345" fails and the key is refused.
            ' Without a point, "123" plus "4" fails the same way. A "." key skips this test, and a
            ' "-" passes only at the front.
            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, KPC) Then
                KC = 0
            ElseIf e.KeyChar <> "." AndAlso Not System.Text.RegularExpressions.Regex.IsMatch((Mid(TB.Text, 1, TB.SelectionStart) & e.KeyChar & Mid(TB.Text, (TB.SelectionStart + TB.SelectionLength + 1))).Replace(",", ""), APC) Then
                KC = 0
            End If

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Works like ValidateAmountTB, but once a point exists it allows at most two digits after it.
    ''' Digits before the point are not limited.
    ''' </summary>
    Public Sub ValidateLDPAmountTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC > Keys.Space Then

            Dim KPC As String
            Dim DFlg As Boolean = False

            If System.Text.RegularExpressions.Regex.IsMatch(TB.Text, "^[\-]{0,1}[0-9]*[\.][0-9]*$") Then
                KPC = "[0-9\-]"
                DFlg = True

            Else
                KPC = "[\-0-9\.]"
            End If

            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, KPC) Then
                KC = 0
            ElseIf DFlg Then
                ' DP is the 1-based position of the point and S the 0-based caret, so S >= DP
                ' means the caret is after the point. For "12.3", DP = 3: at S =
                ' 4 a key is taken, giving "12.34". Then at S = 5 with length 5, further
                ' digits are refused.
                Dim DP As Integer = InStr(TB.Text, ".")
                ' With a selection the two-digit limit is skipped, so typing over selected
                ' decimals needs only to pass KPC.
                If TB.SelectionLength = 0 Then
                    Dim S As Integer = TB.SelectionStart
                    If S >= DP Then
                        If S > DP + 2 Then
                            KC = 0
                        ElseIf S >= DP AndAlso Len(TB.Text) >= DP + 2 Then
                            KC = 0
                        End If
                    End If
                End If
            End If

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Accepts digits only. Because the test uses &gt; rather than &gt;=, a space key passes
    ''' unchecked like control keys.
    ''' </summary>
    Public Sub ValidateNbrTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC > Keys.Space Then

            Dim KPC As String = "[0-9]"

            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, KPC) Then
                KC = 0
            End If

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If


    End Sub

    ''' <summary>
    ''' A minus is accepted only with the caret at position 0, where the empty Then branch leaves KC
    ''' unchanged. Elsewhere digits are accepted, and a point only while the text has none.
    ''' </summary>
    Public Sub ValidateNAmountTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KC As Integer = Asc(e.KeyChar)

        If KC > Keys.Space Then

            Dim KPC As String

            If System.Text.RegularExpressions.Regex.IsMatch(TB.Text, "^[\-]{0,1}[0-9]*[\.][0-9]*$") Then
                KPC = "[0-9]"
            Else
                KPC = "[0-9\.]"
            End If

            If TB.SelectionStart = 0 And e.KeyChar = "-" Then
            ElseIf Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, KPC) Then
                KC = 0
            End If

            e.KeyChar = Chr(KC)
            If KC = 0 Then e.Handled = True

        End If


    End Sub

    ''' <summary>
    ''' Accepts an optional minus followed by one of: 0; digits starting 1 to 9 that may include
    ''' commas; an optional 0, a point and digits; or comma-grouped digits, a point and digits. So
    ''' "1,234.5", "-0.75" and ".5" pass, "01" fails, and an empty value returns False.
    ''' </summary>
    Public Function IsNumber(ByVal A As String) As Boolean

        IsNumber = False

        If A <> "" Then

            Dim RES As String = "^[\-]{0,1}(0|[1-9][,0-9]*|0{0,1}[\.][0-9]*|[1-9][,0-9]*[\.][0-9]*)$"

            IsNumber = System.Text.RegularExpressions.Regex.IsMatch(A, RES)

        End If

    End Function

    ''' <summary>
    ''' PC must be a plain integer with no leading zero within the range for code PP, which is
    ''' matched in any case: W1 1-52, W2 1-26, W4 1-13, M1 1-12, M3 1-4, M6 1-2, MA 1, and IO and IR
    ''' 1-365.
    ''' </summary>
    Public Function ValidatePerCovered(ByVal PP As String, ByVal PC As String) As Boolean

        Dim REX As String = ""

        ValidatePerCovered = False

        Dim PPU As String = UCase(PP)

        Select Case PPU
            Case "W1"
                REX = "^[1-9]$|^[1-4][0-9]$|^5[0-2]$"
            Case "W2"
                REX = "^[1-9]$|^1[0-9]$|^2[0-6]$"
            Case "W4"
                REX = "^[1-9]$|^1[0-3]$"
            Case "M1"
                REX = "^[1-9]$|^1[0-2]$"
            Case "M3"
                REX = "^[1-4]$"
            Case "M6"
                REX = "^[12]$"
            Case "MA"
                REX = "^[1]$"
            Case "IO"
                ' The four alternatives cover 1-99, 100-299, 300-359 and 360-365, so "365" passes
                ' and "366" fails.
                REX = "^[1-9][0-9]{0,1}$|^[12][0-9]{2}$|^3[0-5][0-9]$|^36[0-5]$"
            Case "IR"
                REX = "^[1-9][0-9]{0,1}$|^[12][0-9]{2}$|^3[0-5][0-9]$|^36[0-5]$"
        End Select

        ' Any other code leaves REX empty, and the result is True without PC being checked.
        If REX <> "" Then
            ValidatePerCovered = System.Text.RegularExpressions.Regex.IsMatch(PC, REX)
        Else
            ValidatePerCovered = True
        End If

    End Function


End Module
