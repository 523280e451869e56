''' <summary>
''' Checks the start in two parts. The licence gate alone refuses and leaves ProgramLicensed false,
''' with CloseDialogs closing the modal messages it shows. Start then runs the steps behind the gate
''' on a new data folder. After it the data connection exists, the payrolls file and its _LOCK
''' companion are on disk, the FPS folder exists, and PRMenu shows with ImDataMnu hidden.
''' </summary>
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

''' <summary>
''' Writes a licence for serial Ser and 50123, then drives Revoke License: modal forms other than
''' frmUnLic are answered Yes, and the first frmUnLic tick posts a GenBtn click. Once frmUnLic is
''' the only modal form left, its code and Save button state are read and it is closed.
''' </summary>
Public Class RevokeTests
    ''' <summary>
    ''' Tools ▸ Revoke License with a made-up licence on the machine: Generate Revocation Code, answered
    ''' Yes, shows the code for its serial number and PIN and enables Save.
    ''' </summary>
    <Fact>
    Public Sub GenerateRevocationCodeShowsTheCode()
        Assert.True(Start())
        Const Ser As String = "AAAAA-BBBBB-50123-DDDDD-EEEEEEE"
        Dim Lic As New IxneTo.cLicence With {.AppRef = "PRBASIC1", .SerialRegPath = RTIPayroll.Licensing.APP_REF}
        Directory.CreateDirectory(Path.GetDirectoryName(Lic.UserSettingsFile.Replace("\", "/")))
        Lic.WriteLicenseDetails("", "AAAAA-BBBBB-50123-DDDDD-EEEEE", Ser, "", "", "", "", "50123")
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        M.Show()
        Dim Code As String = "", Saves As Boolean = False, Clicked As Boolean = False
        Driving(Sub() M.RevokeLicenseToolStripMenuItem.PerformClick(),
                Sub(F)
                    If F.Name <> "frmUnLic" Then
                        ' Are you sure that you wish to revoke this license?
                        F.DialogResult = DialogResult.Yes
                    ElseIf Not Clicked Then
                        Clicked = True
                        F.BeginInvoke(New Action(AddressOf CType(F.Controls.Find("GenBtn", True)(0), Button).PerformClick))
                    ElseIf Application.OpenForms.Cast(Of Form).Count(Function(G) G.Modal) = 1 Then
                        Code = F.Controls.Find("txtRvk", True)(0).Text
                        Saves = F.Controls.Find("SaveRevFileBtn", True)(0).Enabled
                        F.Close()
                    End If
                End Sub)
        Assert.True(Code Like IxneTo.ValMask(8))
        ' The shown code must match what cLicence generates for the same serial and 50123.
        Assert.Equal(Lic.GenerateRevokeCode(Ser, "50123"), Code)
        Assert.True(Saves)
        Assert.Equal("", Lic.ReadLicenceFile())
    End Sub
End Class
