''' <summary>
''' Shared helpers: typed choice functions, numeric conversions that tolerate thousands separators,
''' number and date formatters, and tax-year arithmetic for a year starting on 6 April. The numeric
''' conversions strip commas and go through Val, so unreadable text becomes 0 instead of raising an
''' error; the date conversions rely on CDate. CalcPerNoOld turns a pay period code into a month or
''' week number via CalcMonthNo or CalcWeekNo, and the week count is measured from
''' GetTaxYrStartDate.
''' </summary>
Public Module GlobalProcs
    ''' <summary>
    ''' Typed alternatives to the library IIf; as with any function arguments, both values are
    ''' evaluated before the choice is made.
    ''' </summary>
    Public Function IIf(B As Boolean, S1 As String, S2 As String) As String
        If B Then Return S1 Else Return S2
    End Function
    Public Function IIf(B As Boolean, S1 As Decimal, S2 As Decimal) As Decimal
        If B Then Return S1 Else Return S2
    End Function

    ''' <summary>
    ''' Matching ignores case, and only the listed spellings give True, so "", "N" and "0" all give
    ''' False.
    ''' </summary>
    Function SToB(ByRef S As String) As Boolean
        Dim Ans As Boolean = False
        Select Case UCase(S)
            Case "1", "TRUE", "YES", "T", "Y", "X"
                Ans = True
        End Select
        Return Ans
    End Function

    ''' <summary>
    ''' Joins only when both parts have text: "a", "b", ", " gives "a, b"; an empty S1 gives "b"; an
    ''' empty S2 leaves S1 unchanged.
    ''' </summary>
    Public Sub AddString(ByRef S1 As String, S2 As String, S As String)
        If S2 <> "" Then
            If S1 <> "" Then
                S1 += S + S2
            Else
                S1 = S2
            End If
        End If
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Function AddVString(ByRef S1 As String, S2 As String) As String
        ' Only when both have text is the result a sum, and then it is "0.00" text without
        ' separators: "1,200.5" and "3" give "1203.50". Otherwise the non-empty argument comes
        ' back unchanged.
        If S1 <> "" And S2 <> "" Then
            Return FormatC2(CDecS(S1) + CDecS(S2))
        ElseIf S1 <> "" Then
            Return S1
        Else
            Return S2
        End If
    End Function
#Region "C-functions"
    Public Function CDateS(S As String) As Date
        Try
            Return CDate(S)
        Catch ex As Exception
            ' Nothing for a Date is Date.MinValue, so callers get that value rather than an
            ' exception.
            Return Nothing
        End Try
    End Function
    Public Function CDecS(S As String, N As Int16) As Decimal
        ' Math.Round sends halves to the even digit, so "2.345" with N = 2 gives 2.34.
        Return Math.Round(CDec(Val(Replace(S, ",", "", , , vbBinaryCompare))), N)
    End Function
    Public Function CDecS(S As String) As Decimal
        Return CDec((Val(Replace(S, ",", "", , , vbBinaryCompare))))
    End Function
    Public Function CDecL(S As String) As Long
        ' CLng also rounds halves to even, so "2.5" gives 2 and "3.5" gives 4.
        Return CLng(Val(Replace(S, ",", "", , , vbBinaryCompare)))
    End Function
    Function CDecI(S As String) As Integer
        Return CInt(Val(Replace(S, ",", "", , , vbBinaryCompare)))
    End Function
    Function CFSDec(S As String) As String
        Return FormatC(CDecS(S))
    End Function

