''' <summary>
''' Exercises the payroll data layer through a disposable PayrollDb. One test reads a CSV of
''' payrolls into objects, collecting row errors, and imports them. The other backs up the data,
''' deletes an employee and restores the backup. Calls that touch Db.Data run inside
''' PayrollDb.Within. Around the backup and the restore, the test closes Db.Data and opens it again
''' afterwards.
''' </summary>
Public Class PayrollTests
    ' Payroll import: known columns fill the payroll, a row without a name and an unknown column are reported.
    <Fact>
    Public Sub PayrollFileImportsNamedRows()
        Using Db As New PayrollDb
            Dim Csv As String = Path.Combine(Db.Folder, "payrolls.csv")
            ' The first data row quotes its name because the name holds a comma. The second row
            ' has an empty PAYROLLNAME, and Colour is not a payroll column; the two errors
            ' asserted below are expected from these.
            File.WriteAllLines(Csv, {"PAYROLLNAME,empName,HMRCOfficeNo,Colour", """Shop, monthly"",Shop Ltd,123,red", ",No Name Ltd,456,blue"})
            Dim Refs As New HSDPayrollImport.RefsCol("", "", New VELROLIXAdvancedSettings.AdvSettings("", "", "", False), Db.Folder, Db.Data, "", "")
            Dim Errs As New List(Of String)
            Dim PRs = Refs.ReadPayrollFile(Csv, Errs)
            Assert.Equal(2, Errs.Count)
            ' Only the named row is expected to be imported; PRs(0) is then read back by its ID.
            PayrollDb.Within(Sub() Assert.Equal(1, Refs.ImportPayrolls(PRs)))
            Dim Back As Payroll = Nothing
            PayrollDb.Within(Sub() Back = Db.Data.GetPayroll(PRs(0).ID))
            Assert.Equal("Shop, monthly", Back.payrollName)
            Assert.Equal("123", Back.HMRCOfficeNo)
        End Using
    End Sub

    ' Backup then restore brings back an employee deleted after the backup.
    <Fact>
    Public Sub RestoreBringsBackADeletedEmployee()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Jones")
            Dim B As New HSDRTIBackUp.cBackUp With {.AppDataPath = Db.Folder, .AppName = "RTIPayroll",
                .UserSettings = Path.Combine(Db.Folder, "Settings", "xml", "UserSettings.xml")}
            ' The data connection is closed while the backup runs, then reopened so the delete
            ' works on the live file.
            Db.Data.Close()
            Assert.True(B.BackUpProcess())
            Db.Data.Open()
            PayrollDb.Within(Sub() Db.Data.DeleteEmployee(Db.Data.GetEmployee(PrID, EmpID), PrID))
            Dim Gone As Employee = Nothing
            PayrollDb.Within(Sub() Gone = Db.Data.GetEmployee(PrID, EmpID))
            ' After the delete, either no employee or one with another surname at that ID counts
            ' as gone.
            Assert.True(Gone Is Nothing OrElse Gone.Sur <> "Jones")
            Db.Data.Close()
            Dim IsPayroll As Boolean
            ' RestoreFrom reports through IsPayroll whether the backup at B.Location held payroll
            ' data; Db.Data stays closed until it returns.
            Assert.True(New RTIRestore.cRestore("RTIPayroll").RestoreFrom(B.Location, IsPayroll))
            Assert.True(IsPayroll)
            Db.Data.Open()
            Dim Back As Employee = Nothing
            PayrollDb.Within(Sub() Back = Db.Data.GetEmployee(PrID, EmpID))
            Assert.Equal("Jones", Back.Sur)
        End Using
    End Sub
End Class
