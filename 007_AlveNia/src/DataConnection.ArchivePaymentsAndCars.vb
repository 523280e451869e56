' Copies one payroll's live rows into the matching Arc tables, and loads company car records for a
' list view or an edit form. The two archive methods run a fixed series of INSERT ... SELECT
' statements on the connection from Me.Connection. Each statement picks rows by payroll, either
' directly or by joining through Employees, Payments or Statutory, and stamps every copied row
' with the caller's arcID. The archive methods show an error and then rethrow it. The car methods
' read rows through the PayrolledCarList and PayrolledCarRec readers to fill a ListView or a
' PayrolledCar, and they show errors without rethrowing.
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection
    ''' <summary>
    ''' Copies one payroll's employees, prior figures, statutory records with their working days and
    ''' schedules, and company cars into the Arc tables, stamping every copied row with arcID. Each
    ''' INSERT commits on its own, so an error stops the rest but leaves rows already copied; the
    ''' error is shown to the user and then passed on to the caller.
    ''' </summary>
    Public Sub ArchiveEmployees(ByVal prID As Long, ByVal arcID As Long)
        ' Declared outside the Try so the Catch block can still close whatever connection was
        ' obtained before the failure.
        Dim connection As OleDbConnection = Nothing
        Try
            'open the database
            connection = Me.Connection

            'create the command object and store the sql
            'and the connection object in one step
            If connection IsNot Nothing Then
                ' The leading "? AS Expr1" turns arcID into a constant column, so every inserted
                ' row gets the same arcID. The WHERE placeholder limits the copy to employees
                ' whose payrollID equals prID. If the payroll has no employees, nothing is
                ' inserted and no error is raised.
                Dim command As New OleDbCommand("INSERT INTO ArcEmployees ( arcID, employeeID, payrollID, Ttl, Fore1, Fore2, Initials, Sur, Gender, BirthDate, NINO, passportNumber, PaymentToNonInd, irregularEmployment, PayId, TaxCode, BasisNonCumulative, PayFreq, HoursWorked, StartDate, OccPensionBereaved, OccPensionAmount, startDateSubmitted, OccPenInd, Address1, Address2, Address3, Address4, UKPostcode, ForeignCountry, P45TaxCode, P45BasisNonCumulative, P45TotalPay, P45TotalTax, P45LeavingDate, StartingForm, regPayAmount, leaveDate, leaveDateSubmitted, Notes, IncBHC, OrigSortCode, RecSortCode, FlexiblyAccPensRight, leaveDateSubID, startDateSubID, RegTxblAmt, RegNonTxblAmt, RegPaytTyp, PrtnrTtl, PrtnrFore1, PrtnrFore2, PrtnrInitials, PrtnrSur, PrtnrBirthDate, PrtnrNINO, NILetter, StudentLoan, SrtrStudentLoan, IsDirector, DirectorsNIC, ApptOfDirector, StartDec, Stay183DaysOrMore, StayLessThan183Days, InOutUK, EEACitizen, EPM6, IsRegHours, RegNoHours, RegHourRate, IsRegDays, RegNoDays, RegDayRate, TaxWkOfApptOfDirector, SCON, AECat, AEStat, AEEnrolementDate, AEOptOutDate, AEOptOutFormSub, AEOptOutRef, AECalcBasis, AEEmployeeCont, AEEmployeeContAmt, AETaxRelief, AECalcBasisEmp, AEEmployerCont, AEEmployerContAmt, slPlanType, DEA, DEARate, BenTaxedViaPR, ExternalEmployeeRef, PostGradLoan, StrPostGradLoan, OffPRWrkr, Email, EmailPayslip, EmailPassword, WorkPlacePC) SELECT ? AS Expr1, E.employeeID, E.payrollID, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.Gender, E.BirthDate, E.NINO, E.passportNumber, E.PaymentToNonInd, E.irregularEmployment, E.PayId, E.TaxCode, E.BasisNonCumulative, E.PayFreq, E.HoursWorked, E.StartDate, E.OccPensionBereaved, E.OccPensionAmount, E.startDateSubmitted, E.OccPenInd, E.Address1, E.Address2, E.Address3, E.Address4, E.UKPostcode, E.ForeignCountry, E.P45TaxCode, E.P45BasisNonCumulative, E.P45TotalPay, E.P45TotalTax, E.P45LeavingDate, E.StartingForm, E.regPayAmount, E.leaveDate, E.leaveDateSubmitted, E.Notes, E.IncBHC, E.OrigSortCode, E.RecSortCode, E.FlexiblyAccPensRight, E.leaveDateSubID, E.startDateSubID, E.RegTxblAmt, E.RegNonTxblAmt, E.RegPaytTyp, E.PrtnrTtl, E.PrtnrFore1, E.PrtnrFore2, E.PrtnrInitials, E.PrtnrSur, E.PrtnrBirthDate, E.PrtnrNINO, E.NILetter, E.StudentLoan, E.SrtrStudentLoan, E.IsDirector, E.DirectorsNIC, E.ApptOfDirector, E.StartDec, E.Stay183DaysOrMore, E.StayLessThan183Days, E.InOutUK, E.EEACitizen, E.EPM6, E.IsRegHours, E.RegNoHours, E.RegHourRate, E.IsRegDays, E.RegNoDays, E.RegDayRate, E.TaxWkOfApptOfDirector, E.SCON, E.AECat, E.AEStat, E.AEEnrolementDate, E.AEOptOutDate, E.AEOptOutFormSub, E.AEOptOutRef, E.AECalcBasis, E.AEEmployeeCont, E.AEEmployeeContAmt, E.AETaxRelief, E.AECalcBasisEmp, E.AEEmployerCont, E.AEEmployerContAmt, E.slPlanType, E.DEA, E.DEARate, E.BenTaxedViaPR, E.ExternalEmployeeRef, E.PostGradLoan, E.StrPostGradLoan, E.OffPRWrkr, E.Email, E.EmailPaySlip, E.EmailPassword, E.WorkPlacePC FROM Employees AS E WHERE (((E.payrollID)=[?]));", connection)
                ' OleDb binds parameters by position, not by name, so arcID must be added before
                ' prID to match the SELECT's first placeholder and the WHERE's second. Swapping
                ' these two lines would archive the wrong payroll under the wrong archive ID.
                command.Parameters.AddWithValue("[arcID]", arcID)
                command.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command.ExecuteNonQuery()

                ' Unlike the other statements, PrevFigures is filtered on its own prID column
                ' rather than through a join to Employees.
                Dim command2 As New OleDbCommand("INSERT INTO ArcPrevFigures ( arcID,pfID, empID, prID, PFTDTaxYearEndDate, PFTDGross, PFTDTax, PFTDNILetter, PFTDGrossForNI, PFTDLEL, PFTDLELToPT, PFTDPTToUEL, PFTDEmployerNI, PFTDEmployeeNI, PFTDSMP, PFTDSPP, PFTDSAP, PFTDShPP, PFTDSL, PFTDBenTaxedViaPR, PFTDEmpeePenContsUPNA, PFTDEmpeePenContsNUPNA, PFTDPGLoan, PFTDDRIncome, PFTDSPBP, PFTDSNCP, PNonNICTermPayt) SELECT ? AS Expr1,E.pfID, E.empID, E.prID, E.PFTDTaxYearEndDate, E.PFTDGross, E.PFTDTax, E.PFTDNILetter, E.PFTDGrossForNI, E.PFTDLEL, E.PFTDLELToPT, E.PFTDPTToUEL, E.PFTDEmployerNI, E.PFTDEmployeeNI, E.PFTDSMP, E.PFTDSPP, E.PFTDSAP, E.PFTDShPP, E.PFTDSL, E.PFTDBenTaxedViaPR, E.PFTDEmpeePenContsUPNA, E.PFTDEmpeePenContsNUPNA, E.PFTDPGLoan, E.PFTDDRIncome, E.PFTDSPBP, E.PFTDSNCP, E.PNonNICTermPayt FROM PrevFigures AS E WHERE (((E.prID)=[?]));", connection)
                command2.Parameters.AddWithValue("[arcID]", arcID)
                command2.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command2.ExecuteNonQuery()

                ' Statutory has no payroll column, so the inner join to Employees selects only
                ' records whose employeeID belongs to payroll prID. For example, 3 employees with
                ' 2 statutory records each give 6 ArcStatutory rows, all carrying the same ArcID.
                Dim command3 As New OleDbCommand("INSERT INTO ArcStatutory( ArcID, statID, StatType, employeeID, CalcForBirth, CalcForAdpoption, TotalAnnC1NICLTETH, TotalAnnC1NICGTTH, ExpectedDOB, BDW_SUN, BDW_SAT, QW_SUN, QW_SAT, PRI_START, MIN_SMP_START, AWE, CondMet, IntSMPStartDate, BabyDueDate, BabyBornDate, PregRelIllStartDate, StartDate, EarningRate, DateMatchNotified, DateChildPlaced, NumWeeks, SC7_SMPorMAPeriodFromDt, SC7_SMPorMAPeriodToDt, SC7_MotherReturnedToWorkDt, PeriodCanRunFromDt, PeriodCanRunToDt, SelectedPeriodStartDate, SelectedPeriodEndDate, IsMother, NoConsWeek, NoQualDays, NoWaitingDays, NoWeeks, OddDays, SSPDue, SSPEndDate, PIWFrom, PIWTo, QDSun, QDMon, QDTue, QDWed, QDThu, QDFri, QDSat, PrevLink, PrevMetConditions, PrevLastDay, PrevNoWaitingDays, PrevNoWeeks, PrevOddDays, PrevAWE ) SELECT ? AS Expr1, S.statID, S.StatType, S.employeeID, S.CalcForBirth, S.CalcForAdpoption, S.TotalAnnC1NICLTETH, S.TotalAnnC1NICGTTH, S.ExpectedDOB, S.BDW_SUN, S.BDW_SAT, S.QW_SUN, S.QW_SAT, S.PRI_START, S.MIN_SMP_START, S.AWE, S.CondMet, S.IntSMPStartDate, S.BabyDueDate, S.BabyBornDate, S.PregRelIllStartDate, S.StartDate, S.EarningRate, S.DateMatchNotified, S.DateChildPlaced, S.NumWeeks, S.SC7_SMPorMAPeriodFromDt, S.SC7_SMPorMAPeriodToDt, S.SC7_MotherReturnedToWorkDt, S.PeriodCanRunFromDt, S.PeriodCanRunToDt, S.SelectedPeriodStartDate, S.SelectedPeriodEndDate, S.IsMother, S.NoConsWeek, S.NoQualDays, S.NoWaitingDays, S.NoWeeks, S.OddDays, S.SSPDue, S.SSPEndDate, S.PIWFrom, S.PIWTo, S.QDSun, S.QDMon, S.QDTue, S.QDWed, S.QDThu, S.QDFri, S.QDSat, S.PrevLink, S.PrevMetConditions, S.PrevLastDay, S.PrevNoWaitingDays, S.PrevNoWeeks, S.PrevOddDays, S.PrevAWE FROM Statutory AS S INNER JOIN Employees AS E ON S.employeeID = E.employeeID WHERE (((E.payrollID)=?));", connection)
                command3.Parameters.AddWithValue("[arcID]", arcID)
                command3.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command3.ExecuteNonQuery()

                ' Working days sit two joins away: WorkingDays to Statutory by statID, then
                ' Statutory to Employees. The SELECT reads the live tables, so the rows it picks
                ' do not depend on the ArcStatutory insert above.
                Dim command5 As New OleDbCommand("INSERT INTO ArcWorkingDays( ArcID, wdID, statID, DateWorked, KITDay ) SELECT ? AS Expr1, W.wdID, W.statID, W.DateWorked, W.KITDay FROM (WorkingDays AS W INNER JOIN Statutory AS S ON W.statID = S.statID) INNER JOIN employees AS E ON S.employeeID = E.employeeID WHERE (((E.payrollID)=?));", connection)
                command5.Parameters.AddWithValue("[arcID]", arcID)
                command5.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command5.ExecuteNonQuery()

                ' Schedule records follow the same SchedRec to Statutory to Employees chain as
                ' working days, filtered on payrollID.
                Dim command6 As New OleDbCommand("INSERT INTO ArcSchedRec( ArcID, schRecID, statID, WeekNo, StartDate, EndDate, Amount, IsWk1to6, IsLinked, IsPaid ) SELECT ? AS Expr1, SR.schRecID, SR.statID, SR.WeekNo, SR.StartDate, SR.EndDate, SR.Amount, SR.IsWk1to6, SR.IsLinked, SR.IsPaid FROM (SchedRec AS SR INNER JOIN Statutory AS S ON SR.statID = S.statID) INNER JOIN employees AS E ON S.employeeID = E.employeeID WHERE (((E.payrollID)=?));", connection)
                command6.Parameters.AddWithValue("[arcID]", arcID)
                command6.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command6.ExecuteNonQuery()

                ' Cars link to employees through empID = employeeID, so only cars of this
                ' payroll's employees are copied.
                Dim command7 As New OleDbCommand("INSERT INTO ArcPayrolledCars(ArcID, prcID, empID, Make, CO2, Fuel, ID, Amendment, Price, AvailFrom, CashEquiv, AvailTo, FreeFuelProvided, FreeFuelCashEquiv, FreeFuelWithdrawn, FPSComplete, FPSSubID, Date1stReg, ZeroEmissionsMiles) SELECT ? AS Expr1, P.prcID, P.empID, P.Make, P.CO2, P.Fuel, P.ID, P.Amendment, P.Price, P.AvailFrom, P.CashEquiv, P.AvailTo, P.FreeFuelProvided, P.FreeFuelCashEquiv, P.FreeFuelWithdrawn, P.FPSComplete, P.FPSSubID, P.Date1stReg, P.ZeroEmissionsMiles FROM PayrolledCars AS P INNER JOIN Employees AS E ON P.empID = E.employeeID WHERE (((E.payrollID)=?));", connection)
                command7.Parameters.AddWithValue("[arcID]", arcID)
                command7.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command7.ExecuteNonQuery()
            End If

            ' Reached only after all six INSERTs have finished. Rows committed by earlier
            ' statements stay in place whatever happens later.
            connection.Close()
        Catch ex As Exception
            ' The Catch closes the connection, shows the message to the user, and then uses a bare
            ' Throw. A bare Throw rethrows the same exception with its stack intact, so the caller
            ' can still react to the failure.
            If Not connection Is Nothing Then
                connection.Close()
            End If
            MsgBox(ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies the payments of this payroll's employees, with their NI letter rows and
    ''' scheduled-payment links, into the Arc tables under arcID. As above, each INSERT commits
    ''' separately, and a failure is shown to the user and passed on to the caller.
    ''' </summary>
    Public Sub ArchivePayments(ByVal prID As Long, ByVal arcID As Long)
        Dim connection As OleDbConnection = Nothing
        Try
            'open the database
            connection = Me.Connection

            'create the command object and store the sql
            'and the connection object in one step
            If connection IsNot Nothing Then
                ' Every payment of every employee on this payroll is copied. Nothing filters by
                ' period or date, only by E.payrollID.
                Dim command As New OleDbCommand("INSERT INTO ArcPayments(ArcID, paymentID, employeeID, PayId, payIDChanged, OldPayID, FTDGrossPay, FTDTaxablePay, FTDTotalTax, TaxCode, BasisNonCumulative, IncBHC, OrigSortCode, RecSortCode, BACSRndStr, PayFreq, PmtDate, lateReportingReason, MonthNo, WeekNo, PeriodsCovered, HoursWorked, GrossPay, GrossPayExcTCP, TaxablePay, DednsFromNetPay, PayAfterStatDedns, TaxDeductedOrRefunded, TCPType, TCPAmount, paymentAfterLeaving, FPSSubmitted, Printed, SubID, Refunded, RefundID, NonTaxOrNICPmt, FlexiblyAccPensRight, UCFPLSTot, UCFPLSNonTax, UseEmeTaxCode, PaytTyp, PensionDeathBen, ExtRef, DirectorsNIC, IsDirector, FTD_StudentLoansTD, FTD_BenefitsTaxedViaPayrollYTD, FTD_EmpeeContribnsPaidYTD, FTD_EmpeeContribnsNotPaidYTD, FTD_EmpeeContribnsYTD, FTD_GrossEarningsForNICsYTD, FTD_SSPYTD, FTD_SMPYTD, FTD_SAPYTD, FTD_OSPPYTD, FTD_ASPPYTD, FTD_ShPPYTD, IsHours, NoHours, HourRate, IsDays, NoDays, DayRate, BenefitsTaxedViaPayroll, EmpeeContribnsPaid, ItemsSubjectToClass1NIC, EmpeeContribnsNotPaid, StudentLoanRecovered, OnStrike, UnpaidAbsence, SSPYTD, SMPYTD, OSPPYTD, SAPYTD, ASPPYTD, ShPPYTD, SCON, AECat, AEStat, AEEnrolementDate, AEOptOutDate, AECalcBasis, AEEmployeeCont, AEEmployeeContAmt, AETaxRelief, AECalcBasisEmp, AEEmployerCont, AEEmployerContAmt, AEGrosQualEarn, AEGrosPenEarn, AEEmployeeContDed, AEEmployerContDed, AEDatePaid, AENonPaytReason, AEPensionable, AEFLPenEarnEmpeeCont, BasicPay, Overtime, Bonus, OHours, ORate, OHoursAlt, ORateAlt, DEA, SmallEmpStatRecRate, slPlanType, ExternalPaymentRef, PostGradLoanYTD, PostGradLoan, OGrossPH, OGrossPHAlt, DRIncome, DRIncomeYTD, NonNICTermPayt, OffPRWrkr, TermPayt, FTD_SPBPYTD, SPBPYTD, Man_SSP, Man_SMP, Man_SAP, Man_SPP, Man_ShPP, SNCPYTD, FTD_SNCPYTD) SELECT ? AS Expr1, P.paymentID, P.employeeID, P.PayId, P.payIDChanged, P.OldPayID, P.FTDGrossPay, P.FTDTaxablePay, P.FTDTotalTax, P.TaxCode, P.BasisNonCumulative, P.IncBHC, P.OrigSortCode, P.RecSortCode, P.BACSRndStr, P.PayFreq, P.PmtDate, P.lateReportingReason, P.MonthNo, P.WeekNo, P.PeriodsCovered, P.HoursWorked, P.GrossPay, P.GrossPayExcTCP, P.TaxablePay, P.DednsFromNetPay, P.PayAfterStatDedns, P.TaxDeductedOrRefunded, P.TCPType, P.TCPAmount, P.paymentAfterLeaving, P.FPSSubmitted, P.Printed, P.SubID, P.Refunded, P.RefundID, P.NonTaxOrNICPmt, P.FlexiblyAccPensRight, P.UCFPLSTot, P.UCFPLSNonTax, P.UseEmeTaxCode, P.PaytTyp, P.PensionDeathBen, P.ExtRef, P.DirectorsNIC, P.IsDirector, P.FTD_StudentLoansTD, P.FTD_BenefitsTaxedViaPayrollYTD, P.FTD_EmpeeContribnsPaidYTD, P.FTD_EmpeeContribnsNotPaidYTD, P.FTD_EmpeeContribnsYTD, P.FTD_GrossEarningsForNICsYTD, P.FTD_SSPYTD, P.FTD_SMPYTD, P.FTD_SAPYTD, P.FTD_OSPPYTD, P.FTD_ASPPYTD, P.FTD_ShPPYTD, P.IsHours, P.NoHours, P.HourRate, P.IsDays, P.NoDays, P.DayRate, P.BenefitsTaxedViaPayroll, P.EmpeeContribnsPaid, P.ItemsSubjectToClass1NIC, P.EmpeeContribnsNotPaid, P.StudentLoanRecovered, P.OnStrike, P.UnpaidAbsence, P.SSPYTD, P.SMPYTD, P.OSPPYTD, P.SAPYTD, P.ASPPYTD, P.ShPPYTD, P.SCON, P.AECat, P.AEStat, P.AEEnrolementDate, P.AEOptOutDate, P.AECalcBasis, P.AEEmployeeCont, P.AEEmployeeContAmt, P.AETaxRelief, P.AECalcBasisEmp, P.AEEmployerCont, P.AEEmployerContAmt, P.AEGrosQualEarn, P.AEGrosPenEarn, P.AEEmployeeContDed, P.AEEmployerContDed, P.AEDatePaid, P.AENonPaytReason, P.AEPensionable, P.AEFLPenEarnEmpeeCont, P.BasicPay, P.Overtime, P.Bonus, P.OHours, P.ORate, P.OHoursAlt, P.ORateAlt, P.DEA, P.SmallEmpStatRecRate, P.slPlanType, P.ExternalPaymentRef, P.PostGradLoanYTD, P.PostGradLoan, P.OGrossPH, P.OGrossPHAlt, P.DRIncome, P.DRIncomeYTD, P.NonNICTermPayt, P.OffPRWrkr, P.TermPayt, P.FTD_SPBPYTD, P.SPBPYTD, P.Man_SSP, P.Man_SMP, P.Man_SAP, P.Man_SPP, P.Man_ShPP, P.SNCPYTD, P.FTD_SNCPYTD FROM Payments AS P INNER JOIN Employees AS E ON P.employeeID = E.employeeID WHERE (((E.payrollID)=?));", connection)
                ' As with the employee archive, parameters bind by position: arcID feeds "? AS
                ' Expr1" and prID feeds the WHERE clause.
                command.Parameters.AddWithValue("[arcID]", arcID)
                command.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command.ExecuteNonQuery()

                ' NI letter rows hang off payments, so they are reached through NILettersV to
                ' Payments by paymentID and then Payments to Employees.
                Dim command2 As New OleDbCommand("INSERT INTO ArcNILettersV(ArcID, NILnVID, paymentID, SCON, Letter, GrossForNI, GrossForNIYTD, LEL, LELtoST, LELtoPT, STtoPT, PTtoUAP, UAPtoUEL, OverUEL, EmrConts, EmrContsYTD, EmeConts, EmeContsYTD, DefermentRefunds, PTtoFUST, FUSTtoUEL, ST, STtoLEL)  SELECT ? AS Expr1, N.NILnVID, N.paymentID, N.SCON, N.Letter, N.GrossForNI, N.GrossForNIYTD, N.LEL, N.LELtoST, N.LELtoPT, N.STtoPT, N.PTtoUAP, N.UAPtoUEL, N.OverUEL, N.EmrConts, N.EmrContsYTD, N.EmeConts, N.EmeContsYTD, N.DefermentRefunds, N.PTtoFUST, N.FUSTtoUEL, N.ST, N.STtoLEL FROM (NILettersV N INNER JOIN Payments AS P ON N.paymentID=P.paymentID) INNER JOIN Employees AS E ON P.employeeID = E.employeeID WHERE (((E.payrollID)=?));", connection)
                command2.Parameters.AddWithValue("[arcID]", arcID)
                command2.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command2.ExecuteNonQuery()

                ' SchedRecPayt stores the payment key as paytID, so the join matches paytID
                ' against Payments.paymentID before filtering on payroll.
                Dim command3 As New OleDbCommand("INSERT INTO ArcSchedRecPayt(ArcID, srpID, srID, paytID)  SELECT ? AS Expr1, SR.srpID, SR.srID, SR.paytID FROM (SchedRecPayt SR INNER JOIN Payments AS P ON SR.paytID=P.paymentID) INNER JOIN Employees AS E ON P.employeeID = E.employeeID WHERE (((E.payrollID)=?));", connection)
                command3.Parameters.AddWithValue("[arcID]", arcID)
                command3.Parameters.AddWithValue("[prID]", prID)

                ' tell the database to save
                command3.ExecuteNonQuery()
            End If

            ' Reached only after the three INSERTs succeed. The Catch below closes the connection
            ' on failure.
            connection.Close()
        Catch ex As Exception
            ' The failure is reported twice: once to the user through MsgBox, and again to the
            ' caller through the rethrow.
            If Not connection Is Nothing Then
                connection.Close()
            End If
            MsgBox(ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Refills the given ListView with the cars returned by PayrolledCarList for empId, one item
    ''' per row. Errors are shown in a message box and not passed on, so the caller gets no signal
    ''' that loading failed.
    ''' </summary>
    Public Sub PopulatePayrolledCarsLv(ByRef lv As System.Windows.Forms.ListView, ByVal prID As Long, ByVal empId As Long)
        Dim connection As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing

        Try
            'open the database
            connection = Me.Connection
            ' The list is cleared before the connection is checked. With no connection, or with an
            ' error before any rows are added, the view is left empty rather than showing stale
            ' cars.
            lv.Items.Clear()

            If Not connection Is Nothing Then
                dr = Me.PayrolledCarList(connection, empId)

                ' Rows are read only if PayrolledCarList returned an open reader. Otherwise the
                ' list simply stays empty.
                If Not dr.IsClosed Then
                    Dim items As New List(Of System.Windows.Forms.ListViewItem)

                    Do While dr.Read()
                        Dim li As New System.Windows.Forms.ListViewItem
                        ' Tag holds the car's prcID. Setting Name to the same value lets callers
                        ' find an item by key, for example through the Items collection's key
                        ' lookup.
                        li.Tag = GetTextTest(dr, "prcID")
                        li.Text = GetTextTest(dr, "Make")
                        li.SubItems.Add(GetTextTest(dr, "ID"))
                        ' The columns are Make as the item text, then ID, then AvailFrom formatted
                        ' through FormatD.
                        li.SubItems.Add(FormatD(GetTextTest(dr, "AvailFrom")))

                        li.Name = li.Tag
                        items.Add(li)
                    Loop

                    ' The reader is closed first, and then all items are added to the ListView in
                    ' one AddRange call instead of one Add per row.
                    dr.Close()

                    lv.Items.AddRange(items.ToArray)
                End If

                ' By this point the reader is normally already closed. The IsClosed test stops a
                ' second Close when the loop ran.
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                If Not connection Is Nothing Then connection.Close()
            End If
        Catch ex As Exception
            ' The same cleanup as the normal path, guarded because the error may have happened
            ' before the reader or the connection existed.
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If Not connection Is Nothing Then connection.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads car prcID into a PayrolledCar. A prcID of 0 or less, a missing row, or no connection
    ''' yields an object prepared by InitNew(empID) instead. An exception yields Nothing.
    ''' </summary>
    Public Function GetPayrolledCar(ByVal prID As Long, ByVal empID As Long, ByVal prcID As Long) As PayrolledCar
        Dim result = New SolveTo.PayrolledCar
        Dim ok As Boolean = False
        Dim conni As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing

        Try
            ' Defaults are set before any query, so the object already holds prcID 0 and the
            ' caller's empID if the lookup finds nothing.
            result.prcID = 0
            result.empID = empID

            conni = Me.Connection

            If Not conni Is Nothing Then
                ' A non-positive prcID means a new car, so no query is made and InitNew handles it
                ' below.
                If prcID > 0 Then
                    dr = Me.PayrolledCarRec(conni, prcID)

                    ' Only the first row is read, because prcID is expected to identify a single
                    ' car.
                    If dr.Read Then
                        result.prcID = GetTextTest(dr, "prcID")
                        result.empID = GetTextTest(dr, "empID")
                        result.Make = GetTextTest(dr, "Make")
                        result.CO2 = GetTextTest(dr, "CO2")
                        result.Fuel = GetTextTest(dr, "Fuel")
                        result.ID = GetTextTest(dr, "ID")
                        result.Amendment = GetTextTest(dr, "Amendment")
                        ' Money fields pass through FormatC2 and date fields through FormatXD. The
                        ' remaining fields take the text from GetTextTest as it is.
                        result.Price = FormatC2(GetTextTest(dr, "Price"))
                        result.AvailFrom = FormatXD(GetTextTest(dr, "AvailFrom"))
                        result.CashEquiv = FormatC2(GetTextTest(dr, "CashEquiv"))
                        result.AvailTo = FormatXD(GetTextTest(dr, "AvailTo"))
                        result.FreeFuelProvided = FormatXD(GetTextTest(dr, "FreeFuelProvided"))
                        result.FreeFuelCashEquiv = FormatC2(GetTextTest(dr, "FreeFuelCashEquiv"))
                        result.FreeFuelWithdrawn = FormatXD(GetTextTest(dr, "FreeFuelWithdrawn"))
                        result.FPSComplete = GetTextTest(dr, "FPSComplete")
                        result.Date1stReg = FormatXD(GetTextTest(dr, "Date1stReg"))
                        result.ZeroEmissionsMiles = GetTextTest(dr, "ZeroEmissionsMiles")

                        ' SetOrigs runs only for a car actually loaded from the database, after
                        ' every field has been assigned.
                        result.SetOrigs()

                        ' ok records that a row was found. Without it the object would fall
                        ' through to InitNew below and lose the loaded values.
                        ok = True
                    End If
                End If

                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                If Not conni Is Nothing Then conni.Close()

                ' Reader and connection are closed before InitNew runs, so a new record never
                ' holds database resources open.
                If Not ok Then result.InitNew(empID)
                Return result
            Else
                ' With no connection at all, the caller still gets a usable new-car object instead
                ' of Nothing.
                result.InitNew(empID)
                Return result
            End If
        Catch ex As Exception
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If Not conni Is Nothing Then conni.Close()
            MsgBox(ex.Message)
            ' Only the exception path returns Nothing, so callers must check for Nothing as well
            ' as for a new record (prcID 0) before using the result.
            Return Nothing
        End Try
    End Function

End Class
