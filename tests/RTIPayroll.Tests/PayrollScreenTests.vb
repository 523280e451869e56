Public Class PayrollScreenTests
    ''' <summary>PRMenu's Add New opens the payroll screen; the payroll saved there is listed on PRMenu.</summary>
    <Fact>
    Public Sub AddNewFromPRMenuSavesAPayroll()
        Assert.True(Start())
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        M.Show()
        Driving(Sub() M.AddPRBtn.PerformClick(),
                Sub(F As Form)
                    If TypeOf F Is HSDPayrollUser.Payrolls Then
                        Dim P As HSDPayrollUser.Payrolls = F
                        If P.Last_prID <= 0 Then
                            P.Controls.OfType(Of TableLayoutPanel).Single.Controls.OfType(Of TextBox).First.Text = "Added from the menu"
                            P.SavePayroll()
                        End If
                        P.Close()
                    Else
                        F.Close()
                    End If
                End Sub)
        Assert.Contains("Added from the menu", M.lstPayroll.Items.Cast(Of Object).Select(Function(X) X.ToString))
        M.Close()
    End Sub
End Class