#End Region
#Region "formatters"
    ''' <summary>
    ''' DP = 2 builds the pattern "0.00", and DP of 0 or less builds "0". Empty input gives empty
    ''' text rather than zero.
    ''' </summary>
    Public Function FormatN(V As String, DP As Integer) As String
        If V <> "" Then
            Dim TS As String = "0"
            If DP > 0 Then
                TS += "." & New String("0"c, DP)
            End If
            Return Format(CDecS(V), TS)
        Else
            Return ""
        End If
    End Function

    Public Function FormatN(V As Decimal, DP As Integer) As String
        Dim TS As String = "0"
        If DP > 0 Then
            TS += "." & New String("0"c, DP)
        End If
        Return Format(V, TS)
    End Function
    Public Function FormatXD(D As Date) As String
        Return Format(D, "yyyy-MM-dd")
    End Function
    Public Function FormatXD(D As String) As String
        If D <> "" Then
            ' CDate throws on text it cannot parse; only empty text is handled here.
            Return FormatXD(CDate(D))
        Else
            Return ""
        End If
    End Function

    Public Function FormatD(D As String) As String
        If D <> "" Then
            Return Format(CDate(D), "dd/MM/yyyy")
        Else
            Return ""
        End If
    End Function
    Public Function FormatC(D As String) As String
        If D <> "" Then
            Return Format(CDecS(D), "#,##0.00")
        Else
            Return ""
        End If
    End Function
    Public Function FormatC(D As Decimal) As String
        Return Format(D, "#,##0.00")
    End Function

    Public Function FormatC2(D As Decimal) As String
        Return Format(D, "0.00")
    End Function
    Public Function FormatC2(D As String) As String
        Return FormatC2(CDecS(D))
    End Function
    Public Function FormatC4(D As String) As String
        If D <> "" Then
            Return Format(CDecS(D), "#,##0.0000")
        Else
            Return ""
        End If
    End Function
    Public Function FormatC5(D As String) As String
        If D <> "" Then
            Return Format(CDecS(D), "#,##0.00000")
        Else
            Return ""
        End If
    End Function
#End Region
    Public Function CalcPerNoOld(PP As String, Dt As Date) As Integer
        If PP <> "MA" Then
            Dim T As String = Mid(PP, 1, 1)
            Dim N As Integer = CInt(Val(Mid(PP, 2, 1)))
            If N = 0 Then N = 1
            If T = "I" Then T = "W"
            If T = "M" Then Return CalcMonthNo(Dt, N) Else Return CalcWeekNo(Dt, N)
        Else
            Return 12
        End If
    End Function

    ''' <summary>
    ''' Tax months run from the 6th. On 10 May, N is 5 - 3 = 2; on 3 January, 1 - 4 = -3 wraps to 9.
    ''' N is then rounded up to a multiple of P, so P = 3 turns 2 into 3.
    ''' </summary>
    Public Function CalcMonthNo(Dt As Date, P As Integer) As Integer
        Dim N As Integer
        Dim TD As Date = GetTaxYrStartDate(Dt)
        N = Dt.Month
        If Dt.Day < 6 Then
            N = N - 4
        Else
            N = N - 3
        End If
        If N < 1 Then N += 12
        N = P * ((N + P - 1) \ P)
        Return N
    End Function
    Public Function CalcWeekNo(Dt As Date, P As Integer) As Integer
        Dim TD As Date = GetTaxYrStartDate(Dt)
        ' Counts from 1: 6 to 12 April is week 1 and 13 April starts week 2. Rounding up to P
        ' works as in CalcMonthNo.
        Dim N As Integer = (CInt(DateDiff(DateInterval.Day, TD, Dt, FirstDayOfWeek.Sunday)) + 7) \ 7
        N = P * ((N + P - 1) \ P)
        Return N
    End Function
    ''' <summary>
    ''' SD becomes the latest 6 April not after Dt, and ED the earliest 5 April not before it.
    ''' </summary>
    Public Sub GetTaxYrDate(Dt As Date, ByRef SD As Date, ByRef ED As Date)
        SD = New Date(Dt.Year, 4, 6)
        ED = New Date(Dt.Year, 4, 5)
        If SD > Dt Then SD = SD.AddYears(-1)
        If ED < Dt Then ED = ED.AddYears(1)
    End Sub

    ''' <summary>
    ''' Nothing gives False. An empty array, or one whose items are all empty or Nothing, gives
    ''' True, because Nothing compares equal to "".
    ''' </summary>
    Public Function BlankStringArr(S() As String) As Boolean
        Dim RV As Boolean
        If S IsNot Nothing Then
            Dim X As String() = Array.FindAll(S, AddressOf FindNonBlank)
            RV = (X.Length = 0)
        End If
        Return RV
    End Function

    Public Function FindNonBlank(S As String) As Boolean
        Return (S <> "")
    End Function

    Public Function GetTaxYrStartDate(Dt As Date) As Date
        Dim RV As New Date(Dt.Year, 4, 6)
        If RV > Dt Then RV = RV.AddYears(-1)
        Return RV
    End Function

    Public Function GetTaxYrEndDate(Dt As Date) As Date
        Dim RV As New Date(Dt.Year, 4, 5)
        If RV < Dt Then RV = RV.AddYears(1)
        Return RV
    End Function


End Module
