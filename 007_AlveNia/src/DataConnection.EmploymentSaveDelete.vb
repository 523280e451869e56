' Writes one pay-period payment record for an employee into the Payments table, deletes a single
' payment, and bulk-deletes every payment for a payroll, all over an OleDb connection taken from
' the class's Connection member. Saving builds a parameterised insert or update through
' SQLBuilder, then replaces the payment's NILettersV child rows, removes its payment stat links
' and calls SetIsPaidFlags with False on the SSP, SMP, OSPP, ASPP, SAP and ShPP record lists
' gathered beforehand. Single deletion first copies the payment and its NI letter rows into
' DeletedPayments and DeletedNILettersV, then removes the originals and resets the same flags.
' Each method closes the connection itself and shows any exception in a message box without
' rethrowing it.
Imports System.Data.OleDb
Imports SolveTo
Partial Public Class DataConnection
    ''' <summary>
    ''' Inserts when Emp.ID is zero or negative and updates the Payments row whose paymentID equals
    ''' Emp.ID otherwise. Emp is passed ByRef and is changed in place: EmpID on insert, ID from the
    ''' new row, and SetOrigs once everything has been written.
    ''' </summary>
    Public Sub SaveEmploymentWOStat(ByRef Emp As SolveTo.Employment, payrollID As Long, employeeID As Long)
        Dim Connection As OleDbConnection = Nothing
        Try
            Connection = Me.Connection
            If Connection Is Nothing = False Then
                ' One builder holds the table, key column, key value and statement kind. Its
                ' column list is filled below, and the builder then produces the SQL text and
                ' binds the parameters.
                Dim SQLB As SQLBuilder = New SQLBuilder
                SQLB.TableName = "Payments"
                SQLB.IDName = "paymentID"
                SQLB.IDValue = Emp.ID
                ' Example: Emp.ID = 0 gives an insert and copies employeeID into Emp.EmpID; Emp.ID
                ' = 57 gives an update of paymentID 57 and keeps the EmpID already on the object.
                Dim isinsert As Boolean = Emp.ID <= 0
                SQLB.IsInsert = isinsert
                If isinsert Then
                    Emp.EmpID = employeeID
                End If
                ' These six lists are read before any write or link deletion in this method. They
                ' are used only at the end, where SetIsPaidFlags is called on them with False. On
                ' an insert they are looked up with the non-positive Emp.ID.
                Dim SSPs() As String = GetScrRecArr(Connection, "SSP", Emp.ID)
                Dim SMPs() As String = GetScrRecArr(Connection, "SMP", Emp.ID)
                Dim OSPPs() As String = GetScrRecArr(Connection, "OSPP", Emp.ID)
                Dim ASPPs() As String = GetScrRecArr(Connection, "ASPP", Emp.ID)
                Dim SAPs() As String = GetScrRecArr(Connection, "SAP", Emp.ID)
                Dim ShPPs() As String = GetScrRecArr(Connection, "ShPP", Emp.ID)
                ' Each Add call takes a column name, a value and an include flag. AddN, AddB and
                ' AddD are used for numeric, boolean and date columns, and Add for the rest. On an
                ' update, a column is included only when its Touched_ flag is set. On an insert,
                ' isinsert forces every column in, so the new row gets every value the object
                ' holds.
                SQLB.AddN("employeeID", Emp.EmpID, Emp.Touched_EmpID Or isinsert)
                SQLB.AddB("FPSSubmitted", Emp.FPSSubmitted, Emp.Touched_FPSSubmitted Or isinsert)
                SQLB.AddB("Refunded", Emp.Refunded, Emp.Touched_Refunded Or isinsert)
                SQLB.AddN("RefundID", Emp.RefundID, Emp.Touched_RefundID Or isinsert)
                SQLB.Add("DirectorsNIC", Emp.DirectorsNIC, Emp.Touched_DirectorsNIC Or isinsert)
                SQLB.Add("PayId", Emp.PayId, Emp.Touched_PayId Or isinsert)
                SQLB.AddB("IsDirector", Emp.IsDirector, Emp.Touched_IsDirector Or isinsert)
                ' Some column names differ from the property that feeds them: FTDGrossPay takes
                ' FTD_GrossPay here, and later lateReportingReason takes LateReason, TCPAmount
                ' takes TrivialCommutationPayment and PostGradLoanYTD takes FTD_PostGradLoanYTD.
                ' Keep both sides in step when renaming either one.
                SQLB.AddN("FTDGrossPay", Emp.FTD_GrossPay, Emp.Touched_FTD_GrossPay Or isinsert)
                SQLB.AddN("FTDTaxablePay", Emp.FTD_TaxablePay, Emp.Touched_FTD_TaxablePay Or isinsert)
                SQLB.AddN("FTDTotalTax", Emp.FTD_TotalTax, Emp.Touched_FTD_TotalTax Or isinsert)
                SQLB.AddN("FTD_StudentLoansTD", Emp.FTD_StudentLoansTD, Emp.Touched_FTD_StudentLoansTD Or isinsert)
                SQLB.AddN("FTD_BenefitsTaxedViaPayrollYTD", Emp.FTD_BenefitsTaxedViaPayrollYTD, Emp.Touched_FTD_BenefitsTaxedViaPayrollYTD Or isinsert)
                SQLB.AddN("FTD_EmpeeContribnsPaidYTD", Emp.FTD_EmpeeContribnsPaidYTD, Emp.Touched_FTD_EmpeeContribnsPaidYTD Or isinsert)
                SQLB.AddN("FTD_EmpeeContribnsNotPaidYTD", Emp.FTD_EmpeeContribnsNotPaidYTD, Emp.Touched_FTD_EmpeeContribnsNotPaidYTD Or isinsert)
                SQLB.AddN("FTD_EmpeeContribnsYTD", Emp.FTD_EmpeeContribnsYTD, Emp.Touched_FTD_EmpeeContribnsYTD Or isinsert)
                SQLB.AddN("FTD_GrossEarningsForNICsYTD", Emp.FTD_GrossEarningsForNICsYTD, Emp.Touched_FTD_GrossEarningsForNICsYTD Or isinsert)
                SQLB.AddN("FTD_SSPYTD", Emp.FTD_SSPYTD, Emp.Touched_FTD_SSPYTD Or isinsert)
                SQLB.AddN("FTD_SMPYTD", Emp.FTD_SMPYTD, Emp.Touched_FTD_SMPYTD Or isinsert)
                SQLB.AddN("FTD_SAPYTD", Emp.FTD_SAPYTD, Emp.Touched_FTD_SAPYTD Or isinsert)
                SQLB.AddN("FTD_OSPPYTD", Emp.FTD_OSPPYTD, Emp.Touched_FTD_OSPPYTD Or isinsert)
                SQLB.AddN("FTD_ASPPYTD", Emp.FTD_ASPPYTD, Emp.Touched_FTD_ASPPYTD Or isinsert)
                SQLB.AddN("FTD_ShPPYTD", Emp.FTD_ShPPYTD, Emp.Touched_FTD_ShPPYTD Or isinsert)
                SQLB.AddN("FTD_SPBPYTD", Emp.FTD_SPBPYTD, Emp.Touched_FTD_SPBPYTD Or isinsert)
                SQLB.AddB("IncBHC", Emp.IncBHC, Emp.Touched_IncBHC Or isinsert)
                SQLB.Add("OrigSortCode", Emp.OrigSortCode, Emp.Touched_OrigSortCode Or isinsert)
                SQLB.Add("RecSortCode", Emp.RecSortCode, Emp.Touched_RecSortCode Or isinsert)
                SQLB.Add("BACSRndStr", Emp.BACSRndStr, Emp.Touched_BACSRndStr Or isinsert)
                SQLB.Add("PayFreq", Emp.PayFreq, Emp.Touched_PayFreq Or isinsert)
                SQLB.AddD("PmtDate", Emp.PmtDate, Emp.Touched_PmtDate Or isinsert)
                SQLB.Add("lateReportingReason", Emp.LateReason, Emp.Touched_LateReason Or isinsert)
                SQLB.AddN("WeekNo", Emp.WeekNo, Emp.Touched_WeekNo Or isinsert)
                SQLB.AddN("MonthNo", Emp.MonthNo, Emp.Touched_MonthNo Or isinsert)
                SQLB.Add("PeriodsCovered", Emp.PeriodsCovered, Emp.Touched_PeriodsCovered Or isinsert)
                SQLB.Add("HoursWorked", Emp.HoursWorked, Emp.Touched_HoursWorked Or isinsert)
                SQLB.Add("TaxCode", Emp.TaxCode, Emp.Touched_TaxCode Or isinsert)
                SQLB.AddB("BasisNonCumulative", Emp.BasisNonCumulative, Emp.Touched_BasisNonCumulative Or isinsert)
                SQLB.AddB("IsHours", Emp.IsHours, Emp.Touched_IsHours Or isinsert)
                SQLB.AddN("NoHours", Emp.NoHours, Emp.Touched_NoHours Or isinsert)
                SQLB.AddN("HourRate", Emp.HourRate, Emp.Touched_HourRate Or isinsert)
                SQLB.AddB("IsDays", Emp.IsDays, Emp.Touched_IsDays Or isinsert)
                SQLB.AddN("NoDays", Emp.NoDays, Emp.Touched_NoDays Or isinsert)
                SQLB.AddN("DayRate", Emp.DayRate, Emp.Touched_DayRate Or isinsert)
                SQLB.AddN("GrossPay", Emp.GrossPay, Emp.Touched_GrossPay Or isinsert)
                SQLB.AddN("GrossPayExcTCP", Emp.GrossPayExcTCP, Emp.Touched_GrossPayExcTCP Or isinsert)
                SQLB.AddN("TaxablePay", Emp.TaxablePay, Emp.Touched_TaxablePay Or isinsert)
                SQLB.AddN("NonTaxOrNICPmt", Emp.NonTaxOrNICPmt, Emp.Touched_NonTaxOrNICPmt Or isinsert)
                SQLB.AddN("DednsFromNetPay", Emp.DednsFromNetPay, Emp.Touched_DednsFromNetPay Or isinsert)
                SQLB.AddN("PayAfterStatDedns", Emp.PayAfterStatDedns, Emp.Touched_PayAfterStatDedns Or isinsert)
                SQLB.AddN("BenefitsTaxedViaPayroll", Emp.BenefitsTaxedViaPayroll, Emp.Touched_BenefitsTaxedViaPayroll Or isinsert)
                SQLB.AddN("EmpeeContribnsPaid", Emp.EmpeeContribnsPaid, Emp.Touched_EmpeeContribnsPaid Or isinsert)
                SQLB.AddN("ItemsSubjectToClass1NIC", Emp.ItemsSubjectToClass1NIC, Emp.Touched_ItemsSubjectToClass1NIC Or isinsert)
                SQLB.AddN("EmpeeContribnsNotPaid", Emp.EmpeeContribnsNotPaid, Emp.Touched_EmpeeContribnsNotPaid Or isinsert)
                SQLB.AddN("StudentLoanRecovered", Emp.StudentLoanRecovered, Emp.Touched_StudentLoanRecovered Or isinsert)
                SQLB.AddN("TaxDeductedOrRefunded", Emp.TaxDeductedOrRefunded, Emp.Touched_TaxDeductedOrRefunded Or isinsert)
                SQLB.AddB("OnStrike", Emp.OnStrike, Emp.Touched_OnStrike Or isinsert)
                SQLB.AddB("UnpaidAbsence", Emp.UnpaidAbsence, Emp.Touched_UnpaidAbsence Or isinsert)
                SQLB.AddN("SSPYTD", Emp.SSPYTD, Emp.Touched_SSPYTD Or isinsert)
                SQLB.AddN("SMPYTD", Emp.SMPYTD, Emp.Touched_SMPYTD Or isinsert)
                SQLB.AddN("OSPPYTD", Emp.OSPPYTD, Emp.Touched_OSPPYTD Or isinsert)
                SQLB.AddN("SAPYTD", Emp.SAPYTD, Emp.Touched_SAPYTD Or isinsert)
                SQLB.AddN("ASPPYTD", Emp.ASPPYTD, Emp.Touched_ASPPYTD Or isinsert)
                SQLB.AddN("ShPPYTD", Emp.ShPPYTD, Emp.Touched_ShPPYTD Or isinsert)
                SQLB.AddN("SPBPYTD", Emp.SPBPYTD, Emp.Touched_SPBPYTD Or isinsert)
                SQLB.AddN("TCPAmount", Emp.TrivialCommutationPayment, Emp.Touched_TrivialCommutationPayment Or isinsert)
                SQLB.Add("TCPType", Emp.TCPType, Emp.Touched_TCPType Or isinsert)
                SQLB.Add("SCON", Emp.SCON, Emp.Touched_SCON Or isinsert)
                SQLB.Add("AECat", Emp.AECat, Emp.Touched_AECat Or isinsert)
                SQLB.Add("AEStat", Emp.AEStat, Emp.Touched_AEStat Or isinsert)
                SQLB.AddD("AEEnrolementDate", Emp.AEEnrolementDate, Emp.Touched_AEEnrolementDate Or isinsert)
                SQLB.AddD("AEOptOutDate", Emp.AEOptOutDate, Emp.Touched_AEOptOutDate Or isinsert)
                SQLB.Add("AECalcBasis", Emp.AECalcBasis, Emp.Touched_AECalcBasis Or isinsert)
                SQLB.AddN("AEEmployeeCont", Emp.AEEmployeeCont, Emp.Touched_AEEmployeeCont Or isinsert)
                SQLB.AddN("AEEmployeeContAmt", Emp.AEEmployeeContAmt, Emp.Touched_AEEmployeeContAmt Or isinsert)
                SQLB.Add("AETaxRelief", Emp.AETaxRelief, Emp.Touched_AETaxRelief Or isinsert)
                SQLB.Add("AECalcBasisEmp", Emp.AECalcBasisEmp, Emp.Touched_AECalcBasisEmp Or isinsert)
                SQLB.AddN("AEEmployerCont", Emp.AEEmployerCont, Emp.Touched_AEEmployerCont Or isinsert)
                SQLB.AddN("AEEmployerContAmt", Emp.AEEmployerContAmt, Emp.Touched_AEEmployerContAmt Or isinsert)
                SQLB.AddN("AEGrosQualEarn", Emp.AEGrosQualEarn, Emp.Touched_AEGrosQualEarn Or isinsert)
                SQLB.AddN("AEGrosPenEarn", Emp.AEGrosPenEarn, Emp.Touched_AEGrosPenEarn Or isinsert)
                SQLB.AddN("AEEmployeeContDed", Emp.AEEmployeeContDed, Emp.Touched_AEEmployeeContDed Or isinsert)
                SQLB.AddN("AEEmployerContDed", Emp.AEEmployerContDed, Emp.Touched_AEEmployerContDed Or isinsert)
                SQLB.AddD("AEDatePaid", Emp.AEDatePaid, Emp.Touched_AEDatePaid Or isinsert)
                SQLB.Add("AENonPaytReason", Emp.AENonPaytReason, Emp.Touched_AENonPaytReason Or isinsert)
                SQLB.AddN("AEPensionable", Emp.AEPensionable, Emp.Touched_AEPensionable Or isinsert)
                SQLB.AddN("AEFLPenEarnEmpeeCont", Emp.AEFLPenEarnEmpeeCont, Emp.Touched_AEFLPenEarnEmpeeCont Or isinsert)
                SQLB.AddN("BasicPay", Emp.BasicPay, Emp.Touched_BasicPay Or isinsert)
                SQLB.AddN("Overtime", Emp.Overtime, Emp.Touched_Overtime Or isinsert)
                SQLB.AddN("Bonus", Emp.Bonus, Emp.Touched_Bonus Or isinsert)
                SQLB.AddN("DEA", Emp.DEA, Emp.Touched_DEA Or isinsert)
                SQLB.AddN("OHours", Emp.OHours, Emp.Touched_OHours Or isinsert)
                SQLB.AddN("ORate", Emp.ORate, Emp.Touched_ORate Or isinsert)
                SQLB.AddN("OHoursAlt", Emp.OHoursAlt, Emp.Touched_OHoursAlt Or isinsert)
                SQLB.AddN("ORateAlt", Emp.ORateAlt, Emp.Touched_ORateAlt Or isinsert)
                SQLB.AddN("OGrossPH", Emp.OGrossPH, Emp.Touched_OGrossPH Or isinsert)
                SQLB.AddN("OGrossPHAlt", Emp.OGrossPHAlt, Emp.Touched_OGrossPHAlt Or isinsert)
                SQLB.AddN("DRIncome", Emp.DRIncome, Emp.Touched_DRIncome Or isinsert)
                SQLB.AddN("DRIncomeYTD", Emp.DRIncomeYTD, Emp.Touched_DRIncomeYTD Or isinsert)
                SQLB.Add("ExtRef", Emp.ExtRef, Emp.Touched_ExtRef Or isinsert)
                SQLB.AddB("SmallEmpStatRecRate", Emp.SmallEmpStatRecRate, Emp.Touched_SmallEmpStatRecRate Or isinsert)
                SQLB.Add("slPlanType", Emp.slPlanType, Emp.Touched_slPlanType Or isinsert)
                SQLB.Add("ExternalPaymentRef", Emp.ExternalPaymentRef, Emp.Touched_ExternalPaymentRef Or isinsert)
                SQLB.AddB("OffPRWrkr", Emp.OffPRWrkr, Emp.Touched_OffPRWrkr Or isinsert)
                SQLB.AddN("NonNICTermPayt", Emp.NonNICTermPayt, Emp.Touched_NonNICTermPayt Or isinsert)
                SQLB.AddN("TermPayt", Emp.TermPayt, Emp.Touched_TermPayt Or isinsert)
                SQLB.AddN("PostGradLoanYTD", Emp.FTD_PostGradLoanYTD, Emp.Touched_FTD_PostGradLoanYTD Or isinsert)
                SQLB.AddN("PostGradLoan", Emp.PostGradLoan, Emp.Touched_PostGradLoan Or isinsert)
                SQLB.AddB("Man_SSP", Emp.Man_SSP, Emp.Touched_Man_SSP Or isinsert)
                SQLB.AddB("Man_SMP", Emp.Man_SMP, Emp.Touched_Man_SMP Or isinsert)
                SQLB.AddB("Man_SAP", Emp.Man_SAP, Emp.Touched_Man_SAP Or isinsert)
                SQLB.AddB("Man_SPP", Emp.Man_SPP, Emp.Touched_Man_SPP Or isinsert)
                SQLB.AddB("Man_ShPP", Emp.Man_ShPP, Emp.Touched_Man_ShPP Or isinsert)
                SQLB.AddN("SNCPYTD", Emp.SNCPYTD, Emp.Touched_SNCPYTD Or isinsert)
                SQLB.AddN("FTD_SNCPYTD", Emp.FTD_SNCPYTD, Emp.Touched_FTD_SNCPYTD Or isinsert)
                Dim NILV() As SolveTo.NILettersV
                ' When CanExecute is false, no Payments statement runs. The NI letter replacement,
                ' link deletion and flag resets below still run against the current Emp.ID.
                If SQLB.CanExecute Then
                    Dim cmd As OleDbCommand = New OleDbCommand(SQLB.BuildStatements, Connection)
                    ' SetParameters adds the values after the command text is built, so the
                    ' parameter order it produces has to match the placeholders BuildStatements
                    ' emitted.
                    SQLB.SetParameters(cmd)
                    cmd.ExecuteNonQuery()
                    ' After an insert, the value read through Me(Connection) and converted with
                    ' CLongS becomes Emp.ID. This runs before the child rows are written, so they
                    ' get the new payment's key rather than the old non-positive one.
                    If SQLB.IsInsert Then
                        Emp.ID = CLongS(Me(Connection))
                    End If
                End If
                ' The NI letter rows are replaced wholesale rather than updated: all existing rows
                ' for this payment are deleted, then every entry in Emp.NILV is inserted fresh.
                ' With an empty or Nothing NILV, the payment ends with no NI letter rows.
                DeleteNILettersV(Connection, Emp.ID)
                NILV = Emp.NILV
                If NILV Is Nothing = False Then
                    ' UBound walks every element from index 0, so NILV must be a zero-based array;
                    ' each element gets its own builder and its own INSERT.
                    For i = 0 To UBound(NILV)
                        Dim SQLB2 As SQLBuilder = New SQLBuilder
                        SQLB2.TableName = "NILettersV"
                        SQLB2.IDName = "NILnVID"
                        ' IDValue 0 together with IsInsert True makes every NI letter row a new
                        ' record with no key of its own supplied. Rows are tied to the payment
                        ' only through the PaymentID column.
                        SQLB2.IDValue = 0 'allways insert
                        SQLB2.IsInsert = True
                        SQLB2.Add("PaymentID", Emp.ID, True)
                        SQLB2.Add("Letter", NILV(i).Letter, True)
                        SQLB2.Add("SCON", NILV(i).SCON, True)
                        SQLB2.AddN("GrossForNI", NILV(i).GrossForNI, True)
                        SQLB2.AddN("GrossForNIYTD", NILV(i).GrossForNIYTD, True)
                        SQLB2.AddN("LEL", NILV(i).LEL, True)
                        SQLB2.AddN("LELtoPT", NILV(i).LELtoPT, True)
                        SQLB2.AddN("LELtoST", NILV(i).LELtoST, True)
                        SQLB2.AddN("STtoPT", NILV(i).STtoPT, True)
                        ' The property names and column names differ here: UAP is stored in
                        ' PTtoUAP and UEL in UAPtoUEL.
                        SQLB2.AddN("PTtoUAP", NILV(i).UAP, True)
                        SQLB2.AddN("UAPtoUEL", NILV(i).UEL, True)
                        SQLB2.AddN("PTtoFUST", NILV(i).PTtoFUST, True)
                        SQLB2.AddN("FUSTtoUEL", NILV(i).FUSTtoUEL, True)
                        SQLB2.AddN("OverUEL", NILV(i).OverUEL, True)
                        SQLB2.AddN("EmeConts", NILV(i).EmeConts, True)
                        SQLB2.AddN("EmrConts", NILV(i).EmrConts, True)
                        SQLB2.AddN("ST", NILV(i).ST, True)
                        SQLB2.AddN("STtoLEL", NILV(i).STtoLEL, True)
                        SQLB2.AddB("DefermentRefunds", NILV(i).DefermentRefunds, True)
                        If SQLB2.CanExecute Then
                            Dim cmd As OleDbCommand = New OleDbCommand(SQLB2.BuildStatements(), Connection)
                            SQLB2.SetParameters(cmd)
                            cmd.ExecuteNonQuery()
                        End If
                    Next
                End If
                ' Stat links for this payment are removed on every save, and none are written back
                ' in this method. Only the IsPaid flags on the previously gathered records are
                ' touched afterwards.
                DeletePaymentStatLinks(Connection, Emp.ID)
                ' Each of the six record lists read before the writes is passed with False, one
                ' call per stat type, using the same type strings as the lookups above.
                SetIsPaidFlags(Connection, SSPs, "SSP", False)
                SetIsPaidFlags(Connection, SMPs, "SMP", False)
                SetIsPaidFlags(Connection, OSPPs, "OSPP", False)
                SetIsPaidFlags(Connection, ASPPs, "ASPP", False)
                SetIsPaidFlags(Connection, SAPs, "SAP", False)
                SetIsPaidFlags(Connection, ShPPs, "ShPP", False)

                ' SetOrigs is reached only if every statement above succeeded; an exception jumps
                ' to the Catch and leaves Emp's state as it was before the call, apart from any
                ' EmpID or ID already assigned.
                Emp.SetOrigs()
                If Connection Is Nothing = False Then Connection.Close()
            End If
        Catch e As Exception
            ' The exception stops here. The connection is closed if it was obtained, the message
            ' is shown, and the method returns normally to its caller. Statements that already ran
            ' are not undone.
            If Connection Is Nothing = False Then Connection.Close()
            MsgBox(e.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Archives the payment and its NI letter rows, then deletes them and resets the IsPaid flags.
    ''' The payrollID and employeeID arguments are not read in the body.
    ''' </summary>
    Public Sub DeleteEmployment(ByRef Employment As SolveTo.Employment, payrollID As Long, employeeID As Long)
        Dim Connection As OleDbConnection = Nothing
        Try
            Connection = Me.Connection
            If Connection Is Nothing = False Then
                ' The INSERT ... SELECT copies the Payments row into DeletedPayments and must run
                ' before the DELETE below, since afterwards the SELECT would find nothing. If
                ' Employment.ID matches no row, nothing is copied but the method carries on.
                Dim comd As OleDbCommand = New OleDbCommand("INSERT INTO DeletedPayments(employeeID, PayId, payIDChanged, OldPayID, FTDGrossPay, FTDTaxablePay, FTDTotalTax, TaxCode, BasisNonCumulative, IncBHC, OrigSortCode, RecSortCode, BACSRndStr, PayFreq, PmtDate, lateReportingReason, MonthNo, WeekNo, PeriodsCovered, HoursWorked, GrossPay, GrossPayExcTCP, TaxablePay, DednsFromNetPay, PayAfterStatDedns, TaxDeductedOrRefunded, TCPType, TCPAmount, paymentAfterLeaving, FPSSubmitted, Printed, SubID, Refunded, RefundID, NonTaxOrNICPmt, FlexiblyAccPensRight, UCFPLSTot, UCFPLSNonTax, UseEmeTaxCode, PaytTyp, PensionDeathBen, ExtRef, DirectorsNIC, IsDirector, FTD_StudentLoansTD, FTD_BenefitsTaxedViaPayrollYTD, FTD_EmpeeContribnsPaidYTD, FTD_EmpeeContribnsNotPaidYTD, FTD_EmpeeContribnsYTD, FTD_GrossEarningsForNICsYTD, FTD_SSPYTD, FTD_SMPYTD, FTD_SAPYTD, FTD_OSPPYTD, FTD_ASPPYTD, FTD_ShPPYTD, IsHours, NoHours, HourRate, IsDays, NoDays, DayRate, BenefitsTaxedViaPayroll, EmpeeContribnsPaid, ItemsSubjectToClass1NIC, EmpeeContribnsNotPaid, StudentLoanRecovered, OnStrike, UnpaidAbsence, SSPYTD, SMPYTD, OSPPYTD, SAPYTD, ASPPYTD, ShPPYTD, SCON, AECat, AEStat, AEEnrolementDate, AEOptOutDate, AECalcBasis, AEEmployeeCont, AEEmployeeContAmt, AETaxRelief, AECalcBasisEmp, AEEmployerCont, AEEmployerContAmt, AEGrosQualEarn, AEGrosPenEarn, AEEmployeeContDed, AEEmployerContDed, AEDatePaid, AENonPaytReason, AEPensionable, AEFLPenEarnEmpeeCont, BasicPay, Overtime, Bonus, OHours, ORate, OHoursAlt, ORateAlt, DEA, SmallEmpStatRecRate, slPlanType, ExternalPaymentRef, PostGradLoanYTD, PostGradLoan, OGrossPH, OGrossPHAlt, DRIncome, DRIncomeYTD, NonNICTermPayt, OffPRWrkr, TermPayt, FTD_SPBPYTD, SPBPYTD, Man_SSP, Man_SMP, Man_SAP, Man_SPP, Man_ShPP, SNCPYTD, FTD_SNCPYTD) SELECT P.employeeID, P.PayId, P.payIDChanged, P.OldPayID, P.FTDGrossPay, P.FTDTaxablePay, P.FTDTotalTax, P.TaxCode, P.BasisNonCumulative, P.IncBHC, P.OrigSortCode, P.RecSortCode, P.BACSRndStr, P.PayFreq, P.PmtDate, P.lateReportingReason, P.MonthNo, P.WeekNo, P.PeriodsCovered, P.HoursWorked, P.GrossPay, P.GrossPayExcTCP, P.TaxablePay, P.DednsFromNetPay, P.PayAfterStatDedns, P.TaxDeductedOrRefunded, P.TCPType, P.TCPAmount, P.paymentAfterLeaving, P.FPSSubmitted, P.Printed, P.SubID, P.Refunded, P.RefundID, P.NonTaxOrNICPmt, P.FlexiblyAccPensRight, P.UCFPLSTot, P.UCFPLSNonTax, P.UseEmeTaxCode, P.PaytTyp, P.PensionDeathBen, P.ExtRef, P.DirectorsNIC, P.IsDirector, P.FTD_StudentLoansTD, P.FTD_BenefitsTaxedViaPayrollYTD, P.FTD_EmpeeContribnsPaidYTD, P.FTD_EmpeeContribnsNotPaidYTD, P.FTD_EmpeeContribnsYTD, P.FTD_GrossEarningsForNICsYTD, P.FTD_SSPYTD, P.FTD_SMPYTD, P.FTD_SAPYTD, P.FTD_OSPPYTD, P.FTD_ASPPYTD, P.FTD_ShPPYTD, P.IsHours, P.NoHours, P.HourRate, P.IsDays, P.NoDays, P.DayRate, P.BenefitsTaxedViaPayroll, P.EmpeeContribnsPaid, P.ItemsSubjectToClass1NIC, P.EmpeeContribnsNotPaid, P.StudentLoanRecovered, P.OnStrike, P.UnpaidAbsence, P.SSPYTD, P.SMPYTD, P.OSPPYTD, P.SAPYTD, P.ASPPYTD, P.ShPPYTD, P.SCON, P.AECat, P.AEStat, P.AEEnrolementDate, P.AEOptOutDate, P.AECalcBasis, P.AEEmployeeCont, P.AEEmployeeContAmt, P.AETaxRelief, P.AECalcBasisEmp, P.AEEmployerCont, P.AEEmployerContAmt, P.AEGrosQualEarn, P.AEGrosPenEarn, P.AEEmployeeContDed, P.AEEmployerContDed, P.AEDatePaid, P.AENonPaytReason, P.AEPensionable, P.AEFLPenEarnEmpeeCont, P.BasicPay, P.Overtime, P.Bonus, P.OHours, P.ORate, P.OHoursAlt, P.ORateAlt, P.DEA , P.SmallEmpStatRecRate, P.slPlanType, P.ExternalPaymentRef, P.PostGradLoanYTD, P.PostGradLoan, P.OGrossPH, P.OGrossPHAlt, P.DRIncome, P.DRIncomeYTD, P.NonNICTermPayt, P.OffPRWrkr, P.TermPayt, P.FTD_SPBPYTD, P.SPBPYTD, P.Man_SSP, P.Man_SMP, P.Man_SAP, P.Man_SPP, P.Man_ShPP, P.SNCPYTD, P.FTD_SNCPYTD FROM Payments P WHERE P.paymentID=?", Connection)
                comd.Parameters.AddWithValue("[pymtID]", Employment.ID)
                comd.ExecuteNonQuery()

                ' The value read through Me(Connection), converted with CDecL, is the key that the
                ' archived NI letter rows are filed under in DeletedNILettersV.
                Dim delID As Long = CDecL(Me(Connection))

                ' OleDb binds ? placeholders by position, not by name. The first parameter (delID)
                ' fills the selected paymentID column and the second (Employment.ID) the WHERE
                ' clause, so the two AddWithValue calls must stay in this order.
                Dim comd2 As OleDbCommand = New OleDbCommand("INSERT INTO DeletedNILettersV(paymentID, SCON, Letter, GrossForNI, GrossForNIYTD, LEL, LELtoST, LELtoPT, STtoPT, PTtoUAP, UAPtoUEL, OverUEL, EmrConts, EmrContsYTD, EmeConts, EmeContsYTD, DefermentRefunds,PTtoFUST, FUSTtoUEL, ST, STtoLEL)  SELECT ? AS paymentID, N.SCON, N.Letter, N.GrossForNI, N.GrossForNIYTD, N.LEL, N.LELtoST, N.LELtoPT, N.STtoPT, N.PTtoUAP, N.UAPtoUEL, N.OverUEL, N.EmrConts, N.EmrContsYTD, N.EmeConts, N.EmeContsYTD, N.DefermentRefunds, N.PTtoFUST, N.FUSTtoUEL, N.ST, N.STtoLEL FROM NILettersV N WHERE N.paymentID=?;", Connection)
                comd2.Parameters.AddWithValue("[DelPaytID]", delID)
                comd2.Parameters.AddWithValue("[pymtID]", Employment.ID)
                comd2.ExecuteNonQuery()
                ' The six record lists are read after archiving but before the payment row and its
                ' links are deleted. They are used only in the SetIsPaidFlags calls at the end.
                Dim SSPs() As String = GetScrRecArr(Connection, "SSP", Employment.ID)
                Dim SMPs() As String = GetScrRecArr(Connection, "SMP", Employment.ID)
                Dim OSPPs() As String = GetScrRecArr(Connection, "OSPP", Employment.ID)
                Dim ASPPs() As String = GetScrRecArr(Connection, "ASPP", Employment.ID)
                Dim SAPs() As String = GetScrRecArr(Connection, "SAP", Employment.ID)
                Dim ShPPs() As String = GetScrRecArr(Connection, "ShPP", Employment.ID)
                ' Access-style DELETE * removes only the row with this paymentID. Its child rows
                ' are cleared by the two helper calls that follow.
                Dim comd3 As OleDbCommand = New OleDbCommand("DELETE * FROM payments WHERE (((payments.paymentID)=?));", Connection)
                comd3.Parameters.AddWithValue("[paymentID]", Employment.ID)
                comd3.ExecuteNonQuery()
                DeleteNILettersV(Connection, Employment.ID)
                DeletePaymentStatLinks(Connection, Employment.ID)
                SetIsPaidFlags(Connection, SSPs, "SSP", False)
                SetIsPaidFlags(Connection, SMPs, "SMP", False)
                SetIsPaidFlags(Connection, OSPPs, "OSPP", False)
                SetIsPaidFlags(Connection, ASPPs, "ASPP", False)
                SetIsPaidFlags(Connection, SAPs, "SAP", False)
                SetIsPaidFlags(Connection, ShPPs, "ShPP", False)
                ' Every step shares one connection and no transaction, so an exception part way
                ' leaves earlier inserts or deletes in place.
                If Connection Is Nothing = False Then Connection.Close()
            End If
        Catch e As Exception
            If Connection Is Nothing = False Then Connection.Close()
            MsgBox(e.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False without touching the database when payrollID is zero or negative. Unlike
    ''' DeleteEmployment, nothing is copied to the Deleted tables and no IsPaid flags are reset.
    ''' </summary>
    Public Function DeleteEmployments(payrollID As Long) As Boolean
        DeleteEmployments = False
        If payrollID > 0 Then
            Dim Connection As OleDbConnection = Nothing
            Try
                Connection = Me.Connection
                If Connection Is Nothing = False Then
                    ' Child rows are removed by payroll ID before the payments they belong to, so
                    ' these helpers run while the payments still exist.
                    DeleteNILettersVOnPayrollID(Connection, payrollID)
                    DeletePaymentStatLinksOnPayrollID(Connection, payrollID)
                    ' The subquery selects the employees whose payrollID matches, and every
                    ' payment of those employees is deleted. The single placeholder is bound by
                    ' position, so the name passed to AddWithValue does not need to match [prID].
                    Dim command As OleDbCommand = New OleDbCommand("DELETE payments.* FROM payments WHERE payments.employeeID IN (SELECT employeeID FROM Employees WHERE payrollID=[prID])", Connection)
                    command.Parameters.AddWithValue("[payrollID]", payrollID)
                    command.ExecuteNonQuery()
                    If Connection Is Nothing = False Then Connection.Close()
                End If
                ' True is set whenever no exception reaches the Catch, including the case where
                ' Connection was Nothing and nothing was deleted.
                DeleteEmployments = True
            Catch e As Exception
                ' On an exception the result stays False, the connection is closed if it was
                ' obtained, and the message is shown instead of being rethrown.
                If Connection Is Nothing = False Then Connection.Close()
                MsgBox(e.Message)
            End Try
        End If
    End Function
End Class
