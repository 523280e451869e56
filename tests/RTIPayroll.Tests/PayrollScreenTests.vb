Public Class PayrollScreenTests
    ''' <summary>PRMenu's Add New opens the payroll screen; the payroll saved there is listed on PRMenu.</summary>
    <Fact>
    Public Sub AddNewFromPRMenuSavesAPayroll()
        Assert.True(Start())
        SubmissionTests.AddPayroll("Payroll name", "Added from the menu")
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        Assert.Contains("Added from the menu", M.lstPayroll.Items.Cast(Of Object).Select(Function(X) X.ToString))
        M.Close()
    End Sub
End Class
