''' <summary>
''' FormatD and FormatXD turn a date or date string into "dd/MM/yyyy" or "yyyy-MM-dd", and FormatC
''' turns a number into "#,##0.00", for example 1234.5 to "1,234.50". The string overloads return ""
''' for empty or Nothing input. Otherwise they parse with the culture-dependent CDate or CDec, which
''' throws on unparseable text, then pass the result to the typed overload.
''' </summary>
Friend Module convertors
    Public Function FormatD(D As String) As String
        If D <> "" Then
            Return FormatD(CDate(D))
        Else
            Return ""
        End If

    End Function

    Public Function FormatXD(D As String) As String
        If D <> "" Then
            Return FormatXD(CDate(D))
        Else
            Return ""
        End If

    End Function
    Public Function FormatXD(D As DateTime) As String
        Return Format(D, "yyyy-MM-dd")
    End Function
    Public Function FormatD(D As DateTime) As String
        Return Format(D, "dd/MM/yyyy")
    End Function
    Public Function FormatC(D As String) As String
        If D <> "" Then
            Return FormatC(CDec(D))
        Else
            Return ""
        End If

    End Function
    Public Function FormatC(D As Decimal) As String
        Return Format(D, "#,##0.00")
    End Function

End Module
