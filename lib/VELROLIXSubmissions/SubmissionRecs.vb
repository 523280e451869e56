''' <summary>
''' Keeps the submission records file to the current tax year: called at every start.
''' </summary>
Public Class SubmissionRecs
    ''' <summary>
    ''' Moves the records dated before the start of the current tax year (6 April) out of
    ''' AutoSubmissions.txt into "AutoSubmissions Archive.txt" beside it. RegPath, the program's
    ''' registry key, is not needed for this.
    ''' </summary>
    Public Shared Sub ArchiveSubmissions(ByVal RegPath As String, ByVal AppDataPath As String)
        Dim DA As New cDataAccess(AppDataPath)
        Dim TYStart As New Date(Today.Year, 4, 6)
        If Today < TYStart Then TYStart = TYStart.AddYears(-1)
        Dim Keep As New List(Of String), Old As New List(Of String)
        Dim D As Date
        For Each R As String() In DA.Records()
            If Date.TryParseExact(R(0), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, D) AndAlso D < TYStart Then
                Old.Add(String.Join(vbTab, R))
            Else
                Keep.Add(String.Join(vbTab, R))
            End If
        Next
        If Old.Count = 0 Then Exit Sub
        File.AppendAllLines(Path.Combine(AppDataPath, "AutoSubmissions Archive.txt"), Old)
        File.WriteAllLines(DA.RecordsFile, Keep)
    End Sub
End Class
