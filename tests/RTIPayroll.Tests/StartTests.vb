Public Class StartTests

    <Fact>
    Public Sub TheLicenceGateRefusesWithoutALicence()
        Using T As Timer = CloseDialogs()
            Assert.False(RTIPayroll.Licensing.IsLicensed())
        End Using
        Assert.False(RTIPayroll.Licensing.ProgramLicensed)
    End Sub

    <Fact>
    Public Sub BehindTheLicenceTheStartMakesTheDatabaseAndOpensPRMenu()
        Assert.True(Start())
        Dim App = RTIPayroll.My.MyProject.Application
        Assert.NotNull(App.DataCon)
        Assert.True(File.Exists(RTIPayroll.Properties.PayrollsFile.Replace("\", "/")))
        Assert.True(File.Exists(RTIPayroll.Properties.PayrollsFile.Replace("\", "/") & "_LOCK"))
        Assert.True(Directory.Exists(RTIPayroll.Properties.FPSFolder.Replace("\", "/")))
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        M.Show()
        Application.DoEvents()
        Assert.True(M.Visible)
        Assert.False(M.ImDataMnu.Visible)
        M.Close()
    End Sub
End Class
