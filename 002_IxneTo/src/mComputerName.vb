' Turns a computer name into a dashed key of letters and digits, and back again. PackComputerName
' maps each character to its two-digit position in ValidChars and left-pads the digit string with
' "9" to a multiple of 7. It then cuts the string into 7-digit blocks, appends a check digit to
' each, and writes each block in base 16 using Mask as the digit set. Blocks are joined with "M",
' RandomChar filler is mixed in, and dashes split the result into groups of seven.
' UnPackComputerName reverses these steps, dropping dashes, filler and check digits without
' verifying them.
Imports Microsoft.VisualBasic.DateAndTime
Imports VB = Microsoft.VisualBasic
Imports Microsoft
Module mComputerName

    ''' <summary>
    ''' ValidChars holds 78 characters, so real codes run from 00 to 77. The code 88 marks an
    ''' unknown character, and no real code starts with 99, which UnPadString relies on.
    ''' </summary>
    Private Const ValidChars As String = "AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz0123456789!@#$%^&')(.-_{}~"
    ''' <summary>
    ''' Mask supplies the 16 base-16 digits; it contains no RandomChar character and no "M", so
    ''' filler and block separators can be stripped without touching packed digits.
    ''' </summary>
    Private Const Mask As String = "0A1B2C3D4E5F6H7K"
    Private Const RandomChar As String = "8J9L"

    Private ReadOnly Property VC(ByVal i As Integer) As String
        Get
            VC = ""
            If i >= 0 And i < Len(ValidChars) Then VC = Mid(ValidChars, i + 1, 1)
        End Get
    End Property
    ''' <summary>
    ''' Binary comparison keeps case apart, since ValidChars holds both cases; an absent character
    ''' gives -1.
    ''' </summary>
    Private ReadOnly Property VC_I(ByVal C As String) As Integer
        Get
            VC_I = InStr(1, ValidChars, Left(C, 1), CompareMethod.Binary) - 1
        End Get
    End Property
    Private ReadOnly Property RC_M(ByVal i As Integer) As String
        Get
            RC_M = ""
            If i >= 0 And i <= Len(RandomChar) - 1 Then RC_M = Mid(RandomChar, (i Mod (Len(RandomChar) - 1)) + 1, 1)
        End Get
    End Property
    Private ReadOnly Property RC(ByVal i As Integer) As String
        Get
            RC = ""
            If i >= 0 And i < Len(RandomChar) Then RC = Mid(RandomChar, i + 1, 1)
        End Get
    End Property
    Private ReadOnly Property RC_I(ByVal C As String) As Integer
        Get
            RC_I = InStr(1, RandomChar, Left(C, 1), CompareMethod.Binary) - 1
        End Get
    End Property
    Private ReadOnly Property M(ByVal i As Integer) As String
        Get
            M = ""
            If i >= 0 And i < Len(Mask) Then M = Mid(Mask, i + 1, 1)
        End Get
    End Property
    ''' <summary>
    ''' Text comparison ignores case, so a key typed in lowercase still decodes.
    ''' </summary>
    Private ReadOnly Property M_I(ByVal C As String) As Integer
        Get
            M_I = InStr(1, Mask, Left(C, 1), CompareMethod.Text) - 1
        End Get
    End Property
    Public ReadOnly Property CompName() As String
        Get
            Return My.Computer.Name
        End Get
    End Property
    Private Function ConvCompNameToNumString(ByRef fCN As String) As String

        Dim s As String
        Dim i As Long
        Dim N As String

        ConvCompNameToNumString = ""
        For i = 1 To Len(fCN)
            ' A character missing from ValidChars gives -1, which formats as "-01"; its leading
            ' minus turns it into the 88 marker.
            N = Format(VC_I(Mid(fCN, i, 1)), "00")
            ConvCompNameToNumString = ConvCompNameToNumString & VB.IIf(Left(N, 1) <> "-", N, "88")
        Next i
    End Function
    Private Function ConvNumStringToCompName(ByRef fNS As String) As String

        Dim N As String
        Dim i As Long
        Dim p As String

        ConvNumStringToCompName = ""
        For i = 1 To Len(fNS) Step 2
            p = Mid(fNS, i, 2)
            If p <> "88" Then
                N = VC(Val(p))
            Else
                ' The 88 marker decodes to "?", so unsupported characters do not survive a round
                ' trip.
                N = "?"
            End If
            ConvNumStringToCompName = ConvNumStringToCompName & N
        Next i
    End Function
    Private Function PadString(ByRef s As String, ByRef PM As Integer, ByRef PC As String) As String
        Dim pr As Integer

        ' Pads on the left, e.g. "0001" with PM 7 gets "999" in front, giving "9990001".
        pr = Len(s) Mod PM
        PadString = VB.IIf(pr > 0, New String(CChar(PC), PM - pr), "") & s
    End Function
    Private Function UnPadString(ByRef s As String, ByRef PC As String) As String

        UnPadString = s
        ' Each character yields two digits, so an odd length means an odd pad count; dropping one
        ' 9 leaves pairs of 9s, e.g. "9990001" becomes "990001" and then "0001".
        If Len(UnPadString) Mod 2 = 1 Then UnPadString = Mid(UnPadString, 2)
        Do While Left(UnPadString, 2) = PC & PC
            UnPadString = Mid(UnPadString, 3)
        Loop

    End Function
    ''' <summary>
    ''' The last piece can be shorter than L; the caller here passes a string already padded to a
    ''' multiple of L.
    ''' </summary>
    Private Function SplitStringOnLen(ByRef s As String, ByRef L As Long) As String()
        Dim p() As String
        Dim ct As Long
        Dim i As Long

        ReDim p(0)

        ct = 0
        For i = 1 To Len(s) Step L
            ReDim Preserve p(ct)
            p(ct) = Mid(s, i, L)
            ct = ct + 1
        Next i

        Return p
    End Function
    Private Function AddCheckSumsToNSA(ByRef NS() As String) As String()
        Dim idx As Long
        Dim arr() As String

        ReDim arr(UBound(NS))
        For idx = 0 To UBound(arr)
            arr(idx) = AddCheckSumToNS(NS(idx))
        Next idx
        AddCheckSumsToNSA = arr

    End Function
    Private Function RemoveCheckSumFromNSA(ByRef NS() As String) As String()
        Dim idx As Long
        Dim arr() As String

        ReDim arr(UBound(NS))
        For idx = 0 To UBound(arr)
            arr(idx) = RemoveCheckSumFromNS(NS(idx))
        Next idx
        RemoveCheckSumFromNSA = arr

    End Function
    Private Function AddCheckSumToNS(ByRef NS As String) As String
        Dim csm As Long
        Dim i As Long
        Dim p As Long
        Dim w As Long

        csm = 0

        For i = 1 To Len(NS)
            ' Weights cycle from 9 down to 1. For "9990001" the sum is 81+72+63+3 = 219, and 219
            ' mod 9 + 1 = 4, giving "99900014".
            w = 9 - ((i - 1) Mod 9)
            csm = csm + (Val(Mid(NS, i, 1)) * w)
        Next i
        ' Adding 1 keeps the digit in 1..9, so a block's value is never zero and Pack never
        ' returns an empty string.
        csm = (csm Mod 9) + 1
        AddCheckSumToNS = NS & csm
    End Function
    Private Function RemoveCheckSumFromNS(ByRef NS As String) As String
        ' Drops the final character, the check digit, without checking it.
        RemoveCheckSumFromNS = Left(NS, Len(NS) - 1)
    End Function
    Private Function PackArrs(ByRef Arr() As String, Optional ByRef mL As Long = 0) As String()
        Dim idx As Long
        Dim arr2() As String
        ReDim arr2(UBound(Arr))
        For idx = 0 To UBound(arr2)
            arr2(idx) = Pack(Arr(idx), mL)
        Next idx
        PackArrs = arr2
    End Function
    Private Function UnPackArrs(ByRef Arr() As String, Optional ByRef mL As Long = 0) As String()
        Dim idx As Long
        Dim arr2() As String
        ReDim arr2(UBound(Arr))
        For idx = 0 To UBound(arr2)
            arr2(idx) = UnPack(Arr(idx), mL)
        Next idx
        UnPackArrs = arr2
    End Function
    ''' <summary>
    ''' Repeated division by 16 yields digits from the least significant end, each prepended as its
    ''' Mask character; 99900014 becomes "CK2C537". With mL at 0, leading zeros of the block vanish,
    ''' and UnPack restores them.
    ''' </summary>
    Private Function Pack(ByRef N As String, Optional ByRef mL As Long = 0) As String
        Dim d As Integer
        Dim i As Integer
        Dim cv As Long

        Pack = ""
        cv = CLng(N)

        Do While cv > 0
            d = cv Mod 16
            cv = Fix(cv / 16)
            Pack = M(d) & Pack
        Loop

        If Len(Pack) < mL Then Pack = New String("0"c, mL - Len(Pack)) & Pack
    End Function
    Private Function UnPack(ByRef N As String, Optional ByRef mL As Long = 0) As String
        Dim i As Integer
        Dim cv As Long

        For i = 1 To Len(N)
            cv = cv * 16 + M_I(Mid(N, i, 1))
        Next i
        UnPack = cv
        ' The caller passes mL 8, which restores the leading zeros of the original 8-digit block
        ' before the check digit is removed.
        If Len(UnPack) < mL Then UnPack = New String("0"c, mL - Len(UnPack)) & UnPack

    End Function

    ''' <summary>
    ''' When the length is not a multiple of MP, the string is split into md = MP minus the
    ''' remainder parts, and each part gets one RandomChar appended in reverse index order. A
    ''' 10-character string is split into 4 parts ending in "L", "9", "J" and "8".
    ''' </summary>
    Private Function PadPackedString(ByRef N As String, ByRef MP As Integer) As String
        Dim s() As String
        Dim k As Integer
        Dim lk As Integer
        Dim md As Integer

        PadPackedString = ""
        lk = Len(N)
        md = lk Mod MP
        If md > 0 Then
            md = MP - md
            s = SplitStringIntoEqualParts(N, md)
            For k = 1 To md
                s(k - 1) = s(k - 1) & RC(md - k)
            Next k
            PadPackedString = VB.Join(s, "")
        Else
            PadPackedString = N
        End If

    End Function
    Private Function SplitStringIntoEqualParts(ByRef s As String, ByRef p As Integer) As String()
        Dim vSplits(p - 1) As String
        Dim L() As Integer
        Dim ct As Integer
        Dim i As Integer
        Dim ln As Integer
        Dim cp As Integer
        Dim rcnt As Integer

        ln = Len(s)
        ReDim L(p - 1)
        For i = 0 To p - 1
            L(i) = ln \ p
            ct = ct + L(i)
        Next i

        rcnt = ln - ct

        ' Leftover characters go one each to the last parts, so 10 characters in 4 parts gives
        ' lengths 2, 2, 3, 3.
        For i = rcnt To 1 Step -1
            cp = (p - 1) - ((rcnt - i) Mod p)
            L(cp) = L(cp) + 1
        Next i

        cp = 1
        For i = 0 To p - 1
            vSplits(i) = Mid(s, cp, L(i))
            cp = cp + L(i)
        Next i

        SplitStringIntoEqualParts = vSplits
    End Function
    Private Function InsertDashes(ByRef s As String, ByRef N As Integer)
        Dim i As Integer
        Dim res As String = ""

        For i = 1 To Len(s) Step N
            ' Joins N-character groups with "-" and puts no dash before the first group.
            res = res & VB.IIf(res <> "", "-", "") & Mid(s, i, N)
        Next i
        InsertDashes = res
    End Function
    Private Function RemoveChars(ByRef s As String, ByRef C As String) As String
        Dim i As Long

        RemoveChars = s
        For i = 1 To Len(C)
            ' Text comparison removes both cases of each listed character.
            RemoveChars = Replace(RemoveChars, Mid(C, i, 1), "", 1, -1, CompareMethod.Text)
        Next i
    End Function


    Public Function PackComputerName(Optional ByRef fNm As String = "") As String
        Dim s As String
        Dim s2 As String
        Dim one As String
        Dim one2 As String
        Dim a() As String
        Dim a2() As String

        s = fNm
        ' An omitted or empty name falls back to the machine name.
        If s = "" Then s = CompName
        s = ConvCompNameToNumString(s)
        s2 = PadString(s, 7, "9")
        a = SplitStringOnLen(s2, 7)
        a2 = AddCheckSumsToNSA(a)
        ' The "M" separator is needed because packed blocks vary in length.
        one = VB.Join(PackArrs(a2), "M")
        one2 = PadPackedString(one, 7)
        PackComputerName = InsertDashes(one2, 7)

    End Function
    Public Function UnPackComputerName(ByRef Pck As String) As String
        Dim s As String
        Dim s2 As String
        Dim a() As String
        Dim a2() As String

        s = Replace(Pck, "-", "")

        ' Filler is removed before splitting so it never ends up inside a block's value.
        a = Split(RemoveChars(s, RandomChar), "M")
        a2 = UnPackArrs(a, 8)
        s = VB.Join(RemoveCheckSumFromNSA(a2), "")
        s2 = UnPadString(s, "9")
        UnPackComputerName = ConvNumStringToCompName(s2)
    End Function


End Module
