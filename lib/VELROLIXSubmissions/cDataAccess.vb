''' <summary>
''' The local record of the submissions made on this machine: one line a submission in
''' AutoSubmissions.txt under the data folder, tab separated as Date, Type, CorrID, Status, Sent,
''' File. Sent is "1" once the usage statistics for it have reached the statistics server.
''' </summary>
Public Class cDataAccess
    Public Const RecordsFileName As String = "AutoSubmissions.txt"
    Private m_File As String

    Public Sub New(ByVal AppDataPath As String)
        m_File = Path.Combine(AppDataPath, RecordsFileName)
    End Sub

    Public ReadOnly Property RecordsFile As String
        Get
            Return m_File
        End Get
    End Property

    ''' <summary>
    ''' Each record as its six fields, oldest first.
    ''' </summary>
    Public Function Records() As List(Of String())
        Dim L As New List(Of String())
        If File.Exists(m_File) Then
            For Each Ln As String In File.ReadAllLines(m_File)
                If Ln.Trim <> "" Then L.Add((Ln & vbTab & vbTab & vbTab & vbTab & vbTab).Split(vbTab).Take(6).ToArray)
            Next
        End If
        Return L
    End Function

    Public Sub AddSubmission(ByVal Typ As String, ByVal CorrID As String, ByVal Status As String, ByVal SubFile As String)
        Dim Dir As String = Path.GetDirectoryName(m_File)
        If Dir <> "" AndAlso Not Directory.Exists(Dir) Then Directory.CreateDirectory(Dir)
        File.AppendAllText(m_File, String.Join(vbTab, {Now.ToString("yyyy-MM-dd HH:mm:ss"), Typ, CorrID, Status, "0", SubFile}) & vbCrLf)
    End Sub

    ''' <summary>
    ''' Marks the submission with this correlation ID as reported to the statistics server.
    ''' </summary>
    Public Sub SetSubToServer(ByVal CorrID As String)
        Dim Recs As List(Of String()) = Records()
        For Each R As String() In Recs
            If R(2) = CorrID Then R(4) = "1"
        Next
        File.WriteAllLines(m_File, Recs.Select(Function(R) String.Join(vbTab, R)).ToArray)
    End Sub
End Class
