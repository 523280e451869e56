Public Class PaymentTests
    <Fact>
    Public Sub SavedPaymentShowsInPayHistory()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Dim First As Long = Db.NewPayment(PrID, EmpID, "30/04/2024", 2000D, 150D, EmeNI:=80D)
            Dim Second As Long = Db.NewPayment(PrID, EmpID, "31/05/2024", 2100D, 170D, EmeNI:=88D)
            Assert.True(Second > First)
            Dim Lv As New ListView
            PayrollDb.Within(Sub() Db.Data.ListPayHistory(Lv, EmpID))
            ' Newest first: date, frequency, taxable pay, tax, employee NI, net pay.
            Assert.Equal(2, Lv.Items.Count)
            Dim Row = Lv.Items(0)
            Assert.Equal(CStr(Second), Row.Tag)
            Assert.Equal("31/05/2024", Row.Text)
            Assert.Equal("M1", Row.SubItems(1).Text)
            Assert.Equal(2100D, CDec(Row.SubItems(2).Text))
            Assert.Equal(170D, CDec(Row.SubItems(3).Text))
            Assert.Equal(88D, CDec(Row.SubItems(4).Text))
            Assert.Equal(1842D, CDec(Row.SubItems(5).Text))
            Assert.Equal("30/04/2024", Lv.Items(1).Text)
        End Using
    End Sub

    ''' <summary>
    ''' Refunding a payment (saved without its statutory pay) takes its SSP days off it and leaves
    ''' another payment's days linked to that payment.
    ''' </summary>
    <Fact>
    Public Sub RefundingAPaymentLeavesAnotherPaymentsSSPDaysLinked()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Dim SSP As New SSPRec With {.PIWFrom = "2024-05-01", .PIWTo = "2024-05-10",
                                        .Schedule = {New SchedRec(#5/8/2024#, 116.75D), New SchedRec(#5/9/2024#, 116.75D)}}
            PayrollDb.Within(Sub() Db.Data.SaveSSP(SSP, PrID, EmpID))
            Dim Days() As String = SSP.Schedule.Select(Function(D) CStr(D.ID)).ToArray()
            Dim First As New Employment With {.PmtDate = "2024-05-31", .PayFreq = "M1", .SSPID = {Days(0)}}
            Dim Second As New Employment With {.PmtDate = "2024-06-30", .PayFreq = "M1", .SSPID = {Days(1)}}
            PayrollDb.Within(Sub()
                                 Db.Data.SaveEmployment(First, PrID, EmpID)
                                 Db.Data.SaveEmployment(Second, PrID, EmpID)
                             End Sub)
            ' The first payment and the first employee have the same ID.
            Assert.Equal(EmpID, First.ID)
            Second.Refunded = True
            PayrollDb.Within(Sub() Db.Data.SaveEmploymentWOStat(Second, PrID, EmpID))
            Dim Kept() As String = Nothing, Refunded() As String = Nothing
            PayrollDb.Within(Sub()
                                 Kept = Db.Data.GetEmployment(PrID, EmpID, First.ID).SSPID
                                 Refunded = Db.Data.GetEmployment(PrID, EmpID, Second.ID).SSPID
                             End Sub)
            Assert.Equal({Days(0)}, Kept)
            Assert.Null(Refunded)
        End Using
    End Sub

    ''' <summary>
    ''' The figures to date count a payment once, also when its NI is split over two letters.
    ''' </summary>
    <Fact>
    Public Sub FiguresToDateCountAPaymentWithTwoNILettersOnce()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Dim Pay As New Employment With {.PmtDate = "30/04/2024", .PayFreq = "M1", .GrossPay = "2000", .TaxDeductedOrRefunded = "150",
                                            .NILV = {New NILettersV With {.Letter = "A", .GrossForNI = 1200D, .EmeConts = 50D},
                                                     New NILettersV With {.Letter = "M", .GrossForNI = 800D, .EmeConts = 30D}}}
            PayrollDb.Within(Sub() Db.Data.SaveEmployment(Pay, PrID, EmpID))
            Dim FTD As FiguresTodDate = Nothing
            PayrollDb.Within(Sub() FTD = Db.Data.GetRecalculatedFTD(PrID, EmpID, 0))
            Assert.Equal(2000D, FTD.FTD_GrossPay)
            Assert.Equal(2000D, FTD.FTD_GrossEarningsForNICsYTD)
        End Using
    End Sub

    ''' <summary>
    ''' View Last Pay Period: a payment whose FPS flag is empty (Null, as other queries allow for)
    ''' is not yet submitted, so it is found ahead of an older unsubmitted payment.
    ''' </summary>
    <Fact>
    Public Sub LastPayPeriodTakesAPaymentWithAnEmptyFPSFlagAsNotSubmitted()
        Using Db As New PayrollDb
            Dim PrID As Long = Db.NewPayroll("Main")
            Dim EmpID As Long = Db.NewEmployee(PrID, "Smith")
            Db.NewPayment(PrID, EmpID, "30/04/2024", 2000D, 150D)
            Dim Latest As Long = Db.NewPayment(PrID, EmpID, "31/05/2024", 2000D, 150D)
            Using Con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(Db.Folder, "Settings", "Database", "Payrolls.mdb"))
                Con.Open()
                Using Cmd = Con.CreateCommand()
                    Cmd.CommandText = "UPDATE Payments SET FPSSubmitted = NULL WHERE paymentID = @ID"
                    Cmd.Parameters.AddWithValue("@ID", Latest)
                    Cmd.ExecuteNonQuery()
                End Using
            End Using
            Dim Found As Long
            PayrollDb.Within(Sub() Found = Db.Data.LastPPID(PrID, EmpID))
            Assert.Equal(Latest, Found)
        End Using
    End Sub
End Class
