' Copies a payroll's live records into archive tables keyed by an archive ID, as a partial part of
' the data connection class. CreateArchiveRec finds or creates the yearEnds row whose ID serves as
' that archive ID. The save methods then insert employee, previous-figure, payment, NI-letter and
' P32 rows tagged with it, and ArchiveP32s copies a payroll's P32s in bulk. Each method opens its
' own connection from Connection and closes it on success or failure. Errors are shown in a
' message box and swallowed, except in ArchiveP32s, which passes them on to the caller.
Option Explicit On

Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

#Region "Archive"
    ''' <summary>
    ''' Writes one ArcEmployees row for the employee and then one ArcPrevFigures row for the
    ''' employee's previous figures, both on the same connection and both tagged with ArcID and
    ''' payrollID. The employee's SetOrigs is called only if both steps finish without an exception;
    ''' if either insert fails, the message box is shown and SetOrigs is skipped. Nothing is
    ''' returned, so a caller cannot tell a failed archive from a successful one.
    ''' </summary>
    Public Sub SaveArcEmployee(ByRef Emp As Employee, payrollID As Long, ArcID As Long, EmpID As Long)
        Dim conn As OleDbConnection = Nothing
        Try
            ' A Nothing connection skips all work quietly, with no message and no exception.
            conn = Connection
            If conn IsNot Nothing Then
                Dim sb As New SQLBuilder()
                sb.TableName = "ArcEmployees" 'Set the Table name

                sb.IDName = "employeeID" 'Tell the class what the key field is called so it can be updated
                ' The blank IDValue is paired with IsInsert set to True below, so the builder is
                ' asked for an insert, never an update of an existing archive row.
                sb.IDValue = "" 'Tell it which one we'll be adding - used to decide if were going to be inserting a new record or updating an existing
                Dim isNew As Boolean = True
                sb.IsInsert = isNew 'True if this is an insert Statement

                'don't add standard field ArcEmployees.ArcEmployeeID due to autonumber
                sb.Add("ArcID", ArcID, True)
                sb.Add("PayrollID", payrollID, True)
                sb.Add("EmployeeID", EmpID, True)
                sb.AddB("PaymentToNonInd", Emp.PaymentToNonInd, True)
                sb.Add("Ttl", Emp.Ttl, True)
                sb.Add("Fore1", Emp.Fore1, True)
                sb.Add("Fore2", Emp.Fore2, True)
                sb.Add("Initials", Emp.Initials, True)
                sb.Add("Sur", Emp.Sur, True)
                sb.Add("Gender", Emp.Gender, True)
                sb.AddD("BirthDate", Emp.BirthDate, True)
                sb.Add("NINO", Emp.NINO, True)
                sb.Add("PayId", Emp.PayId, True)
                sb.Add("PassportNumber", Emp.PassportNumber, True)
                sb.Add("Address1", Emp.Line1, True)
                sb.Add("Address2", Emp.Line2, True)
                sb.Add("Address3", Emp.Line3, True)
                sb.Add("Address4", Emp.Line4, True)
                sb.Add("UKPostcode", Emp.UKPostcode, True)
                sb.Add("ForeignCountry", Emp.ForeignCountry, True)
                sb.Add("PrtnrTtl", Emp.PrtnrTtl, True)
                sb.Add("PrtnrFore1", Emp.PrtnrFore1, True)
                sb.Add("PrtnrFore2", Emp.PrtnrFore2, True)
                sb.Add("PrtnrInitials", Emp.PrtnrInitials, True)
                sb.Add("PrtnrSur", Emp.PrtnrSur, True)
                sb.AddD("PrtnrBirthDate", Emp.PrtnrBirthDate, True)
                sb.Add("PrtnrNINO", Emp.PrtnrNINO, True)
                sb.Add("TaxCode", Emp.TaxCode, True)
                sb.AddB("BasisNonCumulative", Emp.BasisNonCumulative, True)
                sb.AddB("IncBHC", Emp.IncBHC, True)
                sb.Add("OrigSortCode", Emp.OrigSortCode, True)
                sb.Add("RecSortCode", Emp.RecSortCode, True)
                sb.Add("NILetter", Emp.NILetter, True)
                sb.AddB("StudentLoan", Emp.StudentLoan, True)
                sb.AddB("SrtrStudentLoan", Emp.SrtrStudentLoan, True)
                sb.Add("PayFreq", Emp.PayFreq, True)
                sb.Add("HoursWorked", Emp.HoursWorked, True)
                sb.AddB("IsDirector", Emp.IsDirector, True)
                sb.Add("DirectorsNIC", Emp.DirectorsNIC, True)
                sb.AddD("ApptOfDirector", Emp.ApptOfDirector, True)
                ' The column name does not follow the property name here: startDateSubmitted takes
                ' the NoStarter flag, and LeaveDateSubmitted below takes LeavingDateSubmitted.
                sb.AddB("startDateSubmitted", Emp.NoStarter, True)
                sb.AddD("StartDate", Emp.StartDate, True)
                sb.AddB("LeaveDateSubmitted", Emp.LeavingDateSubmitted, True)
                sb.AddD("LeaveDate", Emp.LeavingDate, True)
                sb.AddB("OccPensionBereaved", Emp.Bereaved, True)
                sb.AddN("OccPensionAmount", Emp.occPenAmount, True)
                sb.Add("Notes", Emp.Notes, True)
                sb.AddB("OccPenInd", Emp.OccPenInd, True)
                sb.Add("StartDec", Emp.StartDec, True)
                sb.AddB("Stay183DaysOrMore", Emp.Stay183DaysOrMore, True)
                sb.AddB("StayLessThan183Days", Emp.StayLessThan183Days, True)
                sb.AddB("InOutUK", Emp.InOutUK, True)
                sb.AddB("EEACitizen", Emp.EEACitizen, True)
                sb.AddB("EPM6", Emp.EPM6, True)
                sb.Add("P45TaxCode", Emp.P45TaxCode, True)
                sb.AddB("P45BasisNonCumulative", Emp.P45BasisNonCumulative, True)
                sb.AddN("P45TotalPay", Emp.P45TotalPay, True)
                sb.AddN("P45TotalTax", Emp.P45TotalTax, True)
                sb.AddD("P45LeavingDate", Emp.P45LeavingDate, True)
                sb.Add("StartingForm", Emp.StartingForm, True)
                sb.AddN("regPayAmount", Emp.regPayAmount, True)
                sb.AddB("IsRegHours", Emp.IsRegHours, True)
                sb.AddN("RegNoHours", Emp.RegNoHours, True)
                sb.AddN("RegHourRate", Emp.RegHourRate, True)
                sb.AddB("IsRegDays", Emp.IsRegDays, True)
                sb.AddN("RegNoDays", Emp.RegNoDays, True)
                sb.AddN("RegDayRate", Emp.RegDayRate, True)
                sb.Add("TaxWkOfApptOfDirector", Emp.TaxWkOfApptOfDirector, True)
                sb.Add("SCON", Emp.SCON, True)
                sb.Add("AECat", Emp.AECat, True)
                sb.Add("AEStat", Emp.AEStat, True)
                sb.AddD("AEEnrolementDate", Emp.AEEnrolementDate, True)
                sb.AddD("AEOptOutDate", Emp.AEOptOutDate, True)
                sb.AddB("AEOptOutFormSub", Emp.AEOptOutFormSub, True)
                sb.Add("AEOptOutRef", Emp.AEOptOutRef, True)
                sb.Add("AECalcBasis", Emp.AECalcBasis, True)
                sb.AddN("AEEmployeeCont", Emp.AEEmployeeCont, True)
                sb.AddN("AEEmployeeContAmt", Emp.AEEmployeeContAmt, True)
                sb.Add("AETaxRelief", Emp.AETaxRelief, True)
                sb.Add("AECalcBasisEmp", Emp.AECalcBasisEmp, True)
                sb.AddN("AEEmployerCont", Emp.AEEmployerCont, True)
                sb.AddN("AEEmployerContAmt", Emp.AEEmployerContAmt, True)
                sb.AddB("FlexiblyAccPensRight", Emp.FlexiblyAccPensRight, True)
                sb.Add("slPlanType", Emp.slPlanType, True)
                sb.AddB("DEA", Emp.DEA, True)
                sb.Add("DEARate", Emp.DEARate, True)
                sb.AddN("RegTxblAmt", Emp.RegTxblAmt, True)
                sb.AddN("RegNonTxblAmt", Emp.RegNonTxblAmt, True)
                sb.Add("RegPaytTyp", Emp.RegPaytTyp, True)
                sb.Add("ExternalEmployeeRef", Emp.ExternalEmployeeRef, True)
                ' The insert runs only when the builder reports it can execute; otherwise the
                ' employee row is skipped silently but the previous-figures insert below is still
                ' attempted.
                If sb.CanExecute Then
                    Dim cmd As OleDbCommand

                    ' The statement text comes from the builder, and its values are attached as
                    ' command parameters instead of being written into the SQL.
                    cmd = New OleDbCommand(sb.BuildStatements(), conn)
                    sb.SetParameters(cmd)
                    cmd.ExecuteNonQuery()
                End If
                ' save ArcPrevFigures
                Dim pfID As Long = 0 ' autonumber
                ' A second builder is used so the previous-figures columns stay separate from the
                ' employee columns gathered above.
                Dim isNewPF As Boolean = True
                Dim sbPF As New SQLBuilder
                sbPF.TableName = "ArcPrevFigures"
                sbPF.IDName = "pfID"
                sbPF.IDValue = pfID
                sbPF.IsInsert = isNewPF
                ' The pfID column is filled with the employee ID, while IDValue above is 0.
                sbPF.Add("pfID", EmpID, True)
                sbPF.Add("ArcID", ArcID, True)
                sbPF.Add("empId", EmpID, True)
                sbPF.Add("prID", payrollID, True)
                sbPF.AddD("PFTDTaxYearEndDate", Emp.PFTDTaxYearEndDate, True)
                sbPF.AddN("PFTDGross", Emp.PFTDGross, True)
                sbPF.AddN("PFTDTax", Emp.PFTDTax, True)
                sbPF.Add("PFTDNILetter", Emp.PFTDNILetter, True)
                sbPF.AddN("PFTDGrossForNI", Emp.PFTDGrossForNI, True)
                sbPF.AddN("PFTDLEL", Emp.PFTDLEL, True)
                sbPF.AddN("PFTDLELToPT", Emp.PFTDLELToPT, True)
                sbPF.AddN("PFTDPTToUEL", Emp.PFTDPTToUEL, True)
                sbPF.AddN("PFTDEmployerNI", Emp.PFTDEmployerNI, True)
                sbPF.AddN("PFTDEmployeeNI", Emp.PFTDEmployeeNI, True)
                sbPF.AddN("PFTDSMP", Emp.PFTDSMP, True)
                sbPF.AddN("PFTDSPP", Emp.PFTDSPP, True)
                sbPF.AddN("PFTDSAP", Emp.PFTDSAP, True)
                sbPF.AddN("PFTDShPP", Emp.PFTDShPP, True)
                sbPF.AddN("PFTDSL", Emp.PFTDSL, True)
                sbPF.AddN("PFTDBenTaxedViaPR", Emp.PFTDBenTaxedViaPR, True)
                sbPF.AddN("PFTDEmpeePenContsUPNA", Emp.PFTDEmpeePenContsUPNA, True)
                sbPF.AddN("PFTDEmpeePenContsNUPNA", Emp.PFTDEmpeePenContsNUPNA, True)
                sbPF.AddN("PFTDPGLoan", Emp.PFTDPGLoan, True)
                sbPF.AddN("PFTDDRIncome", Emp.PFTDDRIncome, True)
                If sbPF.CanExecute Then
                    Dim cmdPF As OleDbCommand

                    cmdPF = New OleDbCommand(sbPF.BuildStatements(), conn)
                    sbPF.SetParameters(cmdPF)
                    cmdPF.ExecuteNonQuery()
                End If
                ' Called only after both inserts have been attempted, so that the object's
                ' recorded original values line up with what was just archived.
                Emp.SetOrigs()
            End If
            ' The connection is closed here on the normal path and in the Catch on the failure
            ' path; there is no Finally block, so both closes must be kept.
            If conn IsNot Nothing Then conn.Close()
        Catch ex As Exception
            If conn IsNot Nothing Then conn.Close()
            ' The exception is reported and not rethrown, so callers keep going after a failed
            ' archive.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Archives one P32 record into ArcP32s under ArcID and the given payroll. Afterwards the
    ''' record is marked as not new and its originals are reset. Its column list differs from the
    ''' bulk copy in ArchiveP32s: it includes P32ID but not the AL*, EmpAllow or SNCP columns.
    ''' </summary>
    Public Sub SaveArcP32(ByRef P32 As P32Rec, ByVal payrollID As Long, ArcID As Long)
        Dim conn As OleDbConnection = Nothing
        Try
            conn = Connection
            If conn IsNot Nothing Then

                Dim sb As New SQLBuilder()
                sb.TableName = "ArcP32s" 'Set the Table name

                sb.IDName = "P32ID" 'Tell the class what the key field is called so it can be updated
                ' IDValue is set to the record's own P32ID, but IsInsert is forced to True just
                ' below, so an insert is always requested.
                sb.IDValue = P32.P32ID 'Tell it which one we'll be adding - used to decide if were going to be inserting a new record or updating an existing

                sb.IsInsert = True 'True if this is an insert Statement

                'don't add standard field ArcP32s.ArcID due to autonumber
                sb.AddN("ArcID", ArcID, True)
                sb.AddN("P32ID", P32.P32ID, True)
                sb.AddN("PayrollID", payrollID, True)

                sb.AddN("MonthNo", P32.MonthNo, True)
                sb.AddD("TYStartDate", P32.TYStartDate, True)
                sb.AddD("PymtFromDt", P32.PymtFromDt, True)
                sb.AddD("PymtToDt", P32.PymtToDt, True)
                sb.AddN("PAYEIncTax", P32.PAYEIncTax, True)
                sb.AddN("StudLoanDeds", P32.StudLoanDeds, True)
                sb.AddN("GrossNICs", P32.GrossNICs, True)
                sb.AddN("IncTaxSubCont", P32.IncTaxSubCont, True)
                sb.AddN("CISDedMade", P32.CISDedMade, True)
                sb.AddN("CISDedSuffered", P32.CISDedSuffered, True)
                sb.AddN("SSPRec", P32.SSPRec, True)
                sb.AddN("SMPRec", P32.SMPRec, True)
                sb.AddN("SMPNIComp", P32.SMPNIComp, True)
                sb.AddN("OSPPRec", P32.OSPPRec, True)
                sb.AddN("OSPPNIComp", P32.OSPPNIComp, True)
                sb.AddN("ASPPRec", P32.ASPPRec, True)
                sb.AddN("ASPPNIComp", P32.ASPPNIComp, True)
                sb.AddN("SAPRec", P32.SAPRec, True)
                sb.AddN("SAPNIComp", P32.SAPNIComp, True)
                sb.AddN("SPBPRec", P32.SPBPRec, True)
                sb.AddN("SPBPNIComp", P32.SPBPNIComp, True)
                sb.AddN("TotDedsFromNICs", P32.TotDedsFromNICs, True)
                sb.AddN("NetNICs", P32.NetNICs, True)
                sb.AddN("AmountDue", P32.AmountDue, True)

                sb.AddB("Manual", P32.Manual, True)

                ' If the builder cannot execute, no row is written, yet NewRec and SetOrigs below
                ' still run.
                If sb.CanExecute Then
                    Dim cmd As OleDbCommand
                    cmd = New OleDbCommand(sb.BuildStatements(), conn)
                    sb.SetParameters(cmd)
                    cmd.ExecuteNonQuery()
                End If
                ' Marking the record as not new and resetting its originals is skipped if the
                ' insert throws, because control jumps straight to the Catch.
                P32.NewRec = False
                P32.SetOrigs()
            End If
            If conn IsNot Nothing Then conn.Close()
        Catch ex As Exception
            If conn IsNot Nothing Then conn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Archives one payment (an Employment) into ArcPayments, then one ArcNILettersV row for each
    ''' entry in its NI letter array. All inserts share the same connection. SetOrigs on the
    ''' employment runs only after the last NI-letter insert succeeds, so a failure partway through
    ''' the loop leaves some letters archived and the originals unchanged.
    ''' </summary>
    Public Sub SaveArcEmployment(ByRef Emp As Employment, payrollID As Long, employeeID As Long, ArcID As Long, SubID As Long, PymtID As Long)
        Dim conn As OleDbConnection = Nothing
        Try
            conn = Connection
            If conn IsNot Nothing Then

                Dim sb As New SQLBuilder()
                sb.TableName = "ArcPayments" 'Set the Table name

                sb.IDName = "paymentID" 'Tell the class what the key field is called so it can be updated
                ' The payment ID is also stored as an ordinary paymentID column below, which is
                ' what links the NI-letter rows back to this payment.
                sb.IDValue = PymtID 'Tell it which one we'll be adding - used to decide if were going to be inserting a new record or updating an existing

                sb.IsInsert = True 'True if this is an insert Statement

                ' don't add standard field ArcPayments.ArcPaymentID's value just because it is an autonumber field
                sb.Add("ArcID", ArcID, True)
                sb.Add("paymentID", PymtID, True)
                sb.Add("employeeID", employeeID, True)
                ' FPSSubmitted and Refunded are converted to strings before being passed to AddB,
                ' while the other flags are passed as they are.
                sb.AddB("FPSSubmitted", CStr(Emp.FPSSubmitted), True)
                sb.AddB("Refunded", CStr(Emp.Refunded), True)
                sb.AddN("RefundID", Emp.RefundID, True)
                sb.Add("DirectorsNIC", Emp.DirectorsNIC, True)
                sb.Add("PayId", Emp.PayId, True)
                sb.AddB("IsDirector", Emp.IsDirector, True)
                sb.AddN("FTDGrossPay", Emp.FTD_GrossPay, True)
                sb.AddN("FTDTaxablePay", Emp.FTD_TaxablePay, True)
                sb.AddN("FTDTotalTax", Emp.FTD_TotalTax, True)
                sb.AddN("FTD_StudentLoansTD", Emp.FTD_StudentLoansTD, True)
                sb.AddN("FTD_BenefitsTaxedViaPayrollYTD", Emp.FTD_BenefitsTaxedViaPayrollYTD, True)
                sb.AddN("FTD_EmpeeContribnsPaidYTD", Emp.FTD_EmpeeContribnsPaidYTD, True)
                sb.AddN("FTD_EmpeeContribnsNotPaidYTD", Emp.FTD_EmpeeContribnsNotPaidYTD, True)
                sb.AddN("FTD_EmpeeContribnsYTD", Emp.FTD_EmpeeContribnsYTD, True)
                sb.AddN("FTD_GrossEarningsForNICsYTD", Emp.FTD_GrossEarningsForNICsYTD, True)
                sb.AddN("FTD_SSPYTD", Emp.FTD_SSPYTD, True)
                sb.AddN("FTD_SMPYTD", Emp.FTD_SMPYTD, True)
                sb.AddN("FTD_SAPYTD", Emp.FTD_SAPYTD, True)
                sb.AddN("FTD_OSPPYTD", Emp.FTD_OSPPYTD, True)
                sb.AddN("FTD_ASPPYTD", Emp.FTD_ASPPYTD, True)
                sb.AddN("FTD_ShPPYTD", Emp.FTD_ShPPYTD, True)
                sb.AddN("FTD_SNCPYTD", Emp.FTD_SNCPYTD, True)
                sb.AddN("SNCPYTD", Emp.SNCPYTD, True)
                sb.AddB("IncBHC", Emp.IncBHC, True)
                sb.Add("OrigSortCode", Emp.OrigSortCode, True)
                sb.Add("RecSortCode", Emp.RecSortCode, True)
                sb.Add("BACSRndStr", Emp.BACSRndStr, True)
                sb.Add("PayFreq", Emp.PayFreq, True)
                sb.AddD("PmtDate", Emp.PmtDate, True)
                sb.Add("lateReportingReason", Emp.LateReason, True)
                sb.AddN("WeekNo", Emp.WeekNo, True)
                sb.AddN("MonthNo", Emp.MonthNo, True)
                sb.Add("PeriodsCovered", Emp.PeriodsCovered, True)
                sb.Add("HoursWorked", Emp.HoursWorked, True)
                sb.Add("TaxCode", Emp.TaxCode, True)
                sb.AddB("BasisNonCumulative", Emp.BasisNonCumulative, True)
                sb.AddB("IsHours", Emp.IsHours, True)
                sb.AddN("NoHours", Emp.NoHours, True)
                sb.AddN("HourRate", Emp.HourRate, True)
                sb.AddB("IsDays", Emp.IsDays, True)
                sb.AddN("NoDays", Emp.NoDays, True)
                sb.AddN("DayRate", Emp.DayRate, True)
                sb.AddN("GrossPay", Emp.GrossPay, True)
                sb.AddN("GrossPayExcTCP", Emp.GrossPayExcTCP, True)
                sb.AddN("TaxablePay", Emp.TaxablePay, True)
                sb.AddN("NonTaxOrNICPmt", Emp.NonTaxOrNICPmt, True)
                sb.AddN("DednsFromNetPay", Emp.DednsFromNetPay, True)
                sb.AddN("PayAfterStatDedns", Emp.PayAfterStatDedns, True)
                sb.AddN("BenefitsTaxedViaPayroll", Emp.BenefitsTaxedViaPayroll, True)
                sb.AddN("EmpeeContribnsPaid", Emp.EmpeeContribnsPaid, True)
                sb.AddN("ItemsSubjectToClass1NIC", Emp.ItemsSubjectToClass1NIC, True)
                sb.AddN("EmpeeContribnsNotPaid", Emp.EmpeeContribnsNotPaid, True)
                sb.AddN("StudentLoanRecovered", Emp.StudentLoanRecovered, True)
                sb.AddN("TaxDeductedOrRefunded", Emp.TaxDeductedOrRefunded, True)
                sb.AddB("OnStrike", Emp.OnStrike, True)
                sb.AddB("UnpaidAbsence", Emp.UnpaidAbsence, True)
                sb.AddN("SSPYTD", Emp.SSPYTD, True)
                sb.AddN("SMPYTD", Emp.SMPYTD, True)
                sb.AddN("OSPPYTD", Emp.OSPPYTD, True)
                sb.AddN("SAPYTD", Emp.SAPYTD, True)
                sb.AddN("ASPPYTD", Emp.ASPPYTD, True)
                sb.AddN("ShPPYTD", Emp.ShPPYTD, True)
                ' The column is named TCPAmount, but it takes the TrivialCommutationPayment
                ' property.
                sb.AddN("TCPAmount", Emp.TrivialCommutationPayment, True)
                sb.Add("TCPType", Emp.TCPType, True)
                sb.Add("SCON", Emp.SCON, True)
                sb.Add("AECat", Emp.AECat, True)
                sb.Add("AEStat", Emp.AEStat, True)
                sb.AddD("AEEnrolementDate", Emp.AEEnrolementDate, True)
                sb.AddD("AEOptOutDate", Emp.AEOptOutDate, True)
                sb.Add("AECalcBasis", Emp.AECalcBasis, True)
                sb.AddN("AEEmployeeCont", Emp.AEEmployeeCont, True)
                sb.AddN("AEEmployeeContAmt", Emp.AEEmployeeContAmt, True)
                sb.Add("AETaxRelief", Emp.AETaxRelief, True)
                sb.Add("AECalcBasisEmp", Emp.AECalcBasisEmp, True)
                sb.AddN("AEEmployerCont", Emp.AEEmployerCont, True)
                sb.AddN("AEEmployerContAmt", Emp.AEEmployerContAmt, True)
                sb.AddN("AEGrosQualEarn", Emp.AEGrosQualEarn, True)
                sb.AddN("AEGrosPenEarn", Emp.AEGrosPenEarn, True)
                sb.AddN("AEEmployeeContDed", Emp.AEEmployeeContDed, True)
                sb.AddN("AEEmployerContDed", Emp.AEEmployerContDed, True)
                sb.AddD("AEDatePaid", Emp.AEDatePaid, True)
                sb.Add("AENonPaytReason", Emp.AENonPaytReason, True)
                sb.AddN("AEPensionable", Emp.AEPensionable, True)
                sb.AddN("AEFLPenEarnEmpeeCont", Emp.AEFLPenEarnEmpeeCont, True)
                sb.AddN("BasicPay", Emp.BasicPay, True)
                sb.AddN("Overtime", Emp.Overtime, True)
                sb.AddN("Bonus", Emp.Bonus, True)
                sb.AddN("DEA", Emp.DEA, True)
                sb.AddN("OHours", Emp.OHours, True)
                sb.AddN("ORate", Emp.ORate, True)
                sb.AddN("OHoursAlt", Emp.OHoursAlt, True)
                sb.AddN("ORateAlt", Emp.ORateAlt, True)
                sb.Add("ExtRef", Emp.ExtRef, True)
                sb.Add("slPlanType", Emp.slPlanType, True)
                sb.Add("ExternalPaymentRef", Emp.ExternalPaymentRef, True)
                If sb.CanExecute Then
                    Dim cmd As OleDbCommand

                    cmd = New OleDbCommand(sb.BuildStatements(), conn)
                    sb.SetParameters(cmd)
                    cmd.ExecuteNonQuery()
                End If
                ' A Nothing array skips the NI-letter archive entirely. An empty array has an
                ' upper bound of -1, so the loop body never runs.
                Dim NILV() As NILettersV = Emp.NILV
                If NILV IsNot Nothing Then
                    For i As Integer = 0 To UBound(NILV)
                        Dim sbNILV As New SQLBuilder

                        sbNILV.TableName = "ArcNILettersV"  'Set the Table name

                        sbNILV.IDName = "NILnVID" 'Tell the class what the key field is called so it can be updated
                        ' IDValue 0 with IsInsert True asks for a fresh insert for every letter;
                        ' the row's NILnVID value is supplied explicitly as a column below.
                        sbNILV.IDValue = 0 'Tell it which one we'll be adding - used to decide if were going to be inserting a new record or updating an existing

                        sbNILV.IsInsert = True 'True if this is an insert Statement

                        'don't add standard field ArcNILettersV.ArcNILnVID due to autonumber
                        sbNILV.Add("ArcID", ArcID, True)
                        ' The ID is derived from the payment ID and the loop position. For
                        ' example, PymtID 57 gives 571 for the first letter and 572 for the
                        ' second. IDs stay distinct between payments only while a payment has at
                        ' most ten letters, since the eleventh (i = 10) would give 58 * 10 + 1,
                        ' the same as the first letter of payment 58.
                        sbNILV.Add("NILnVID", PymtID * 10 + i + 1, True)
                        sbNILV.Add("PaymentID", PymtID, True)
                        sbNILV.Add("Letter", NILV(i).Letter, True)
                        sbNILV.Add("SCON", NILV(i).SCON, True)
                        sbNILV.AddN("GrossForNI", NILV(i).GrossForNI, True)
                        sbNILV.AddN("GrossForNIYTD", NILV(i).GrossForNIYTD, True)
                        sbNILV.AddN("LEL", NILV(i).LEL, True)
                        sbNILV.AddN("LELtoPT", NILV(i).LELtoPT, True)
                        sbNILV.AddN("LELtoST", NILV(i).LELtoST, True)
                        sbNILV.AddN("STtoPT", NILV(i).STtoPT, True)
                        ' Column names do not match property names here: PTtoUAP takes UAP and
                        ' UAPtoUEL takes UEL.
                        sbNILV.AddN("PTtoUAP", NILV(i).UAP, True)
                        sbNILV.AddN("UAPtoUEL", NILV(i).UEL, True)
                        sbNILV.AddN("OverUEL", NILV(i).OverUEL, True)
                        sbNILV.AddN("EmeConts", NILV(i).EmeConts, True)
                        sbNILV.AddN("EmrConts", NILV(i).EmrConts, True)
                        sbNILV.AddB("DefermentRefunds", NILV(i).DefermentRefunds, True)
                        ' Each letter builds and runs its own statement, so an exception on one
                        ' letter stops the loop and leaves the earlier letters already inserted.
                        If sbNILV.CanExecute Then
                            Dim cmdNILV As OleDbCommand

                            cmdNILV = New OleDbCommand(sbNILV.BuildStatements(), conn)
                            sbNILV.SetParameters(cmdNILV)
                            cmdNILV.ExecuteNonQuery()
                        End If
                    Next
                End If
                Emp.SetOrigs()
            End If
            If conn IsNot Nothing Then conn.Close()
        Catch ex As Exception
            If conn IsNot Nothing Then conn.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ID of the yearEnds row for this payroll and tax-year-end date, creating that row
    ''' first if GetYearEndID finds none. It returns 0 when there is no connection or when any step
    ''' throws. For example, if GetYearEndID returns 12, no insert happens and 12 is returned; if it
    ''' returns 0, a row is inserted and its new ID is returned.
    ''' </summary>
    Public Function CreateArchiveRec(prID As Long, TaxYrEndDate As String) As Long
        Dim arcID As Long = 0
        Dim conn As OleDbConnection = Nothing
        Try
            conn = Connection
            If conn IsNot Nothing Then
                arcID = GetYearEndID(conn, prID, TaxYrEndDate)
                ' Any value of 0 or below counts as "not found", so a negative result from the
                ' lookup also leads to a new row being created.
                If arcID <= 0 Then
                    ' create rec in yearEnd
                    Dim cmd As OleDbCommand

                    cmd = New OleDbCommand("INSERT INTO yearEnds ( payrollID, taxYearEndDate ) VALUES(?, ?);", conn)
                    ' OLE DB binds ? placeholders by position, not by name, so these two
                    ' parameters must be added in the same order as the columns in the INSERT.
                    cmd.Parameters.AddWithValue("[prID]", prID)
                    ' The date string is passed through FormatXD before binding instead of being
                    ' stored exactly as given.
                    cmd.Parameters.AddWithValue("[TYED]", FormatXD(TaxYrEndDate))
                    cmd.ExecuteNonQuery()
                    ' The new row's ID is read through the class's default member on the same
                    ' connection, right after the insert; it must use this connection, not a new
                    ' one.
                    arcID = CLng(Me(conn))
                End If
            End If
            If conn IsNot Nothing Then conn.Close()
        Catch ex As Exception
            If conn IsNot Nothing Then conn.Close()
            ' After an error the message box is shown and arcID keeps whatever value it had, so
            ' the caller may receive 0 or the ID returned by the lookup.
            MsgBox(ex.Message)
        End Try
        Return arcID
    End Function

    ''' <summary>
    ''' Copies every P32s row of the payroll into ArcP32s with a single INSERT … SELECT, stamping
    ''' each copy with arcID. Unlike the other methods here, it rethrows after showing the error, so
    ''' the caller's archive run stops on failure.
    ''' </summary>
    Public Sub ArchiveP32s(prID As Long, arcID As Long)
        Dim conn As OleDbConnection = Nothing
        Try
            conn = Connection
            If conn IsNot Nothing Then
                Dim cmdP32 As OleDbCommand

                ' The first ? is the constant ArcID value in the select list and the second is the
                ' payrollID filter in the WHERE clause. When no P32s rows match, no rows are
                ' inserted and no error is raised.
                cmdP32 = New OleDbCommand("INSERT INTO ArcP32s(ArcID, payrollID, MonthNo, TYStartDate, PymtFromDt, PymtToDt, PAYEIncTax, StudLoanDeds, GrossNICs, IncTaxSubCont, SSPRec, SMPRec, SMPNIComp, OSPPRec, OSPPNIComp, ASPPRec, ASPPNIComp, SAPRec, SAPNIComp, TotDedsFromNICs, NetNICs, AmountDue, Manual, CISDedMade, CISDedSuffered, ALRelevantPayToDate, ALAllowanceToDate, ALDueToDate, ALPreviouslyPaid, ALDueThisMonth, EmpAllow, SPBPRec, SPBPNIComp, SNCPRec, SNCPNIComp) SELECT ? AS Expr1, P32s.payrollID, P32s.MonthNo, P32s.TYStartDate, P32s.PymtFromDt, P32s.PymtToDt, P32s.PAYEIncTax, P32s.StudLoanDeds, P32s.GrossNICs, P32s.IncTaxSubCont, P32s.SSPRec, P32s.SMPRec, P32s.SMPNIComp, P32s.OSPPRec, P32s.OSPPNIComp, P32s.ASPPRec, P32s.ASPPNIComp, P32s.SAPRec, P32s.SAPNIComp, P32s.TotDedsFromNICs, P32s.NetNICs, P32s.AmountDue, P32s.Manual, P32s.CISDedMade, P32s.CISDedSuffered, P32s.ALRelevantPayToDate, P32s.ALAllowanceToDate, P32s.ALDueToDate, P32s.ALPreviouslyPaid, P32s.ALDueThisMonth, P32s.EmpAllow, P32s.SPBPRec, P32s.SPBPNIComp, P32s.SNCPRec, P32s.SNCPNIComp FROM P32s WHERE (((P32s.payrollID)=?));", conn)
                ' The parameter order must match the ? order in the statement (arcID first, then
                ' prID), because OLE DB ignores the parameter names.
                cmdP32.Parameters.AddWithValue("[arcID]", arcID)
                cmdP32.Parameters.AddWithValue("[prID]", prID)
                cmdP32.ExecuteNonQuery()
            End If
            If conn IsNot Nothing Then conn.Close()
        Catch ex As Exception
            If conn IsNot Nothing Then conn.Close()
            MsgBox(ex.Message)
            ' The bare Throw rethrows the original exception with its stack trace after the
            ' connection has been closed and the message shown.
            Throw
        End Try
    End Sub

#End Region

End Class
