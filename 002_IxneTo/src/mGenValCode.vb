''' <summary>
''' Turns a date into an eight-character base-20 validation code, keyed by values unpacked from a
''' dashed serial number, and turns such a code back into a date. ExtractVals splits the serial and
''' licence strings and calls ProcessSerNon, which regroups the serial into five-character base-18
''' groups and unpacks them into two dates and a six-digit value. GenerateValidationCode XORs the
''' digits of two yyyyMMdd dates and a checksummed value as hex strings, then converts the result to
''' base 20; ProcessValCode undoes these steps in reverse order. Base conversion runs on decimal
''' digit strings through Times, AddStrNums, SubStrNums, DivStr and the comparison helpers. pRef is
''' shared state that setMask must fill before Pack or UnPack use it.
''' </summary>
Module mGenValCode
    ''' <summary>
    ''' Digit set for base 20: the character at index n stands for the value n.
    ''' </summary>
    Private Const Mask As String = "0A1B2C3D4E5F6H7K8J9L"

    Private ReadOnly Property M(i As Integer) As String 'Get the Character at position i
        Get
            M = ""
            ' Indices outside 0 to 19 give an empty string rather than an error.
            If i >= 0 And i < 20 Then M = Mid(Mask, i + 1, 1)
        End Get
    End Property

    Private ReadOnly Property M_I(C As String) As Integer 'Get the position of the character C in Mask
        Get
            ' Only the first character of C is looked up, ignoring case. The result is -1 when
            ' that character is not in Mask.
            M_I = InStr(1, Mask, Left(C, 1), vbTextCompare) - 1
        End Get
    End Property

    ''' <summary>
    ''' Base-18 digit set, filled by setMask.
    ''' </summary>
    Private pRef(19) As Char
    Private Sub setMask()
        Dim i As Integer
        For i = 0 To 18 Step 2
            ' Digits and letters alternate: pRef(0)="0", pRef(1)="A", pRef(2)="1", pRef(3)="B",
            ' and so on.
            pRef(i) = Chr(47 + (i + 2) / 2)
            pRef(i + 1) = Chr(64 + (i + 2) / 2)
        Next
        ' Overrides the letter the loop put at index 17, the highest digit Pack uses.
        pRef(17) = "K"
    End Sub

    ''' <summary>
    ''' The first 20 undashed serial characters are the serial proper and the rest go to
    ''' UnPackComputerName. Of the undashed licence, the first 25 characters are the licence, and
    ''' the characters between those and a tail as long as the serial's extra part go to UnPackDate
    ''' with the PIN.
    ''' </summary>
    Public Sub ExtractVals(ByRef FullSerNo As String, ByRef FullLicNo As String, ByRef pinNo As String, Optional ByRef CompName As String = "", Optional ByRef CurrTestDate As Date = Nothing, Optional ByRef LicNo As String = "", Optional ByRef serNo As String = "", Optional ByRef instDt As Date = Nothing, Optional ByRef sysDt As Date = Nothing, Optional ByRef ValA As String = "")
        Dim lnon As String, st1 As String
        Dim LicNon As String = Replace(FullLicNo, "-", "")
        Dim serNon As String = Replace(FullSerNo, "-", "")
        LicNo = InsertChars(Left(LicNon, 25), 5, "-")
        serNo = InsertChars(Left(serNon, 20), 5, "-")
        st1 = Mid(serNon, 21)
        ' The computed length must not be negative, so the licence must be longer than 25
        ' characters by at least the length of st1.
        lnon = Mid(LicNon, 26, Len(LicNon) - 25 - Len(st1))
        CompName = UnPackComputerName(st1)
        CurrTestDate = UnPackDate(pinNo, lnon)
        ProcessSerNon(serNo, instDt, sysDt, ValA)
    End Sub

    Private Function InsertChars(ByRef Str As String, ByRef Gap As Int32, Optional ByRef Ch As String = "-") As String
        Dim result As String = "", pre As String, i As Long, len1 As Long
        pre = Left(IIf(Ch <> "", Ch, "-"), 1)
        len1 = Len(Str)
        ' With Gap 5, "ABCDEFGHIJ" becomes "ABCDE-FGHIJ". Only the first character of Ch is used,
        ' and "-" replaces an empty Ch.
        For i = 1 To len1 Step Gap
            If result <> "" Then result += pre
            result += Mid(Str, i, Gap)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns True only if the dates convert; on any exception it returns False and leaves the
    ''' outputs partly set.
    ''' </summary>
    Friend Function ProcessSerNon(ByRef serNo As String, ByRef instDt As Date, ByRef sysDt As Date, ByRef ValA As String) As Boolean
        Try
            Dim xd1 As String, n1 As String
            ProcessSerNon = False
            Dim ts1 As String = "", ts2 As String = ""
            Dim ts3 As String = "", ts4 As String = ""
            Dim Snon As String = Replace(serNo, "-", "")
            Dim i As Integer
            ' Splits the 20 characters column-wise: characters 1, 5, 9, 13 and 17 go to ts1,
            ' characters 2, 6, 10, ... to ts2, and so on.
            For i = 1 To 20 Step 4
                ts1 += Mid(Snon, i, 1)
                ts2 += Mid(Snon, i + 1, 1)
                ts3 += Mid(Snon, i + 2, 1)
                ts4 += Mid(Snon, i + 3, 1)
            Next
            setMask()
            n1 = UnPack(ts3)
            xd1 = UnPack(ts4)
            ' ts1 is read right to left, the same order Pack writes, while ts3 and ts4 are read
            ' left to right.
            ValA = UnPack(ts1, True)
            ' n1 holds six digits in the order day, two-digit year, month, so "150324" gives
            ' DateSerial(24, 3, 15).
            instDt = DateSerial(Mid(n1, 3, 2), Mid(n1, 5, 2), Mid(n1, 1, 2))
            sysDt = DateSerial(Mid(xd1, 3, 2), Mid(xd1, 5, 2), Mid(xd1, 1, 2))
            ProcessSerNon = True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>The inverse of UnPack: a number of up to six digits as five base-18 characters.</summary>
    Friend Function Pack(ByVal N As String) As String
        Dim o As Long = Val(N), i As Integer
        Pack = ""
        setMask()
        For i = 1 To 5
            ' Prepends each base-18 digit, so the rightmost character is least significant. For
            ' "100", 100 Mod 18 = 10 gives "5", 5 gives "C", and three zeros follow, so the result
            ' is "000C5". Values of 18^5 or more lose their high digits.
            Pack = pRef(o Mod 18) & Pack
            o \= 18
        Next
    End Function

    Private Function UnPack(ByRef pd As String, Optional ByRef rl As Boolean = False) As String
        Dim o As Long = 0, ls As Integer, i As Integer
        For i = 1 To 5
            ls = 0
            Dim j As Integer = 0
            ' A character matching no pRef entry counts as zero. Only indices 0 to 18 are
            ' searched.
            Do While ls = 0 And j < 19
                If rl Then
                    If pRef(j) = Mid(pd, 6 - i, 1) Then
                        ls = j
                    End If
                Else
                    If pRef(j) = Mid(pd, i, 1) Then
                        ls = j
                    End If
                End If
                j += 1
            Loop
            ' Without rl, character i carries weight 18^(i-1), so the leftmost character is least
            ' significant. With rl, UnPack("000C5", True) gives 10 + 5*18 = 100, which formats as
            ' "000100".
            o += ls * (18 ^ (i - 1))
        Next
        Return Format(o, "000000")
    End Function

    ''' <summary>
    ''' ProcessValCode recovers NextTestDate only if SerDate and ValA here equal the sysDt and ValA
    ''' it unpacks from the serial, because each XOR undoes itself.
    ''' </summary>
    Public Function GenerateValidationCode(ByRef NextTestDate As Date, ByRef SerDate As Date, ByRef ValA As String, ByRef pinNo As String) As String
        Dim nd As String = Format(NextTestDate, "yyyyMMdd")
        Dim lz As String = Format(SerDate, "yyyyMMdd")
        ' A six-digit ValA becomes eight digits: one check digit is appended and a second is
        ' prepended.
        Dim chNoA As String = AddCheckSumToNS(AddCheckSumToNS(ValA, True))
        ' Decimal digits are XORed as hex digits, so "20250101" with "20240615" gives "00010714",
        ' and a pair such as 9 and 6 gives "F".
        Dim xrs As String = XORHexString(nd, lz)
        xrs = XORHexString(xrs, chNoA)
        Dim sd As String = ConvertHexStrToDecStr(xrs)
        ' Eight hex digits are at most 4294967295, which is below 20^8, so the code always fits in
        ' eight characters after zero padding.
        Return ConvertDecStrToSB20(sd, 8)
    End Function 'End of GenerateValidationCode

    Public Function ProcessValCode(ByRef LicNo As String, ByRef serNo As String, ByRef pinNo As String, ByRef ValCode As String) As Date
        Dim ls As String, ud As String, s1 As String, LicN As String = "", SerN As String = "", CompNameComputed As String = ""
        Dim LicActExp As Date, LicExp As Date, chDt As Date, ValA As String = ""
        ' Only ValA and chDt, the serial's sysDt, are used below.
        ExtractVals(serNo, LicNo, pinNo, CompNameComputed, LicActExp, LicN, SerN, LicExp, chDt, ValA)
        Dim chNoA As String = AddCheckSumToNS(AddCheckSumToNS(ValA, True))
        Dim lt As String = Format(chDt, "yyyyMMdd")
        ud = ConvertSB20ToDecStr(ValCode)
        ' Padding to eight hex digits restores the leading zeros that the base conversion dropped,
        ' so the XOR operands line up.
        ls = ConvertDecStrToHex(ud, 8)
        ls = XORHexString(ls, chNoA)
        s1 = XORHexString(ls, lt)
        Return convertNbrStrToDate(s1)
    End Function

    Private Function AddCheckSumToNS(ByRef NS As String, Optional ByRef AtEnd As Boolean = False) As String
        Dim i As Long, j As Long, k As Long
        For i = 1 To Len(NS)
            ' Weights cycle 9, 8, ..., 1. For "123456", 9+16+21+24+25+24 = 119, 119 Mod 9 + 1 = 3,
            ' and AtEnd gives "1234563". The outer call on that gives "31234563".
            j = 9 - (i - 1) Mod 9
            k += Val(Mid(NS, i, 1)) * j
        Next
        k = CInt(k Mod 9 + 1)
        If AtEnd Then
            Return CStr(NS & k)
        Else
            Return k & NS
        End If
    End Function 'End of AddCheckSumToNS

    Private Function XORHexString(ByRef A As String, ByRef B As String) As String
        'Exclusive Or of 2 Hex Strings
        XORHexString = ""
        Dim ALen As Long = Len(A), BLen As Long = Len(B), Lmt As Long, n As Integer, j As Integer, i As Integer, s1 As String, s2 As String
        Lmt = IIf(ALen > BLen, ALen, BLen)
        s1 = UCase(A)
        s2 = UCase(B)
        ' The shorter operand is left-padded with zeros, so the result has the length of the
        ' longer one, including leading zeros.
        If ALen < Lmt Then s1 = New String("0", Lmt - ALen) & s1
        If BLen < Lmt Then s2 = New String("0", Lmt - BLen) & s2
        For i = Lmt To 1 Step -1
            n = Val("&H" & Mid(s1, i, 1))
            j = Val("&H" & Mid(s2, i, 1))
            XORHexString = Hex(n Xor j) & XORHexString
        Next
    End Function 'End of XORHexString

    Private Function ConvertDecStrToHex(ByRef NS As String, Optional ByRef mL As Long = 0) As String
        Dim ly As Integer, ls As String
        ConvertDecStrToHex = ""
        ls = StripZeros(NS)
        ' Repeated division by 16 yields the hex digits from least to most significant. An input
        ' of zero yields only padding.
        Do While Greater(ls, "0")
            ls = DivStr(ls, 16, ly)
            ConvertDecStrToHex = Hex(ly) & ConvertDecStrToHex
        Loop
        If Len(ConvertDecStrToHex) < mL Then ConvertDecStrToHex = New String("0", mL - Len(ConvertDecStrToHex)) & ConvertDecStrToHex
    End Function 'End of ConvertDecStrToHex

    Private Function ConvertHexStrToDecStr(ByRef HS As String) As String
        Dim i As Integer
        ConvertHexStrToDecStr = ""
        For i = 1 To Len(HS)
            ' Horner's rule: for "1F", 0*16+1 = 1, then 1*16+15 = 31.
            ConvertHexStrToDecStr = AddStrNums(Times(ConvertHexStrToDecStr, 16), Val("&H" & Mid(HS, i, 1)))
        Next
    End Function 'End of ConvertHexStrToDecStr

    Private Function ConvertDecStrToSB20(ByRef NS As String, Optional ByRef mL As Long = 0) As String
        Dim ly As Integer, ls As String
        ConvertDecStrToSB20 = ""
        ls = StripZeros(NS)
        Do While Greater(ls, "0")
            ls = DivStr(ls, 20, ly)
            ' The padding character "0" is also M(0), so the padding keeps the value.
            ConvertDecStrToSB20 = M(ly) & ConvertDecStrToSB20
        Loop
        If Len(ConvertDecStrToSB20) < mL Then ConvertDecStrToSB20 = New String("0", mL - Len(ConvertDecStrToSB20)) & ConvertDecStrToSB20
    End Function 'End of ConvertDecStrToSB20

    Private Function ConvertSB20ToDecStr(ByRef SB20 As String) As String
        Dim i As Long
        ConvertSB20ToDecStr = ""
        For i = 1 To Len(SB20)
            ' The lookup ignores case, so a lower-case code decodes the same as an upper-case one.
            ConvertSB20ToDecStr = AddStrNums(Times(ConvertSB20ToDecStr, 20), M_I(Mid(SB20, i, 1)))
        Next
    End Function 'End of ConvertSB20ToDecStr

    Private Function StripZeros(ByRef NS As String) As String
        StripZeros = NS
        Do While Left(StripZeros, 1) = "0"
            StripZeros = Mid(StripZeros, 2)
        Loop
        ' An empty or all-zero input becomes "0", which the comparisons and DivStr need.
        If StripZeros = "" Then StripZeros = "0"
    End Function 'End of StripZeros

    Private Function Times(ByRef NS As String, ByRef N As Integer) As String
        Times = "" : Dim i As Long, ls As Integer
        If NS = "" Then Return "0"
        For i = Len(NS) To 1 Step -1
            ' Schoolbook multiplication from the rightmost digit: "125" times 16 gives 0 carry 8,
            ' 0 carry 4, 0 carry 2, and so "2000".
            ls = Val(Mid(NS, i, 1)) * N + ls
            Times = ls Mod 10 & Times
            ls = ls \ 10
        Next
        If ls > 0 Then Times = CStr(ls) & Times
        Do While Left(Times, 1) = "0"
            Times = Mid(Times, 2)
        Loop
        If Times = "" Then Times = CStr(0)
    End Function 'End of Times

    ''' <summary>
    ''' Unlike Times, the sum keeps any leading zeros its inputs had. Each character must be a
    ''' decimal digit.
    ''' </summary>
    Private Function AddStrNums(ByRef N As String, ByRef P As String) As String
        AddStrNums = "" : Dim ls As Integer 'Carry
        Dim s1 As String
        Dim s2 As String
        s1 = N
        s2 = P
        Dim l1 As Long = Len(s1), l2 As Long = Len(s2), ml As Long
        ml = IIf(l1 > l2, l1, l2)
        s1 = New String("0", ml - l1) & s1
        s2 = New String("0", ml - l2) & s2
        Dim ix As Long
        Dim n1 As Integer, n2 As Integer, t1 As Integer
        For ix = ml To 1 Step -1
            n1 = Mid(s1, ix, 1)
            n2 = Mid(s2, ix, 1)
            t1 = n1 + n2 + ls
            ls = t1 \ 10
            AddStrNums = t1 Mod 10 & AddStrNums
        Next
        AddStrNums = IIf(ls > 0, ls, "") & AddStrNums
    End Function 'End of AddStrNums

    ''' <summary>
    ''' Long division by repeated addition. At each power of ten it adds D times that power until
    ''' the running total would exceed NS, and keeps the last total that did not (prevLp) with its
    ''' quotient. For "45" by 16, the tens place adds nothing, the units place reaches 32, and the
    ''' result is quotient "2" with Rmdr 45-32 = 13.
    ''' </summary>
    Private Function DivStr(ByRef NS As String, ByRef D As Integer, Optional ByRef Rmdr As Integer = 0) As String
        Dim numStart As String, Qnt As String = CStr(0)
        Dim QT As String = "0", Lp As String = "0", prevLp As String = "0"
        If GreaterOrEqual(NS, CStr(D)) Then
            numStart = 1 & New String("0", Len(NS) - 1)
            Dim orgD As String = D & New String("0", Len(NS) - 1)
            Do
                Lp = prevLp
                QT = Qnt
                Do
                    Qnt = QT
                    QT = AddStrNums(QT, numStart)
                    prevLp = Lp
                    Lp = AddStrNums(Lp, orgD)
                Loop While GreaterOrEqual(NS, Lp)
                ' Drops one trailing zero to move to the next lower decimal place. The loop ends
                ' after the units place.
                numStart = Left(numStart, Len(numStart) - 1)
                orgD = Left(orgD, Len(orgD) - 1)
            Loop While numStart <> ""
            Rmdr = Val(SubStrNums(NS, prevLp))
        Else
            Qnt = "0"
            Rmdr = Val(NS)
        End If
        Return Qnt
    End Function 'End of DivStr

    ''' <summary>
    ''' Compares by length first and then by characters, which orders numbers correctly only when
    ''' neither has leading zeros. Commas are ignored, and empty counts as "0".
    ''' </summary>
    Private Function Greater(ByRef S1 As String, ByRef S2 As String) As Boolean
        Greater = False
        Dim s11 As String = IIf(S1 <> "", Replace(S1, ",", ""), "0")
        Dim s22 As String = IIf(S2 <> "", Replace(S2, ",", ""), "0")
        Dim n1 As Integer = Len(s11)
        If n1 > Len(s22) Then
            Greater = True
        Else
            If n1 = Len(s22) Then
                If StrComp(s11, s22, vbBinaryCompare) > 0 Then
                    Greater = True
                End If
            End If
        End If
        Return Greater
    End Function

    Private Function GreaterOrEqual(ByRef S1 As String, ByRef S2 As String) As Boolean
        GreaterOrEqual = False
        Dim s11 As String = IIf(S1 <> "", Replace(S1, ",", ""), "0")
        Dim s22 As String = IIf(S2 <> "", Replace(S2, ",", ""), "0")
        Dim n1 As Integer = Len(s11)
        If n1 > Len(s22) Then
            GreaterOrEqual = True
        Else
            If n1 = Len(s22) Then
                If StrComp(s11, s22, vbBinaryCompare) >= 0 Then
                    GreaterOrEqual = True
                End If
            End If
        End If
        Return GreaterOrEqual
    End Function

    Private Function Smaller(ByRef S1 As String, ByRef S2 As String) As Boolean
        Smaller = False
        Dim s11 As String = IIf(S1 <> "", Replace(S1, ",", ""), "0")
        Dim s22 As String = IIf(S2 <> "", Replace(S2, ",", ""), "0")
        Dim n1 As Integer = Len(s11)
        If n1 < Len(s22) Then
            Smaller = True
        Else
            If n1 = Len(s22) Then
                If StrComp(s11, s22, vbBinaryCompare) < 0 Then
                    Smaller = True
                End If
            End If
        End If
        Return Smaller
    End Function

    Private Function SmallerOrEqual(ByRef S1 As String, ByRef S2 As String) As Boolean
        SmallerOrEqual = False
        Dim s11 As String = IIf(S1 <> "", Replace(S1, ",", ""), "0")
        Dim s22 As String = IIf(S2 <> "", Replace(S2, ",", ""), "0")
        Dim n1 As Integer = Len(s11)
        If n1 < Len(s22) Then
            SmallerOrEqual = True
        Else
            If n1 = Len(s22) Then
                If StrComp(s11, s22, vbBinaryCompare) <= 0 Then
                    SmallerOrEqual = True
                End If
            End If
        End If
        Return SmallerOrEqual
    End Function

    Private Function SubStrNums(ByRef N As String, ByRef P As String) As String 'N and P are in Decimal Number format (base 10) ie "0"-"9"
        'Subtraction of 2 Dec Strings of N - P
        Dim s1 As String, s2 As String, s3 As String
        s3 = ""
        s1 = Replace(N, "-", "")
        s2 = Replace(P, "-", "")
        Dim l1 As Long = Len(s1), l2 As Long = Len(s2), ml As Long
        ml = IIf(l1 > l2, l1, l2)
        s1 = New String("0", ml - l1) & s1
        s2 = New String("0", ml - l2) & s2
        Dim ix As Long, ls As Integer, n1 As Integer, n2 As Integer, t1 As Integer
        For ix = ml To 1 Step -1
            n1 = Mid(s1, ix, 1)
            n2 = Mid(s2, ix, 1)
            ' Subtracts digit by digit with borrow. The result keeps the longer operand's length,
            ' leading zeros included. N must not be smaller than P, or the final borrow is lost.
            t1 = n1 - n2 - ls
            If t1 < 0 Then
                t1 = 10 + t1
                ls = 1
            Else
                t1 = t1
                ls = 0
            End If
            s3 = t1 & s3
        Next
        Return s3
    End Function 'End of SubStrNums

    Private Function convertNbrStrToDate(ByRef NS As String) As String
        Dim s1 As String, s2 As String, yy As String
        ' Reads the first eight characters as yyyyMMdd. Hex letters in them make DateSerial fail.
        ' The string the function returns is converted to the Date that ProcessValCode returns.
        yy = Mid(NS, 1, 4)
        s1 = Mid(NS, 5, 2)
        s2 = Mid(NS, 7, 2)
        Return DateSerial(yy, s1, s2)
    End Function 'End of convertNbrStrToDate
End Module
