' Windows Forms under Mono is not safe to use from two test threads at once, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormsTests

    ''' <summary>
    ''' Opens the settings screen on this folder, as the program's menu does before it opens the
    ''' printing and e-mail settings.
    ''' </summary>
    Private Shared Function OpenSetup(ByVal D As DataFolder, ByVal AppRef As String) As AllaTix.frmSetup
        ' The form is not shown here; tests that dispose it at once still expect the other setup
        ' forms to use this folder's settings file.
        Dim F As New AllaTix.frmSetup
        F.AppRef = AppRef
        F.AppDataPath = D.Path
        Return F
    End Function

    <Fact>
    Public Sub ChangingTheDocumentsFolderMovesTheSubmissionFolders()
        Dim D As New DataFolder
        ' The old FPS folder holds one file, so the test can check that its contents are carried
        ' across rather than an empty folder being made.
        Dim OldFPS As String = IO.Path.Combine(D.Path, "Old", "FPS")
        Directory.CreateDirectory(OldFPS)
        File.WriteAllText(IO.Path.Combine(OldFPS, "FPS-1.xml"), "<FPS/>")
        Using F As AllaTix.frmSetup = OpenSetup(D, "PRBASIC1")
            ' The FPS folder is set before Show, so the form starts out with it; changing
            ' UcFolder1 after Show is what is expected to move it under the new documents folder
            ' and make EPS there.
            F.fldrFPS.SetFolder(D.Path & "\Old", "FPS")
            F.Show()
            F.UcFolder1.SetFolder(D.Path, "New")
            ' The asserts read the settings file after the form is closed and disposed, so Close
            ' is expected to have written them.
            F.Close()
        End Using
        Dim NewDocs As String = IO.Path.Combine(D.Path, "New")
        Assert.True(File.Exists(IO.Path.Combine(NewDocs, "FPS", "FPS-1.xml")))
        Assert.True(Directory.Exists(IO.Path.Combine(NewDocs, "EPS")))
        ' Stored paths are expected with a backslash separator, so they are built with "\" rather
        ' than with Path.Combine.
        Assert.Equal(D.Path & "\New", D.UserSetting("HSDRTI/Folders/DOCS"))
        Assert.Equal(D.Path & "\New\FPS", D.UserSetting("HSDRTI/Folders/FPS"))
    End Sub

    <Fact>
    Public Sub PrintingSetupSavesWhatTheUserChanges()
        Dim D As New DataFolder
        OpenSetup(D, "PRBASIC1").Dispose()
        Using P As New AllaTix.PrintingSetup
            P.Show()
            ' Three controls are changed and chkPPSASD is left alone, so the second form checks
            ' both that changes come back and that an untouched box stays clear.
            DataFolder.Ctl(Of RadioButton)(P, "optLaser").Checked = True
            DataFolder.Ctl(Of TextBox)(P, "P45HO").Text = "2.5"
            P.chkFPFP.Checked = True
            P.Close()
        End Using
        Assert.Equal("1", D.UserSetting("HSDRTI/PrintSettings/PrePrintedP45"))
        Using P As New AllaTix.PrintingSetup
            P.Show()
            Assert.True(DataFolder.Ctl(Of RadioButton)(P, "optLaser").Checked)
            Assert.Equal("2.5", DataFolder.Ctl(Of TextBox)(P, "P45HO").Text)
            Assert.True(P.chkFPFP.Checked)
            Assert.False(P.chkPPSASD.Checked)
            P.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EmailSetupStoresSMTPDetailsEncrypted()
        Dim D As New DataFolder
        OpenSetup(D, "PRBASIC1").Dispose()
        Using E As New AllaTix.EmailSetup
            E.Show()
            DataFolder.Ctl(Of RadioButton)(E, "optSMTP").Checked = True
            DataFolder.Ctl(Of TextBox)(E, "Server").Text = "mail.example.org"
            DataFolder.Ctl(Of TextBox)(E, "Port").Text = "25"
            DataFolder.Ctl(Of TextBox)(E, "sndrAddress").Text = "payroll@example.org"
            E.Close()
        End Using
        Assert.Equal("1", D.UserSetting("HSDRTI/Email/UseSMTP"))
        ' The server name must not appear in the file as typed, yet the second form shows it as
        ' typed, so it is expected to be stored in an encrypted form that reads back.
        Assert.NotEqual("mail.example.org", D.UserSetting("HSDRTI/Email/SMTPServer"))
        Using E As New AllaTix.EmailSetup
            E.Show()
            Assert.True(DataFolder.Ctl(Of RadioButton)(E, "optSMTP").Checked)
            Assert.Equal("mail.example.org", DataFolder.Ctl(Of TextBox)(E, "Server").Text)
            Assert.Equal("", DataFolder.Ctl(Of TextBox)(E, "Username").Text)
            E.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ImportSettingsKeepTheChosenFileTypeAndFolder()
        Dim D As New DataFolder
        ' The import form is expected to start with XLS chosen for this settings file.
        OpenSetup(D, "RTIPRO1").Dispose()
        Using F As New AllaTix.IEFileSet
            F.Show()
            Assert.True(DataFolder.Ctl(Of RadioButton)(F, "optXLS").Checked)
            DataFolder.Ctl(Of RadioButton)(F, "optCSV").Checked = True
            ' The import folder is expected under HSDRTI/FileLocs, not under HSDRTI/Folders, where
            ' the setup screen keeps its submission folders.
            F.DefFPS.SetFolder(D.Path, "FPSIn")
            F.Close()
        End Using
        Assert.Equal("CSV", D.UserSetting("HSDRTI/Import/DefFileType"))
        Assert.Equal(D.Path & "\FPSIn", D.UserSetting("HSDRTI/FileLocs/FPS"))
    End Sub

End Class
