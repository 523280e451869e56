''' <summary>
''' Checks the statutory-pay calls of the payroll data layer, each test on a fresh PayrollDb:
''' maternity pay against sickness days, bereavement pay in a period's statutory amounts, and SSP
''' schedule IDs across repeated saves. Each test makes a payroll and an employee, runs its data
''' calls inside PayrollDb.Within, and asserts only after that block returns.
''' </summary>
Public Class StatutoryTests
    ''' <summary>
    ''' Sickness pay leaves out the days covered by maternity pay: each SMP period (its start and
    ''' 272 days on) is clipped to the sickness dates and handed to the SSP screen's day count.
    ''' </summary>
    <Fact>
    Public Sub SickDaysUnderMaternityPayAreCountedWithinTheOverlap()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Dim SMP As New SMPRec
            SMP.MPPStartDate = "15/03/2024"
            PayrollDb.Within(Sub() Db.Data.SaveSMPRec(CInt(PrID), CInt(EmpID), SMP))
            Dim Ranges As New List(Of String)
            ' Stands in for the SSP screen's day count. It logs each range it is handed and counts
            ' the days inclusively, so 15/03 to 20/03 gives 5 + 1 = 6.
            Dim Count As AlveNia.GlobalProcs.CalcNoQD = Sub(SD As Date, ED As Date, ByRef QD As Integer)
                                                            Ranges.Add(SD.ToString("dd/MM/yyyy") & "-" & ED.ToString("dd/MM/yyyy"))
                                                            QD = CInt((ED - SD).TotalDays) + 1
                                                        End Sub
            Dim Days, Before, After As Integer
            PayrollDb.Within(Sub()
                                 ' The SMP period runs from 15/03/2024 for 272 days to 12/12/2024.
                                 ' So 10/03–20/03 is clipped to 15/03–20/03 (6 days), 01/03–14/03
                                 ' ends before it starts (0), and 10/12–20/12 is clipped to
                                 ' 10/12–12/12 (3 days).
                                 Days = Db.Data.GetNoSMPOverLaps(PrID, EmpID, #3/10/2024#, #3/20/2024#, Count)
                                 Before = Db.Data.GetNoSMPOverLaps(PrID, EmpID, #3/1/2024#, #3/14/2024#, Count)
                                 After = Db.Data.GetNoSMPOverLaps(PrID, EmpID, #12/10/2024#, #12/20/2024#, Count)
                             End Sub)
            Assert.Equal(6, Days)
            Assert.Equal(0, Before)
            Assert.Equal(3, After)
            ' Only two ranges were logged: a span with no overlap returns 0 without calling the
            ' counter.
            Assert.Equal({"15/03/2024-20/03/2024", "10/12/2024-12/12/2024"}, Ranges.ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' The statutory pay of a payroll's payments in a period includes parental bereavement pay.
    ''' </summary>
    <Fact>
    Public Sub StatutoryPayAmountsHoldParentalBereavementPay()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            ' A monthly payment dated 31 May falls in the May period, so the single amount
            ' returned carries its 150 of bereavement pay to date.
            Dim Pay As New Employment With {.PmtDate = "2024-05-31", .PayFreq = "M1", .SPBPYTD = "150"}
            Dim Amts() As StatPaytsAmt = Nothing
            PayrollDb.Within(Sub()
                                 Db.Data.SaveEmployment(Pay, PrID, EmpID)
                                 Amts = Db.Data.GetStatPaytAmount(PrID, #5/1/2024#, #5/31/2024#)
                             End Sub)
            Assert.Equal(150D, Amts.Single().SPBP)
        End Using
    End Sub

    ''' <summary>
    ''' An SSP record saved again, unchanged, keeps its schedule days under the IDs that payments
    ''' link to.
    ''' </summary>
    <Fact>
    Public Sub SSPSavedAgainKeepsItsScheduleDays()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Dim SSP As New SSPRec With {.PIWFrom = "2024-05-01", .PIWTo = "2024-05-10",
                                        .Schedule = {New SchedRec(#5/8/2024#, 116.75D), New SchedRec(#5/9/2024#, 116.75D)}}
            ' Reads the schedule IDs back each time it is called, using SSP.RecID as the preceding
            ' save left it.
            Dim Days = Function() Db.Data.GetSSP(PrID, EmpID, SSP.RecID).Schedule.Select(Function(D) D.ID).ToArray()
            Dim First() As Integer = Nothing, Last() As Integer = Nothing
            PayrollDb.Within(Sub()
                                 Db.Data.SaveSSP(SSP, PrID, EmpID)
                                 First = Days()
                                 Db.Data.SaveSSP(SSP, PrID, EmpID)
                                 Db.Data.SaveSSP(SSP, PrID, EmpID)
                                 Last = Days()
                             End Sub)
            Assert.Equal(2, First.Length)
            ' Equal arrays after two more unchanged saves mean the schedule days were neither
            ' renumbered nor added.
            Assert.Equal(First, Last)
        End Using
    End Sub
End Class
