''' <summary>
''' Saves employees through the data connection and reads them back, once by ID and once through the
''' list box the main menu fills. Every data call runs inside PayrollDb.Within, so a message box
''' shown by the data layer fails the test instead of blocking it. The list test reads each item's
''' employee ID back with Support.GetItemData, which gives 0 for an item that was never given data,
''' so a wrong or missing ID cannot pass by accident.
''' </summary>
Public Class EmployeeTests
    <Fact>
    Public Sub SavedEmployeeReadsBack()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Assert.True(PrID > 0)
            Dim Emp As New Employee
            Emp.Fore1 = "Anne"
            Emp.Sur = "Smith"
            Emp.NINO = "AB123456C"
            ' Within sets the en-GB culture, so 01/02/1980 is read as 1 February, and it is
            ' expected back in ISO form as 1980-02-01.
            Emp.BirthDate = "01/02/1980"
            Emp.TaxCode = "1257L"
            Emp.PayFreq = "M1"
            Emp.StartDate = "06/04/2024"
            PayrollDb.Within(Sub() Db.Data.SaveEmployee(Emp, PrID))
            Assert.True(Emp.ID > 0)
            Dim Back As Employee = Nothing
            PayrollDb.Within(Sub() Back = Db.Data.GetEmployee(PrID, Emp.ID))
            Assert.Equal("Smith", Back.Sur)
            Assert.Equal("AB123456C", Back.NINO)
            Assert.Equal("1257L", Back.TaxCode)
            Assert.Equal("1980-02-01", Back.BirthDate)
        End Using
    End Sub

    ''' <summary>
    ''' The main menu lists a payroll's employees by surname, leaving out leavers already
    ''' reported; the program takes the chosen employee's ID from the item's data.
    ''' </summary>
    <Fact>
    Public Sub EmployeeListGivesBackEachEmployeesID()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim Smith As Long = Db.NewEmployee(PrID, "Smith")
            Dim Jones As Long = Db.NewEmployee(PrID, "Jones")
            ' An employee in another payroll and a leaver whose leaving date is already submitted
            ' are added, so the list can be seen to leave both out.
            Db.NewEmployee(Db.NewPayroll("Other"), "Brown")
            Dim Gone As New Employee
            Gone.Sur = "Adams"
            Gone.LeavingDate = "31/05/2024"
            Gone.LeavingDateSubmitted = True
            PayrollDb.Within(Sub() Db.Data.SaveEmployee(Gone, PrID))
            Dim Lst As New ListBox
            PayrollDb.Within(Sub() Db.Data.PopulatePREmpList(Lst, PrID, "", "", "", False))
            Assert.Equal({"Jones, Anne", "Smith, Anne"}, Lst.Items.Cast(Of String).ToArray())
            Assert.Equal(Jones, CLng(Support.GetItemData(Lst, 0)))
            Assert.Equal(Smith, CLng(Support.GetItemData(Lst, 1)))
            ' The second fill, with "sm" and True, is expected to replace the earlier items rather
            ' than add to them, leaving one item that carries the matching employee's ID.
            PayrollDb.Within(Sub() Db.Data.PopulatePREmpList(Lst, PrID, "sm", "", "", True))
            Assert.Equal(Smith, CLng(Support.GetItemData(Lst, 0)))
            Assert.Equal(1, Lst.Items.Count)
        End Using
    End Sub
End Class
