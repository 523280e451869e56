' Converts between text and typed values for display and storage. Strings are parsed into numbers,
' dates or booleans and then rendered with fixed patterns. Numeric helpers share one parsing path:
' CDecS strips commas and parses with Val. The formatters then differ mainly in their pattern and
' in whether an empty input stays empty.
Imports Microsoft.VisualBasic

Public Module Converters

    ''' <summary>
    ''' The check ignores case: "1", "true", "yes", "t" or "y" give True, and any other text,
    ''' including an empty string, leaves the preset False.
    ''' </summary>
    Function SToB(ByRef S As String) As Boolean
        Dim V1 As String
        SToB = False
        V1 = UCase(S)
        If V1 = "1" OrElse V1 = "TRUE" OrElse V1 = "YES" OrElse V1 = "T" OrElse V1 = "Y" Then
            Return True
        End If
    End Function

    Function CDecS(ByVal S As String) As Decimal
        ' Commas are removed so grouped input parses whole. Val reads only the leading numeric
        ' part, so "1,234.5" gives 1234.5, "12abc" gives 12 and non-numeric text gives 0.
        Return Val(Replace(S, ",", ""))
    End Function

    Function CDecI(ByVal S As String) As Integer
        ' The Double from Val is narrowed to Integer with halves rounded to even, so "2.5" becomes
        ' 2 and "3.5" becomes 4.
        Return Val(Replace(S, ",", ""))
    End Function

    Function CSDec(ByVal S As String) As String
        ' Empty input stays empty here, whereas CFSDec has no such check.
        If S <> "" Then
            Return FormatC(CDecS(S))
        Else : Return ""
        End If
    End Function

    Function CRSDec(ByVal S As String) As String
        If S <> "" Then
            Return Format(CDecS(S), "0.00")
        Else : Return ""
        End If
    End Function

    Function CFSDec5(ByVal S As String) As String
        Return FormatC5(CDecS(S))
    End Function

    Function FormatC5(ByVal D As Decimal) As String
        Return Format(D, "#,##0.00000")
    End Function

    Function CFSDec4(ByVal S As String) As String
        Return FormatC4(CDecS(S))
    End Function

    Function FormatC4(ByVal D As Decimal) As String
        Return Format(D, "#,##0.0000")
    End Function

    Function FormatC4(ByVal D As String) As String
        If D <> "" Then
            Return Format(CDecS(D), "#,##0.0000")
        Else : Return ""
        End If
    End Function

    Function CFSDec(ByVal S As String) As String
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        ' Val of an empty string is 0, so "" renders as "0.00", and "1234.5" renders as
        ' "1,234.50".
        Return FormatC(CDecS(S))
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function
    Function CFSDecN(ByVal S As String) As String
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        Return FormatN(CDecS(S))
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function

    Function FormatN(ByVal D As Decimal) As String
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        ' Rounds to at most two decimals, so 3.456 gives "3.46" and 2.5 gives "2.5".
        FormatN = Format(D, "0.##")
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        If Right(FormatN, 1) = "." Then FormatN = Mid(FormatN, 1, Len(FormatN) - 1)
    End Function

    Function FormatC(ByVal D As Decimal) As String
        Return Format(D, "#,##0.00")
    End Function

    Function FormatC2(ByVal D As Decimal) As String
        Return Format(D, "0.00")
    End Function

    Function FormatC(ByVal D As String) As String
        If D <> "" Then
            ' The value goes through CFSDec, so the string is re-parsed by Val and any commas in
            ' it are ignored.
            Return CFSDec(D)
        Else : Return ""
        End If
    End Function

    Function FormatD(ByVal D As String) As String
        If D <> "" Then
            ' CDate parses with the current culture and throws on text it cannot read as a date.
            Return FormatD(CDate(D))
        Else : Return ""
        End If
    End Function

    Function FormatD(ByVal D As Date) As String
        Return Format(D, "dd/MM/yyyy")
    End Function

    Function FormatI(ByVal I As String) As String
        If I <> "" Then
            ' CInt throws on non-numeric text, rather than yielding 0 as the Val-based helpers do.
            Return FormatI(CInt(I))
        Else : Return ""
        End If
    End Function

    Function FormatI(ByVal I As Integer) As String
        Return Format(I, "0")
    End Function

    Function toDBDt(ByVal D As String) As String
        If D <> "" Then
            ' Putting the year first makes stored date strings sort in date order.
            Return Format(CDate(D), "yyyy-MM-dd")
        Else : Return ""
        End If
    End Function

End Module
