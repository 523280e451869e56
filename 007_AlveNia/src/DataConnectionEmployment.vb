' Writes one payment held in an Employment object to the Payments table, then rebuilds the rows
' that hang off it: its NILettersV rows and its links to the six statutory pay records (SSP, SMP,
' OSPP, ASPP, SAP, ShPP). The main row is inserted when the object has no positive ID, and
' otherwise updated column by column. The new or existing ID then keys the child rows, which are
' deleted and rewritten in full on every save. The statutory records linked before the save are
' read first, so the paid flags can be set from both the old and the new links once they are
' rewritten.
Imports System.Data.OleDb

Imports SolveTo

Partial Public Class DataConnection

#Region "Employment Save Sub section"
    ''' <summary>
    ''' Every write goes through the one connection from Connection. The calls run in a fixed order:
    ''' read the old statutory links, save the Payments row, learn the ID, replace the NI letter
    ''' rows, replace the statutory links, set the paid flags, then call Emp.SetOrigs. Emp is ByRef
    ''' and is changed in place: on insert it gets EmpID and ID. The payrollID argument is not read
    ''' anywhere in the body.
    ''' </summary>
    Public Sub SaveEmployment(ByRef Emp As Employment, ByVal payrollID As Long, ByVal employeeID As Long)
        ' Declared outside the Try so that the Catch block can still close the connection if
        ' anything inside fails.
        Dim connLocal As OleDbConnection = Nothing

        Try
            connLocal = Connection
            ' If Connection gives back Nothing, the whole save is skipped without an error or a
            ' message, and Emp is left unchanged.
            If connLocal IsNot Nothing Then

                ' These six reads run before DeletePaymentStatLinks further down, so they hold
                ' whatever GetScrRecArr returns for this payment before this save touches
                ' anything. SetIsPaidFlags later pairs each array with the matching new ID. For a
                ' new payment Emp.ID is still 0 or less at this point.
                Dim arrOldSSP As String() = GetScrRecArr(connLocal, "SSP", Emp.ID)
                Dim arrOldSMP As String() = GetScrRecArr(connLocal, "SMP", Emp.ID)
                Dim arrOldOSPP As String() = GetScrRecArr(connLocal, "OSPP", Emp.ID)
                Dim arrOldASPP As String() = GetScrRecArr(connLocal, "ASPP", Emp.ID)
                Dim arrOldSAP As String() = GetScrRecArr(connLocal, "SAP", Emp.ID)
                Dim arrOldShPP As String() = GetScrRecArr(connLocal, "ShPP", Emp.ID)

                Dim b As New SQLBuilder

                b.TableName = "Payments"
                b.IDName = "paymentID"
                b.IDValue = CStr(Emp.ID)
                ' A zero or negative ID means the payment has never been stored. For example, ID 0
                ' gives an INSERT and ID 42 gives an UPDATE of row paymentID 42.
                Dim isIns As Boolean = Emp.ID <= 0
                b.IsInsert = isIns
                ' Only a new payment takes its employee from the employeeID argument. An existing
                ' payment keeps the EmpID it already holds, so this call cannot move it to another
                ' employee.
                If isIns Then Emp.EmpID = employeeID

                ' Each column passes Touched_x Or isIns as its third argument. On insert every
                ' column is flagged True. On update only the properties marked as touched are
                ' flagged, so an edit that changed just TaxCode flags that one column and leaves
                ' the others False. The Add, AddN, AddB and AddD variants pair with string,
                ' numeric, Boolean and date values.
                b.AddN("employeeID", CStr(Emp.EmpID), Emp.Touched_EmpID Or isIns)
                b.AddB("FPSSubmitted", CStr(Emp.FPSSubmitted), Emp.Touched_FPSSubmitted Or isIns)
                b.AddB("Refunded", CStr(Emp.Refunded), Emp.Touched_Refunded Or isIns)
                b.AddN("RefundID", Emp.RefundID, Emp.Touched_RefundID Or isIns)
                b.Add("DirectorsNIC", Emp.DirectorsNIC, Emp.Touched_DirectorsNIC Or isIns)
                b.Add("PayId", Emp.PayId, Emp.Touched_PayId Or isIns)
                b.AddB("IsDirector", Emp.IsDirector, Emp.Touched_IsDirector Or isIns)
                b.AddN("FTDGrossPay", Emp.FTD_GrossPay, Emp.Touched_FTD_GrossPay Or isIns)
                b.AddN("FTDTaxablePay", Emp.FTD_TaxablePay, Emp.Touched_FTD_TaxablePay Or isIns)
                b.AddN("FTDTotalTax", Emp.FTD_TotalTax, Emp.Touched_FTD_TotalTax Or isIns)
                b.AddN("FTD_StudentLoansTD", Emp.FTD_StudentLoansTD, Emp.Touched_FTD_StudentLoansTD Or isIns)
                b.AddN("FTD_BenefitsTaxedViaPayrollYTD", Emp.FTD_BenefitsTaxedViaPayrollYTD, Emp.Touched_FTD_BenefitsTaxedViaPayrollYTD Or isIns)
                b.AddN("FTD_EmpeeContribnsPaidYTD", Emp.FTD_EmpeeContribnsPaidYTD, Emp.Touched_FTD_EmpeeContribnsPaidYTD Or isIns)
                b.AddN("FTD_EmpeeContribnsNotPaidYTD", Emp.FTD_EmpeeContribnsNotPaidYTD, Emp.Touched_FTD_EmpeeContribnsNotPaidYTD Or isIns)
                b.AddN("FTD_EmpeeContribnsYTD", Emp.FTD_EmpeeContribnsYTD, Emp.Touched_FTD_EmpeeContribnsYTD Or isIns)
                b.AddN("FTD_GrossEarningsForNICsYTD", Emp.FTD_GrossEarningsForNICsYTD, Emp.Touched_FTD_GrossEarningsForNICsYTD Or isIns)
                b.AddN("FTD_SSPYTD", Emp.FTD_SSPYTD, Emp.Touched_FTD_SSPYTD Or isIns)
                b.AddN("FTD_SMPYTD", Emp.FTD_SMPYTD, Emp.Touched_FTD_SMPYTD Or isIns)
                b.AddN("FTD_SAPYTD", Emp.FTD_SAPYTD, Emp.Touched_FTD_SAPYTD Or isIns)
                b.AddN("FTD_OSPPYTD", Emp.FTD_OSPPYTD, Emp.Touched_FTD_OSPPYTD Or isIns)
                b.AddN("FTD_ASPPYTD", Emp.FTD_ASPPYTD, Emp.Touched_FTD_ASPPYTD Or isIns)
                b.AddN("FTD_ShPPYTD", Emp.FTD_ShPPYTD, Emp.Touched_FTD_ShPPYTD Or isIns)
                b.AddN("FTD_SPBPYTD", Emp.FTD_SPBPYTD, Emp.Touched_FTD_SPBPYTD Or isIns)
                b.AddB("IncBHC", Emp.IncBHC, Emp.Touched_IncBHC Or isIns)
                b.Add("OrigSortCode", Emp.OrigSortCode, Emp.Touched_OrigSortCode Or isIns)
                b.Add("RecSortCode", Emp.RecSortCode, Emp.Touched_RecSortCode Or isIns)
                b.Add("BACSRndStr", Emp.BACSRndStr, Emp.Touched_BACSRndStr Or isIns)

                b.Add("PayFreq", Emp.PayFreq, Emp.Touched_PayFreq Or isIns)
                b.AddD("PmtDate", Emp.PmtDate, Emp.Touched_PmtDate Or isIns)
                b.Add("lateReportingReason", Emp.LateReason, Emp.Touched_LateReason Or isIns)
                b.AddN("WeekNo", Emp.WeekNo, Emp.Touched_WeekNo Or isIns)
                b.AddN("MonthNo", Emp.MonthNo, Emp.Touched_MonthNo Or isIns)
                b.Add("PeriodsCovered", Emp.PeriodsCovered, Emp.Touched_PeriodsCovered Or isIns)
                b.Add("HoursWorked", Emp.HoursWorked, Emp.Touched_HoursWorked Or isIns)
                b.Add("TaxCode", Emp.TaxCode, Emp.Touched_TaxCode Or isIns)
                b.AddB("BasisNonCumulative", Emp.BasisNonCumulative, Emp.Touched_BasisNonCumulative Or isIns)
                b.AddB("IsHours", Emp.IsHours, Emp.Touched_IsHours Or isIns)
                b.AddN("NoHours", Emp.NoHours, Emp.Touched_NoHours Or isIns)
                b.AddN("HourRate", Emp.HourRate, Emp.Touched_HourRate Or isIns)
                b.AddB("IsDays", Emp.IsDays, Emp.Touched_IsDays Or isIns)
                b.AddN("NoDays", Emp.NoDays, Emp.Touched_NoDays Or isIns)
                b.AddN("DayRate", Emp.DayRate, Emp.Touched_DayRate Or isIns)
                b.AddN("GrossPay", Emp.GrossPay, Emp.Touched_GrossPay Or isIns)
                b.AddN("GrossPayExcTCP", Emp.GrossPayExcTCP, Emp.Touched_GrossPayExcTCP Or isIns)
                b.AddN("TaxablePay", Emp.TaxablePay, Emp.Touched_TaxablePay Or isIns)
                b.AddN("NonTaxOrNICPmt", Emp.NonTaxOrNICPmt, Emp.Touched_NonTaxOrNICPmt Or isIns)
                b.AddN("DednsFromNetPay", Emp.DednsFromNetPay, Emp.Touched_DednsFromNetPay Or isIns)
                b.AddN("PayAfterStatDedns", Emp.PayAfterStatDedns, Emp.Touched_PayAfterStatDedns Or isIns)
                b.AddN("BenefitsTaxedViaPayroll", Emp.BenefitsTaxedViaPayroll, Emp.Touched_BenefitsTaxedViaPayroll Or isIns)
                b.AddN("EmpeeContribnsPaid", Emp.EmpeeContribnsPaid, Emp.Touched_EmpeeContribnsPaid Or isIns)
                b.AddN("ItemsSubjectToClass1NIC", Emp.ItemsSubjectToClass1NIC, Emp.Touched_ItemsSubjectToClass1NIC Or isIns)
                b.AddN("EmpeeContribnsNotPaid", Emp.EmpeeContribnsNotPaid, Emp.Touched_EmpeeContribnsNotPaid Or isIns)
                b.AddN("StudentLoanRecovered", Emp.StudentLoanRecovered, Emp.Touched_StudentLoanRecovered Or isIns)
                b.AddN("TaxDeductedOrRefunded", Emp.TaxDeductedOrRefunded, Emp.Touched_TaxDeductedOrRefunded Or isIns)
                b.AddB("OnStrike", Emp.OnStrike, Emp.Touched_OnStrike Or isIns)
                b.AddB("UnpaidAbsence", Emp.UnpaidAbsence, Emp.Touched_UnpaidAbsence Or isIns)
                b.AddN("SSPYTD", Emp.SSPYTD, Emp.Touched_SSPYTD Or isIns)
                b.AddN("SMPYTD", Emp.SMPYTD, Emp.Touched_SMPYTD Or isIns)
                b.AddN("OSPPYTD", Emp.OSPPYTD, Emp.Touched_OSPPYTD Or isIns)
                b.AddN("SAPYTD", Emp.SAPYTD, Emp.Touched_SAPYTD Or isIns)
                b.AddN("ASPPYTD", Emp.ASPPYTD, Emp.Touched_ASPPYTD Or isIns)
                b.AddN("ShPPYTD", Emp.ShPPYTD, Emp.Touched_ShPPYTD Or isIns)
                b.AddN("SPBPYTD", Emp.SPBPYTD, Emp.Touched_SPBPYTD Or isIns)
                b.AddN("TCPAmount", Emp.TrivialCommutationPayment, Emp.Touched_TrivialCommutationPayment Or isIns)
                b.Add("TCPType", Emp.TCPType, Emp.Touched_TCPType Or isIns)
                b.Add("SCON", Emp.SCON, Emp.Touched_SCON Or isIns)
                b.Add("AECat", Emp.AECat, Emp.Touched_AECat Or isIns)
                b.Add("AEStat", Emp.AEStat, Emp.Touched_AEStat Or isIns)
                b.AddD("AEEnrolementDate", Emp.AEEnrolementDate, Emp.Touched_AEEnrolementDate Or isIns)
                b.AddD("AEOptOutDate", Emp.AEOptOutDate, Emp.Touched_AEOptOutDate Or isIns)
                b.Add("AECalcBasis", Emp.AECalcBasis, Emp.Touched_AECalcBasis Or isIns)
                b.AddN("AEEmployeeCont", Emp.AEEmployeeCont, Emp.Touched_AEEmployeeCont Or isIns)
                b.AddN("AEEmployeeContAmt", Emp.AEEmployeeContAmt, Emp.Touched_AEEmployeeContAmt Or isIns)
                b.Add("AETaxRelief", Emp.AETaxRelief, Emp.Touched_AETaxRelief Or isIns)
                b.Add("AECalcBasisEmp", Emp.AECalcBasisEmp, Emp.Touched_AECalcBasisEmp Or isIns)
                b.AddN("AEEmployerCont", Emp.AEEmployerCont, Emp.Touched_AEEmployerCont Or isIns)
                b.AddN("AEEmployerContAmt", Emp.AEEmployerContAmt, Emp.Touched_AEEmployerContAmt Or isIns)
                b.AddN("AEGrosQualEarn", Emp.AEGrosQualEarn, Emp.Touched_AEGrosQualEarn Or isIns)
                b.AddN("AEGrosPenEarn", Emp.AEGrosPenEarn, Emp.Touched_AEGrosPenEarn Or isIns)
                b.AddN("AEEmployeeContDed", Emp.AEEmployeeContDed, Emp.Touched_AEEmployeeContDed Or isIns)
                b.AddN("AEEmployerContDed", Emp.AEEmployerContDed, Emp.Touched_AEEmployerContDed Or isIns)
                b.AddD("AEDatePaid", Emp.AEDatePaid, Emp.Touched_AEDatePaid Or isIns)
                b.Add("AENonPaytReason", Emp.AENonPaytReason, Emp.Touched_AENonPaytReason Or isIns)
                b.AddN("AEPensionable", Emp.AEPensionable, Emp.Touched_AEPensionable Or isIns)
                b.AddN("AEFLPenEarnEmpeeCont", Emp.AEFLPenEarnEmpeeCont, Emp.Touched_AEFLPenEarnEmpeeCont Or isIns)
                b.AddN("BasicPay", Emp.BasicPay, Emp.Touched_BasicPay Or isIns)
                b.AddN("Overtime", Emp.Overtime, Emp.Touched_Overtime Or isIns)
                b.AddN("Bonus", Emp.Bonus, Emp.Touched_Bonus Or isIns)
                b.AddN("DEA", Emp.DEA, Emp.Touched_DEA Or isIns)
                b.AddN("OHours", Emp.OHours, Emp.Touched_OHours Or isIns)
                b.AddN("ORate", Emp.ORate, Emp.Touched_ORate Or isIns)
                b.AddN("OHoursAlt", Emp.OHoursAlt, Emp.Touched_OHoursAlt Or isIns)
                b.AddN("ORateAlt", Emp.ORateAlt, Emp.Touched_ORateAlt Or isIns)
                b.AddN("OGrossPH", Emp.OGrossPH, Emp.Touched_OGrossPH Or isIns)
                b.AddN("OGrossPHAlt", Emp.OGrossPHAlt, Emp.Touched_OGrossPHAlt Or isIns)
                b.AddN("DRIncome", Emp.DRIncome, Emp.Touched_DRIncome Or isIns)
                b.AddN("DRIncomeYTD", Emp.DRIncomeYTD, Emp.Touched_DRIncomeYTD Or isIns)
                b.Add("ExtRef", Emp.ExtRef, Emp.Touched_ExtRef Or isIns)
                b.AddB("SmallEmpStatRecRate", Emp.SmallEmpStatRecRate, Emp.Touched_SmallEmpStatRecRate Or isIns)
                b.Add("slPlanType", Emp.slPlanType, Emp.Touched_slPlanType Or isIns)
                b.Add("ExternalPaymentRef", Emp.ExternalPaymentRef, Emp.Touched_ExternalPaymentRef Or isIns)
                b.AddB("OffPRWrkr", Emp.OffPRWrkr, Emp.Touched_OffPRWrkr Or isIns)
                b.AddN("NonNICTermPayt", Emp.NonNICTermPayt, Emp.Touched_NonNICTermPayt Or isIns)
                b.AddN("TermPayt", Emp.TermPayt, Emp.Touched_TermPayt Or isIns)
                b.AddN("PostGradLoanYTD", Emp.FTD_PostGradLoanYTD, Emp.Touched_FTD_PostGradLoanYTD Or isIns)
                b.AddN("PostGradLoan", Emp.PostGradLoan, Emp.Touched_PostGradLoan Or isIns)
                b.AddB("Man_SSP", Emp.Man_SSP, Emp.Touched_Man_SSP Or isIns)
                b.AddB("Man_SMP", Emp.Man_SMP, Emp.Touched_Man_SMP Or isIns)
                b.AddB("Man_SAP", Emp.Man_SAP, Emp.Touched_Man_SAP Or isIns)
                b.AddB("Man_SPP", Emp.Man_SPP, Emp.Touched_Man_SPP Or isIns)
                b.AddB("Man_ShPP", Emp.Man_ShPP, Emp.Touched_Man_ShPP Or isIns)
                b.AddN("SNCPYTD", Emp.SNCPYTD, Emp.Touched_SNCPYTD Or isIns)
                b.AddN("FTD_SNCPYTD", Emp.FTD_SNCPYTD, Emp.Touched_FTD_SNCPYTD Or isIns)

                Dim NILV As NILettersV()
                ' When b.CanExecute is False, no statement runs and Emp.ID keeps its value. The NI
                ' letter rows and statutory links below are still rewritten against that ID.
                If (b.CanExecute) Then
                    Dim comm As New OleDbCommand(b.BuildStatements, connLocal)
                    b.SetParameters(comm)
                    comm.ExecuteNonQuery()

                    If b.IsInsert Then
                        ' Only after an insert is the new key read back through this class's
                        ' default member on the same connection. It is converted with CLongS and
                        ' stored in Emp.ID, so all the child rows below use the new payment's ID.
                        Emp.ID = CLongS(Me(connLocal))
                    End If
                End If

                ' NI letter rows are replaced, not merged. Every existing row for this payment is
                ' deleted first, then one row is inserted per element of Emp.NILV. A save with
                ' NILV set to Nothing therefore leaves the payment with no NI letter rows at all.
                DeleteNILettersV(connLocal, Emp.ID)
                NILV = Emp.NILV
                If NILV IsNot Nothing Then
                    ' UBound of an empty array is -1, so a zero-length NILV inserts nothing. A
                    ' NILV of 3 elements runs I = 0, 1, 2 and inserts 3 rows.
                    For I As Integer = 0 To UBound(NILV)
                        Dim n As New SQLBuilder
                        n.TableName = "NILettersV"
                        n.IDName = "NILnVID"
                        ' A fresh builder is made for each element and always runs as an insert
                        ' with ID value 0. NILnVID is not taken from the NILettersV object.
                        n.IDValue = CStr(0)
                        n.IsInsert = True
                        ' The parent key is Emp.ID as it stands after the Payments save, which is
                        ' the newly read-back ID in the insert case. Every column here is flagged
                        ' True, so the whole row is written.
                        n.Add("PaymentID", CStr(Emp.ID), True)
                        n.Add("Letter", NILV(I).Letter, True)
                        n.Add("SCON", NILV(I).SCON, True)
                        n.AddN("GrossForNI", CStr(NILV(I).GrossForNI), True)
                        n.AddN("GrossForNIYTD", CStr(NILV(I).GrossForNIYTD), True)
                        n.AddN("LEL", CStr(NILV(I).LEL), True)
                        n.AddN("LELtoPT", CStr(NILV(I).LELtoPT), True)
                        n.AddN("LELtoST", CStr(NILV(I).LELtoST), True)
                        n.AddN("STtoPT", CStr(NILV(I).STtoPT), True)
                        ' The column names here do not all match the property they take: PTtoUAP
                        ' is filled from UAP and UAPtoUEL from UEL. The other columns take the
                        ' property of the same name.
                        n.AddN("PTtoUAP", CStr(NILV(I).UAP), True)
                        n.AddN("UAPtoUEL", CStr(NILV(I).UEL), True)
                        n.AddN("PTtoFUST", CStr(NILV(I).PTtoFUST), True)
                        n.AddN("FUSTtoUEL", CStr(NILV(I).FUSTtoUEL), True)
                        n.AddN("OverUEL", CStr(NILV(I).OverUEL), True)
                        n.AddN("EmeConts", CStr(NILV(I).EmeConts), True)
                        n.AddN("EmrConts", CStr(NILV(I).EmrConts), True)
                        n.AddN("ST", CStr(NILV(I).ST), True)
                        n.AddN("STtoLEL", CStr(NILV(I).STtoLEL), True)
                        n.AddB("DefermentRefunds", CStr(NILV(I).DefermentRefunds), True)
                        ' The check uses the same CanExecute, BuildStatements and SetParameters
                        ' sequence as the Payments save, with a new command for each row.
                        If (n.CanExecute) Then
                            Dim comm As New OleDbCommand(n.BuildStatements, connLocal)
                            n.SetParameters(comm)
                            comm.ExecuteNonQuery()
                        End If
                    Next
                End If

                ' Like the NI letters, the statutory links are deleted and then added again, one
                ' call per type, from the six ID properties on Emp.
                DeletePaymentStatLinks(connLocal, Emp.ID)
                AddPaymentStatLinks(connLocal, Emp.ID, Emp.SSPID)
                AddPaymentStatLinks(connLocal, Emp.ID, Emp.SMPID)
                AddPaymentStatLinks(connLocal, Emp.ID, Emp.OSPPID)
                AddPaymentStatLinks(connLocal, Emp.ID, Emp.ASPPID)
                AddPaymentStatLinks(connLocal, Emp.ID, Emp.SAPID)
                AddPaymentStatLinks(connLocal, Emp.ID, Emp.ShPPID)
                ' Each call gets the IDs captured before the save, the ID now linked, and the type
                ' name. That lets a record that was unlinked by this save and a record that was
                ' newly linked both be updated. This is why the arrays had to be read before the
                ' links were deleted.
                SetIsPaidFlags(connLocal, arrOldSSP, Emp.SSPID, "SSP")
                SetIsPaidFlags(connLocal, arrOldSMP, Emp.SMPID, "SMP")
                SetIsPaidFlags(connLocal, arrOldOSPP, Emp.OSPPID, "OSPP")
                SetIsPaidFlags(connLocal, arrOldASPP, Emp.ASPPID, "ASPP")
                SetIsPaidFlags(connLocal, arrOldSAP, Emp.SAPID, "SAP")
                SetIsPaidFlags(connLocal, arrOldShPP, Emp.ShPPID, "ShPP")

                ' SetOrigs runs only after every write above has succeeded. If anything throws,
                ' control jumps to the Catch block and this call is skipped.
                Emp.SetOrigs()

                ' The connection is closed here on success. The Catch block closes it on failure,
                ' so it is not left open on either path.
                If connLocal IsNot Nothing Then connLocal.Close()
            End If

        Catch ex As Exception
            ' The connection is closed before the message box is shown, so it is not held open
            ' while the dialog waits for the user.
            If connLocal IsNot Nothing Then connLocal.Close()
            ' The error is shown to the user and then rethrown, so the caller can tell that the
            ' save failed.
            MsgBox(ex.Message)
            Throw
        End Try
    End Sub

#End Region


End Class
