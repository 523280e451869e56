Imports VELROLIXAdvancedSettings

Public Class AdvSettingsTests

    ''' <summary>
    ''' Each call builds a new AdvSettings on the folder's settings file, so a value that one
    ''' instance writes and a later instance reads back must have gone through the file.
    ''' </summary>
    Private Shared Function Adv(ByVal D As DataFolder) As AdvSettings
        Return New AdvSettings("PRBASIC1", D.UserSettingsFile, IO.Path.Combine(D.Path, "Payrolls.mdb"), False)
    End Function

    <Fact>
    Public Sub GatesAreOpenOnANewFileAndClosedWhenSwitchedOff()
        Dim D As New DataFolder
        Dim A As AdvSettings = Adv(D)
        Assert.True(A.AllowSubmission)
        Assert.True(A.AllowAdminAccess)
        Assert.True(A.AllowSubmissionWithOutSenderDetails())

        ' The file is edited after A was made, and the asserts below expect A to see the change,
        ' so its gates are expected to be read from the file when asked for.
        Dim Doc As New Xml.XmlDocument
        Doc.Load(D.UserSettingsFile)
        Dim S As Xml.XmlElement = Doc.CreateElement("AdvancedSettings")
        ' With both elements at 0, the sender-details gate is expected to close along with the
        ' other two.
        S.InnerXml = "<AllowSubmission>0</AllowSubmission><AllowAdminAccess>0</AllowAdminAccess>"
        Doc.DocumentElement.AppendChild(S)
        Doc.Save(D.UserSettingsFile)

        Assert.False(A.AllowSubmission)
        Assert.False(A.AllowAdminAccess)
        Assert.False(A.AllowSubmissionWithOutSenderDetails())
    End Sub

    <Fact>
    Public Sub BACSCrossReferenceButtonStaysOnOnceSet()
        Dim D As New DataFolder
        Assert.False(Adv(D).ShowBACSXRefBtn)
        ' This setter runs on a throwaway instance, so the True read at the next line comes from
        ' the file.
        Adv(D).ShowBACSXRefBtn = True
        Assert.True(Adv(D).ShowBACSXRefBtn)
        Assert.Equal("1", D.UserSetting("HSDRTI/AdvancedSettings/ShowBACSXRefBtn"))
    End Sub

    <Fact>
    Public Sub StoredCredentialsAreEncryptedAndReadBack()
        Dim A As AdvSettings = Adv(New DataFolder)
        Dim E As String = A.StringEnc("Secret1")
        Assert.NotEqual("Secret1", E)
        ' A second instance on another new folder decrypts the text, so the test expects the
        ' encryption to depend on nothing kept in the folder.
        Assert.Equal("Secret1", Adv(New DataFolder).StringDec(E))
        ' Empty input is expected to give empty output rather than an error.
        Assert.Equal("", A.StringDec(""))
    End Sub

    <Fact>
    Public Sub NoPromptWhenNoSenderDetailIsRequested()
        Dim A As AdvSettings = Adv(New DataFolder)
        Assert.True(A.PromptForDetails())
        Assert.True(A.PromptForNESTDetails())
        Assert.Equal("", A.SenderID)
    End Sub

End Class
