Imports VELROLIXSubmissions

Public Class ArchiveTests
    ' The start archives the records of earlier tax years and keeps this year's.
    <Fact>
    Public Sub ArchiveMovesEarlierTaxYearsOut()
        ' A fresh folder named by a GUID keeps the records apart from other runs.
        Dim Dir As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)
        Directory.CreateDirectory(Dir)
        ' The tax year starts on 6 April; before that date in the calendar year, the current tax
        ' year began the previous April.
        Dim TYStart As New Date(Today.Year, 4, 6)
        If Today < TYStart Then TYStart = TYStart.AddYears(-1)
        ' Fields are tab-separated: time, type, ID, status, a flag, then the file. The first
        ' record falls the day before the tax year starts, and the second on its first day.
        File.WriteAllLines(Path.Combine(Dir, "AutoSubmissions.txt"), {
            TYStart.AddDays(-1).ToString("yyyy-MM-dd") & " 10:00:00" & vbTab & "FPS" & vbTab & "OLD1" & vbTab & "OK" & vbTab & "1" & vbTab & "a.xml",
            TYStart.ToString("yyyy-MM-dd") & " 09:00:00" & vbTab & "EPS" & vbTab & "NEW1" & vbTab & "OK" & vbTab & "0" & vbTab & "b.xml"})
        Dim DA As New cDataAccess(Dir)
        ' Marking NEW1 changes its flag from "0" to "1", which the kept record must still show
        ' after archiving.
        DA.SetSubToServer("NEW1")
        SubmissionRecs.ArchiveSubmissions("SOFTWARE\Test", Dir)
        Dim Kept = DA.Records()
        Assert.Single(Kept)
        Assert.Equal("NEW1", Kept(0)(2))
        Assert.Equal("1", Kept(0)(4))
        Assert.Contains("OLD1", File.ReadAllText(Path.Combine(Dir, "AutoSubmissions Archive.txt")))
        Directory.Delete(Dir, True)
    End Sub
End Class
