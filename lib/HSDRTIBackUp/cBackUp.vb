''' <summary>
''' Backs up the payroll database and the submission files (the DOCS folder) into a new folder
''' under the backup location of the user settings (HSDRTI/Locations/Backup, else
''' AppDataPath\Backup). The folder's Backup.xml records where each part came from, so that
''' RTIRestore.cRestore can put it back.
''' </summary>
Public Class cBackUp
    Public Const ManifestName As String = "Backup.xml"
    Public AppDataPath As String = ""
    Public AppName As String = ""
    Public UserSettings As String = ""
    Private m_Location As String = ""

    Private Function Setting(ByVal XPath As String) As String
        If Not File.Exists(UserSettings) Then Return ""
        Dim Doc As New XmlDocument
        Doc.Load(UserSettings)
        Dim Nd As XmlNode = Doc.SelectSingleNode(XPath)
        Return If(Nd Is Nothing, "", Nd.InnerText)
    End Function

    ''' <summary>
    ''' The payroll database: the alternative location when the user settings give one, else
    ''' Payrolls.mdb in the data folder's Settings\Database.
    ''' </summary>
    Public ReadOnly Property PayrollsFile As String
        Get
            Dim Alt As String = Setting("HSDRTI/Locations/Payroll[@Type='Alt' or @Type='A' or @Type='Alternative']")
            If Alt <> "" Then Return Alt
            Return Path.Combine(AppDataPath, "Settings", "Database", "Payrolls.mdb")
        End Get
    End Property

    Public ReadOnly Property DocsFolder As String
        Get
            Dim D As String = Setting("HSDRTI/Folders/DOCS")
            Return If(D <> "", D, Path.Combine(AppDataPath, "UserDocs"))
        End Get
    End Property

    ''' <summary>
    ''' The folder the next backup goes to; fixed once read, so the message and the backup agree.
    ''' </summary>
    Public ReadOnly Property NextLocation As String
        Get
            If m_Location = "" Then
                Dim Root As String = Setting("HSDRTI/Locations/Backup")
                If Root = "" Then Root = Path.Combine(AppDataPath, "Backup")
                m_Location = Path.Combine(Root, AppName & " " & Now.ToString("yyyy-MM-dd HHmmss"))
            End If
            Return m_Location
        End Get
    End Property

    ''' <summary>
    ''' The folder of the last backup made.
    ''' </summary>
    Public ReadOnly Property Location As String
        Get
            Return m_Location
        End Get
    End Property

    Public Function BackUpProcess() As Boolean
        Try
            Dim Dest As String = NextLocation
            Directory.CreateDirectory(Dest)
            Dim Doc As New XmlDocument
            Dim R As XmlElement = Doc.AppendChild(Doc.CreateElement("Backup"))
            If File.Exists(PayrollsFile) Then
                File.Copy(PayrollsFile, Path.Combine(Dest, Path.GetFileName(PayrollsFile)))
                R.AppendChild(Doc.CreateElement("Payrolls")).InnerText = PayrollsFile
            End If
            If Directory.Exists(DocsFolder) Then
                CopyFolder(DocsFolder, Path.Combine(Dest, "UserDocs"))
                R.AppendChild(Doc.CreateElement("Docs")).InnerText = DocsFolder
            End If
            Doc.Save(Path.Combine(Dest, ManifestName))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Sub CopyFolder(ByVal Src As String, ByVal Dest As String)
        Directory.CreateDirectory(Dest)
        For Each F As String In Directory.GetFiles(Src)
            File.Copy(F, Path.Combine(Dest, Path.GetFileName(F)), True)
        Next
        For Each D As String In Directory.GetDirectories(Src)
            CopyFolder(D, Path.Combine(Dest, Path.GetFileName(D)))
        Next
    End Sub
End Class
