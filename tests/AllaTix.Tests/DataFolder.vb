''' <summary>
''' A new data folder holding the user settings file that ships with the program, as the first
''' start leaves it, and reading of its elements.
''' </summary>
Friend Class DataFolder
    Public ReadOnly Path As String

    Public Sub New()
        Path = IO.Path.Combine(IO.Path.GetTempPath(), "AllaTix." & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(IO.Path.Combine(Path, "Settings", "xml"))
        File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "xml", "UserSettings.xml"), UserSettingsFile)
    End Sub

    Public ReadOnly Property UserSettingsFile As String
        Get
            Return IO.Path.Combine(Path, "Settings", "xml", "UserSettings.xml")
        End Get
    End Property

    Public Function UserSetting(ByVal XPath As String) As String
        Dim Doc As New Xml.XmlDocument
        Doc.Load(UserSettingsFile)
        Dim N As Xml.XmlNode = Doc.SelectSingleNode(XPath)
        Return If(N Is Nothing, Nothing, N.InnerText)
    End Function

    Public Shared Function Ctl(Of T As Control)(ByVal F As Control, ByVal Name As String) As T
        Return DirectCast(F.Controls.Find(Name, True)(0), T)
    End Function
End Class
