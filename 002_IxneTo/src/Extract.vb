''' <summary>
''' Strips dashes, then passes UnPackDate five characters from position 11 of LN plus FLN's
''' remainder after LN's length, shortened by SN's length beyond twenty.
''' </summary>
Public Module Extract
    Public Function ExtractNTD(ByRef LN As String, ByRef FLN As String, ByRef SN As String) As Date
        Dim sch As String = Replace(LN, "-", "")
        Dim fsch As String = Replace(FLN, "-", "")
        Dim ssch As String = Replace(SN, "-", "")
        fsch = Mid(fsch, Len(sch) + 1)
        Dim C As String = Mid(sch, 11, 5)
        Dim xtp As String = Mid(ssch, 21)
        Dim schnd As String = Mid(fsch, 1, Len(fsch) - Len(xtp))
        ExtractNTD = UnPackDate(C,
                    schnd)
    End Function
End Module
