''' <summary>
''' Converts user-entered numeric or date strings into numbers, display text and yyyy-MM-dd text.
''' Every string-to-number path strips commas and then goes through Val, so "1,234.50" becomes
''' 1234.5 and non-numeric text becomes 0 instead of raising an error. The String overloads reuse
''' the Decimal, Integer or Date overloads. Several return an empty string for empty input, while
''' CFSDec, CFSDec4 and CFSDec5 format empty input as zero.
''' </summary>
Public Module Converters
    ''' <summary>
    ''' Val reads only the leading numeric part, so "12.5abc" gives 12.5 and "" gives 0. Its Double
    ''' result is converted implicitly to Decimal.
    ''' </summary>
    Public Function CDecS(ByVal S As String) As Decimal
        Return Val(Replace(S, ",", ""))
    End Function
    ''' <summary>
    ''' The Double from Val is converted implicitly to Integer, so fractions are rounded ("1,234.7"
    ''' gives 1235), and values outside Integer range raise an overflow.
    ''' </summary>
    Public Function CDecI(ByVal S As String) As Integer
        Return Val(Replace(S, ",", ""))
    End Function
    Public Function CDecL(ByVal S As String) As Int64
        Return Val(Replace(S, ",", ""))
    End Function
    Public Function CSDec(ByVal S As String) As String
        If S <> "" Then
            Return FormatC(CDecS(S))
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Two decimals with no thousands separators, for example "1,234.5" gives "1234.50".
    ''' </summary>
    Public Function CRSDec(ByVal S As String) As String
        If S <> "" Then
            Return Format(CDecS(S), "0.00")
        Else
            Return ""
        End If
    End Function
    Public Function CFSDec5(ByVal S As String) As String
        Return FormatC5(CDecS(S))
    End Function
    Public Function FormatC5(ByVal D As Decimal) As String
        Return Format(D, "#,##0.00000")
    End Function
    Public Function CFSDec4(ByVal S As String) As String
        Return FormatC4(CDecS(S))
    End Function
    Public Function FormatC4(ByVal D As Decimal) As String
        Return Format(D, "#,##0.0000")
    End Function
    Public Function FormatC4(ByVal D As String) As String
        If D <> "" Then
            Return Format(CDecS(D), "#,##0.0000")
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Keeps up to four decimals and drops trailing zeros, so 2.50 gives "2.5" and 3.14159 gives
    ''' "3.1416". The EndsWith step removes any bare trailing point.
    ''' </summary>
    Public Function FormatCP(ByVal D As Decimal) As String
        Dim R As String = Format(D, "0.####")
        If R.EndsWith(".") Then R = Mid(R, 1, R.Length - 1)
        Return R
    End Function
    Public Function FormatCP(ByVal D As String) As String
        If D <> "" Then
            Return FormatCP(CDecS(D))
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same as FormatCP but with thousands separators, so 12345.6 gives "12,345.6".
    ''' </summary>
    Public Function FormatCPs(ByVal D As Decimal) As String
        Dim R As String = Format(D, "#,##0.####")
        If R.EndsWith(".") Then R = Mid(R, 1, R.Length - 1)
        Return R
    End Function
    Public Function FormatCPs(ByVal D As String) As String
        If D <> "" Then
            Return FormatCPs(CDecS(D))
        Else
            Return ""
        End If
    End Function
    Public Function CFSDec(ByVal S As String) As String
        Return FormatC(CDecS(S))
    End Function
    Public Function FormatC(ByVal D As Decimal) As String
        Return Format(D, "#,##0.00")
    End Function
    Public Function FormatC2(ByVal D As Decimal) As String
        Return Format(D, "0.00")
    End Function
    ''' <summary>
    ''' Truncate drops the pence toward zero before formatting, so "1,234.99" gives "1234.00" and
    ''' "-5.7" gives "-5.00".
    ''' </summary>
    Public Function FormatC2RemovePence(ByVal D As String) As String
        If D <> "" Then
            Return FormatC2(Decimal.Truncate(CDecS(D)))
        Else
            Return ""
        End If
    End Function
    Public Function FormatC2(ByVal D As String) As String
        If D <> "" Then
            Return FormatC2(CDecS(D))
        Else
            Return ""
        End If
    End Function
    Public Function FormatC(ByVal D As String) As String
        If D <> "" Then
            Return CFSDec(D)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same truncation but keeps separators, so "1,234.99" gives "1,234.00".
    ''' </summary>
    Public Function FormatCRemovePence(ByVal D As String) As String
        If D <> "" Then
            Return FormatC(Decimal.Truncate(CDecS(D)))
        Else
            Return ""
        End If
    End Function
    Public Function FormatD(ByVal D As String) As String
        If D <> "" Then
            ' CDate parses by current culture rules and throws on unparseable text, unlike toDBDt,
            ' which returns an empty string.
            Return FormatD(CDate(D))
        Else
            Return ""
        End If
    End Function
    Public Function FormatD(ByVal D As Date) As String
        Return Format(D, "dd/MM/yyyy")
    End Function
    Public Function FormatI(ByVal I As String) As String
        If I <> "" Then
            ' This path skips Val, so CInt rounds fractional text and throws on non-numeric text.
            Return FormatI(CInt(I))
        Else
            Return ""
        End If
    End Function
    Public Function FormatI(ByVal I As Integer) As String
        Return Format(I, "0")
    End Function

    ''' <summary>
    ''' Convert a date form dd/MM/yyyy to DB format yyyy-MM-dd
    ''' </summary>
    Public Function toDBDt(ByVal D As Date) As String
        Return Format(D, "yyyy-MM-dd")
    End Function
    Public Function toDBDt(ByVal D As String) As String
        ' IsDate guards CDate, so invalid text yields an empty string rather than an exception.
        If (D <> "") AndAlso (IsDate(D)) Then
            Return Format(CDate(D), "yyyy-MM-dd")
        Else
            Return ""
        End If
    End Function
End Module
