Imports IxneTo

Partial Public Class LicenceTests
    ''' <summary>
    ''' Install License from File with a file that isn't a licence, after this computer's request
    ''' file was made: the dialog says so, and the check still refuses.
    ''' </summary>
    <Fact>
    Public Sub MadeUpLicenceFileIsRefusedWithItsMessage()
        Dim Made As String = Path.Combine(Dir, "made-up.lic")
        Lic.WriteSerialFileV2(Path.Combine(Dir, "request.ser"), "AAAAA-BBBBB-50123-DDDDD-EEEEEEE", "user", "50123", Lic.AppRef, "1", "PC")
        File.WriteAllText(Made, "<VELROLIX><serialno>AAAAA-BBBBB-50123-DDDDD-EEEEEEE</serialno><license>X</license></VELROLIX>")
        Dim Seen = WithDialogs(Sub() Lic.CheckLicence(),
            Sub(F)
                ' Its Option 2 frame, which holds the button, is hidden in the dialog as shipped.
                If TypeOf F Is license Then
                    CType(F, license).Frame3.Visible = True
                    CType(F, license).ImportBtn.PerformClick()
                ElseIf F.Text = "Open" Then
                    ' The file dialog: the made-up file's name, then Open.
                    Dim Cs = F.Controls.Cast(Of Control).ToList
                    Cs.OfType(Of ComboBox).First(Function(C) C.Text = "").Text = Made
                    Cs.OfType(Of Button).First(Function(B) B.Text = "Open").PerformClick()
                End If
            End Sub)
        File.Delete(Path.Combine(Path.GetTempPath, "tmp.ser"))
        Assert.Contains("Invalid License File", Seen)
        Assert.False(Lic.ProgramLicensed)
        Assert.Equal("", Lic.ReadLicenceFile())
    End Sub
End Class
