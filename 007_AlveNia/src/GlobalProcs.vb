Public Module GlobalProcs

    ''' <summary>
    ''' Counts the qualifying days from SD to ED into QD. The caller's form supplies the count.
    ''' </summary>
    Public Delegate Sub CalcNoQD(SD As Date, ED As Date, ByRef QD As Integer)

    ''' <summary>
    ''' Any text CLng rejects, including empty or non-numeric input, yields 0 instead of an
    ''' exception.
    ''' </summary>
    Public Function CLongS(ByVal S As String) As Long
        Try
            CLongS = CLng(S)
        Catch excep As System.Exception
            CLongS = 0
        End Try
    End Function

    ''' <summary>
    ''' Any text CInt rejects, including empty, non-numeric or out-of-range input, yields 0 instead
    ''' of an exception.
    ''' </summary>
    Public Function CIntS(ByVal S As String) As Integer
        Try
            CIntS = CInt(S)
        Catch excep As System.Exception
            CIntS = 0
        End Try
    End Function

    ''' <summary>
    ''' True when AllDates is set, or when Dt is a date within FromDate to ToDate (both inclusive).
    ''' A bound left blank does not limit the range.
    ''' </summary>
    Friend Function IsInDateRange(ByVal Dt As String, ByVal AllDates As Boolean, ByVal FromDate As String, ByVal ToDate As String) As Boolean
        If AllDates Then Return True
        If Not IsDate(Dt) Then Return False
        If IsDate(FromDate) AndAlso CDate(Dt) < CDate(FromDate) Then Return False
        If IsDate(ToDate) AndAlso CDate(Dt) > CDate(ToDate) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Raises the message as an error, for the caller's handler to report.
    ''' </summary>
    Friend Sub HandleErr(ByVal Msg As String)
        Throw New Exception(Msg)
    End Sub

    ''' <summary>
    ''' The separator goes in only when both parts are non-empty, e.g. ("a", "", ", ") gives "a".
    ''' </summary>
    Friend Function AddStrings(ByVal S1 As String, ByVal S2 As String, ByVal Sep As String) As String
        If S1 = "" Or S2 = "" Then
            AddStrings = S1 & S2
        Else
            AddStrings = S1 & Sep & S2
        End If
    End Function

End Module
