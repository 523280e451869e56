' Reads one payment row for an employee and turns it into an Employment object, filling it only
' when that row is neither FPS-submitted nor refunded. The row comes from LastSubEmploymentRec on
' conGet. While that reader stays open on its row, a second reader from NILnVForPayment on
' conSimple supplies the NI letter rows, and GetScrRecArr fills six arrays, each keyed by the
' paymentID already stored in LastEmp.ID. After the remaining columns are read, SetOrigs runs and
' both readers and connections are closed. A blank Employment carrying only eID is returned when
' no usable row exists, and Nothing is returned after an exception is shown in a message box.
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

    ''' <summary>
    ''' eID picks the employee and, with cetID, is handed to LastSubEmploymentRec. Only the first
    ''' row that reader yields is used.
    ''' </summary>
    Public Function GetLastSubEmployment(pID As Long, eID As Long, cetID As Long) As Employment
        ' Built up front so every path that does not throw can return it, either filled from the
        ' row or reset by InitNew.
        Dim LastEmp As New Employment
        ' Set to True only once every field has been copied and SetOrigs has run, so a row skipped
        ' by the flag check still ends up blank.
        Dim bSuccess As Boolean = False

        ' Declared outside the Try and set to Nothing so that both the normal cleanup and the
        ' Catch block can test them, whichever step failed.
        Dim conGet As OleDb.OleDbConnection = Nothing
        Dim conSimple As OleDb.OleDbConnection = Nothing
        Dim drGet As OleDb.OleDbDataReader = Nothing
        Dim nil_drGet As OleDb.OleDbDataReader = Nothing
        Try
            ' Both handles come from the same Connection property. conGet serves the main reader
            ' and conSimple serves the letter reader and GetScrRecArr.
            conGet = Me.Connection
            conSimple = Me.Connection
            If conGet IsNot Nothing Then
                ' An eID of zero or less skips the query, so the caller gets a blank Employment
                ' with EmpID set to that eID, for example 0.
                If eID > 0 Then
                    drGet = Me.LastSubEmploymentRec(conGet, eID, cetID)
                    ' When Read returns False there is no row, bSuccess stays False and the blank
                    ' result is returned.
                    If drGet.Read = True Then
                        ' Both flags must be False. For example, a row with FPSSubmitted true is
                        ' skipped entirely and is treated the same as having no row.
                        If SToB(GetText(drGet, "FPSSubmitted")) = False AndAlso SToB(GetText(drGet, "Refunded")) = False Then

                            LastEmp.ID = CLongS(GetText(drGet, "paymentID"))
                            LastEmp.EmpID = CLongS(GetText(drGet, "employeeID"))
                            ' Given the check above, these two fields are stored as False here.
                            LastEmp.FPSSubmitted = SToB(GetText(drGet, "FPSSubmitted"))
                            LastEmp.Refunded = SToB(GetText(drGet, "Refunded"))
                            LastEmp.RefundID = GetText(drGet, "RefundID")
                            LastEmp.DirectorsNIC = GetText(drGet, "DirectorsNIC")
                            LastEmp.PayId = GetText(drGet, "PayId")
                            LastEmp.IsDirector = GetText(drGet, "IsDirector")
                            LastEmp.FTD_GrossPay = GetText(drGet, "FTDGrossPay")
                            LastEmp.FTD_TaxablePay = GetText(drGet, "FTDTaxablePay")
                            LastEmp.FTD_TotalTax = GetText(drGet, "FTDTotalTax")
                            LastEmp.FTD_StudentLoansTD = GetText(drGet, "FTD_StudentLoansTD")
                            LastEmp.FTD_BenefitsTaxedViaPayrollYTD = GetText(drGet, "FTD_BenefitsTaxedViaPayrollYTD")
                            LastEmp.FTD_EmpeeContribnsPaidYTD = GetText(drGet, "FTD_EmpeeContribnsPaidYTD")
                            LastEmp.FTD_EmpeeContribnsNotPaidYTD = GetText(drGet, "FTD_EmpeeContribnsNotPaidYTD")
                            LastEmp.FTD_EmpeeContribnsYTD = GetText(drGet, "FTD_EmpeeContribnsYTD")
                            LastEmp.FTD_GrossEarningsForNICsYTD = GetText(drGet, "FTD_GrossEarningsForNICsYTD")
                            LastEmp.FTD_SSPYTD = GetText(drGet, "FTD_SSPYTD")
                            LastEmp.FTD_SMPYTD = GetText(drGet, "FTD_SMPYTD")
                            LastEmp.FTD_SAPYTD = GetText(drGet, "FTD_SAPYTD")
                            LastEmp.FTD_OSPPYTD = GetText(drGet, "FTD_OSPPYTD")
                            LastEmp.FTD_ASPPYTD = GetText(drGet, "FTD_ASPPYTD")
                            LastEmp.FTD_ShPPYTD = GetText(drGet, "FTD_ShPPYTD")
                            LastEmp.FTD_SPBPYTD = GetText(drGet, "FTD_SPBPYTD")
                            LastEmp.IncBHC = GetText(drGet, "IncBHC")
                            LastEmp.OrigSortCode = GetText(drGet, "OrigSortCode")
                            LastEmp.RecSortCode = GetText(drGet, "RecSortCode")
                            LastEmp.BACSRndStr = GetText(drGet, "BACSRndStr")
                            LastEmp.PayFreq = GetText(drGet, "PayFreq")
                            LastEmp.PmtDate = GetDateString(drGet, "PmtDate")
                            LastEmp.LateReason = GetText(drGet, "lateReportingReason")
                            LastEmp.WeekNo = GetText(drGet, "WeekNo")
                            LastEmp.MonthNo = GetText(drGet, "MonthNo")
                            LastEmp.PeriodsCovered = GetText(drGet, "PeriodsCovered")
                            LastEmp.HoursWorked = GetText(drGet, "HoursWorked")
                            LastEmp.TaxCode = GetText(drGet, "TaxCode")
                            LastEmp.BasisNonCumulative = GetText(drGet, "BasisNonCumulative")
                            LastEmp.IsHours = GetText(drGet, "IsHours")
                            LastEmp.NoHours = GetText(drGet, "NoHours")
                            LastEmp.HourRate = GetText(drGet, "HourRate")
                            LastEmp.IsDays = GetText(drGet, "IsDays")
                            LastEmp.NoDays = GetText(drGet, "NoDays")
                            LastEmp.DayRate = GetText(drGet, "DayRate")
                            LastEmp.GrossPay = GetText(drGet, "GrossPay")
                            LastEmp.GrossPayExcTCP = GetText(drGet, "GrossPayExcTCP")
                            LastEmp.TaxablePay = GetText(drGet, "TaxablePay")
                            LastEmp.NonTaxOrNICPmt = GetText(drGet, "NonTaxOrNICPmt")
                            LastEmp.DednsFromNetPay = GetText(drGet, "DednsFromNetPay")
                            LastEmp.PayAfterStatDedns = GetText(drGet, "PayAfterStatDedns")
                            LastEmp.BenefitsTaxedViaPayroll = GetText(drGet, "BenefitsTaxedViaPayroll")
                            LastEmp.EmpeeContribnsPaid = GetText(drGet, "EmpeeContribnsPaid")
                            LastEmp.ItemsSubjectToClass1NIC = GetText(drGet, "ItemsSubjectToClass1NIC")
                            LastEmp.EmpeeContribnsNotPaid = GetText(drGet, "EmpeeContribnsNotPaid")
                            LastEmp.StudentLoanRecovered = GetText(drGet, "StudentLoanRecovered")
                            LastEmp.TaxDeductedOrRefunded = GetText(drGet, "TaxDeductedOrRefunded")
                            LastEmp.OnStrike = GetText(drGet, "OnStrike")
                            LastEmp.UnpaidAbsence = GetText(drGet, "UnpaidAbsence")
                            LastEmp.SSPYTD = GetText(drGet, "SSPYTD")
                            LastEmp.SMPYTD = GetText(drGet, "SMPYTD")
                            LastEmp.OSPPYTD = GetText(drGet, "OSPPYTD")
                            LastEmp.SAPYTD = GetText(drGet, "SAPYTD")
                            LastEmp.ASPPYTD = GetText(drGet, "ASPPYTD")
                            LastEmp.ShPPYTD = GetText(drGet, "ShPPYTD")
                            LastEmp.SPBPYTD = GetText(drGet, "SPBPYTD")
                            ' The property and column names differ here: TrivialCommutationPayment
                            ' comes from the TCPAmount column.
                            LastEmp.TrivialCommutationPayment = GetText(drGet, "TCPAmount")
                            LastEmp.TCPType = GetText(drGet, "TCPType")
                            LastEmp.SCON = GetText(drGet, "SCON")
                            LastEmp.NonNICTermPayt = GetText(drGet, "NonNICTermPayt")
                            LastEmp.OffPRWrkr = GetText(drGet, "OffPRWrkr")
                            LastEmp.TermPayt = GetText(drGet, "TermPayt")
                            ' This property is filled from PostGradLoanYTD, a column without the
                            ' FTD_ prefix, so renaming either side must keep this pairing.
                            LastEmp.FTD_PostGradLoanYTD = GetText(drGet, "PostGradLoanYTD")
                            LastEmp.PostGradLoan = GetText(drGet, "PostGradLoan")
                            LastEmp.Man_SSP = GetText(drGet, "Man_SSP")
                            LastEmp.Man_SMP = GetText(drGet, "Man_SMP")
                            LastEmp.Man_SAP = GetText(drGet, "Man_SAP")
                            LastEmp.Man_SPP = GetText(drGet, "Man_SPP")
                            LastEmp.Man_ShPP = GetText(drGet, "Man_ShPP")
                            LastEmp.SNCPYTD = GetText(drGet, "SNCPYTD")
                            LastEmp.FTD_SNCPYTD = GetText(drGet, "FTD_SNCPYTD")
                            ' LastEmp.ID must already hold paymentID, because it is the key for
                            ' this reader and for the six GetScrRecArr calls. drGet stays open
                            ' because its row is still read further down.
                            nil_drGet = Me.NILnVForPayment(conSimple, LastEmp.ID)
                            Dim iCnt As Integer = 0
                            ' Stays Nothing when the payment has no letter rows, so NILV is then
                            ' Nothing rather than an empty array.
                            Dim LN() As NILettersV = Nothing
                            Do While nil_drGet.Read
                                ' Grows the array by one slot per row. For three rows, iCnt runs
                                ' 0, 1, 2 and the length becomes 1, 2, then 3.
                                ReDim Preserve LN(iCnt)
                                LN(iCnt) = New NILettersV
                                LN(iCnt).SCON = GetText(nil_drGet, "SCON")
                                LN(iCnt).Letter = GetText(nil_drGet, "Letter")
                                ' The letter amounts are converted with CDecS into numbers,
                                ' whereas most Employment fields above are stored as the text
                                ' GetText returns.
                                LN(iCnt).GrossForNI = CDecS(GetText(nil_drGet, "GrossForNI"))
                                LN(iCnt).GrossForNIYTD = CDecS(GetText(nil_drGet, "GrossForNIYTD"))
                                LN(iCnt).LEL = CDecS(GetText(nil_drGet, "LEL"))
                                LN(iCnt).LELtoPT = CDecS(GetText(nil_drGet, "LELtoPT"))
                                LN(iCnt).LELtoST = CDecS(GetText(nil_drGet, "LELtoST"))
                                LN(iCnt).STtoPT = CDecS(GetText(nil_drGet, "STtoPT"))
                                ' UAP is read from the PTtoUAP column and UEL from UAPtoUEL, so
                                ' the property names do not match their columns.
                                LN(iCnt).UAP = CDecS(GetText(nil_drGet, "PTtoUAP"))
                                LN(iCnt).UEL = CDecS(GetText(nil_drGet, "UAPtoUEL"))
                                LN(iCnt).PTtoFUST = CDecS(GetText(nil_drGet, "PTtoFUST"))
                                LN(iCnt).FUSTtoUEL = CDecS(GetText(nil_drGet, "FUSTtoUEL"))
                                LN(iCnt).OverUEL = CDecS(GetText(nil_drGet, "overUEL"))
                                LN(iCnt).EmeConts = CDecS(GetText(nil_drGet, "EmeConts"))
                                LN(iCnt).EmrConts = CDecS(GetText(nil_drGet, "EmrConts"))
                                LN(iCnt).ST = CDecS(GetText(nil_drGet, "ST"))
                                LN(iCnt).STtoLEL = CDecS(GetText(nil_drGet, "STtoLEL"))
                                ' This is the only letter field converted with SToB rather than
                                ' CDecS.
                                LN(iCnt).DefermentRefunds = SToB(GetText(nil_drGet, "DefermentRefunds"))
                                iCnt = iCnt + 1
                            Loop
                            ' Closed and cleared before GetScrRecArr reuses conSimple. Because the
                            ' variable is now Nothing, the cleanup checks below skip it.
                            nil_drGet.Close()
                            nil_drGet = Nothing
                            LastEmp.NILV = LN
                            ' Each call differs only in its type string and uses the same payment
                            ' ID.
                            LastEmp.SSPID = GetScrRecArr(conSimple, "SSP", LastEmp.ID)
                            LastEmp.SMPID = GetScrRecArr(conSimple, "SMP", LastEmp.ID)
                            LastEmp.OSPPID = GetScrRecArr(conSimple, "OSPP", LastEmp.ID)
                            LastEmp.ASPPID = GetScrRecArr(conSimple, "ASPP", LastEmp.ID)
                            LastEmp.SAPID = GetScrRecArr(conSimple, "SAP", LastEmp.ID)
                            LastEmp.ShPPID = GetScrRecArr(conSimple, "ShPP", LastEmp.ID)
                            ' drGet was not advanced during the letter loop, so these reads still
                            ' come from the same payment row.
                            LastEmp.AECat = GetText(drGet, "AECat")
                            LastEmp.AEStat = GetText(drGet, "AEStat")
                            LastEmp.AEEnrolementDate = GetDateString(drGet, "AEEnrolementDate")
                            LastEmp.AEOptOutDate = GetDateString(drGet, "AEOptOutDate")
                            LastEmp.AECalcBasis = GetText(drGet, "AECalcBasis")
                            LastEmp.AEEmployeeCont = GetText(drGet, "AEEmployeeCont")
                            LastEmp.AEEmployeeContAmt = GetText(drGet, "AEEmployeeContAmt")
                            LastEmp.AETaxRelief = GetText(drGet, "AETaxRelief")
                            LastEmp.AECalcBasisEmp = GetText(drGet, "AECalcBasisEmp")
                            LastEmp.AEEmployerCont = GetText(drGet, "AEEmployerCont")
                            LastEmp.AEEmployerContAmt = GetText(drGet, "AEEmployerContAmt")
                            LastEmp.AEGrosQualEarn = GetText(drGet, "AEGrosQualEarn")
                            LastEmp.AEGrosPenEarn = GetText(drGet, "AEGrosPenEarn")
                            LastEmp.AEEmployeeContDed = GetText(drGet, "AEEmployeeContDed")
                            LastEmp.AEEmployerContDed = GetText(drGet, "AEEmployerContDed")
                            LastEmp.AEDatePaid = GetDateString(drGet, "AEDatePaid")
                            LastEmp.AENonPaytReason = GetText(drGet, "AENonPaytReason")
                            LastEmp.AEPensionable = GetText(drGet, "AEPensionable")
                            LastEmp.AEFLPenEarnEmpeeCont = GetText(drGet, "AEFLPenEarnEmpeeCont")

                            LastEmp.BasicPay = GetText(drGet, "BasicPay")
                            LastEmp.Overtime = GetText(drGet, "Overtime")
                            LastEmp.Bonus = GetText(drGet, "Bonus")
                            LastEmp.DEA = GetText(drGet, "DEA")
                            LastEmp.OHours = GetText(drGet, "OHours")
                            LastEmp.ORate = GetText(drGet, "ORate")
                            LastEmp.OHoursAlt = GetText(drGet, "OHoursAlt")
                            LastEmp.ORateAlt = GetText(drGet, "ORateAlt")
                            LastEmp.OGrossPH = GetText(drGet, "OGrossPH")
                            LastEmp.OGrossPHAlt = GetText(drGet, "OGrossPHAlt")
                            LastEmp.DRIncome = GetText(drGet, "DRIncome")
                            LastEmp.DRIncomeYTD = GetText(drGet, "DRIncomeYTD")
                            LastEmp.ExtRef = GetText(drGet, "ExtRef")
                            ' These three columns are read through GetTextTest instead of GetText.
                            LastEmp.SmallEmpStatRecRate = GetTextTest(drGet, "SmallEmpStatRecRate")
                            LastEmp.slPlanType = GetTextTest(drGet, "slPlanType")
                            LastEmp.ExternalPaymentRef = GetTextTest(drGet, "ExternalPaymentRef")
                            ' Called only after every field, letter array and GetScrRecArr array
                            ' is in place, so it runs against the complete record.
                            LastEmp.SetOrigs()
                            bSuccess = True

                        End If
                    End If
                End If
                ' This cleanup runs whether or not a row was used. The IsClosed checks avoid
                ' closing a reader twice.
                If drGet IsNot Nothing AndAlso Not drGet.IsClosed Then drGet.Close()
                If nil_drGet IsNot Nothing AndAlso Not nil_drGet.IsClosed Then nil_drGet.Close()
                If conGet IsNot Nothing Then conGet.Close()
                If conSimple IsNot Nothing Then conSimple.Close()

                ' This covers three cases: eID of zero or less, no row, or a row flagged as
                ' submitted or refunded. Each yields an InitNew object with only EmpID restored.
                If bSuccess = False Then
                    LastEmp.InitNew()
                    LastEmp.EmpID = eID
                End If
                Return LastEmp
            Else
                ' Reached when Connection gave Nothing. No reader was opened, so the object is
                ' reset and returned directly.
                LastEmp.InitNew()
                LastEmp.EmpID = eID
                Return LastEmp
            End If
        Catch ex As Exception
            ' A failure can happen before, during or after either reader is opened, so each handle
            ' is tested before it is closed.
            If drGet IsNot Nothing AndAlso Not drGet.IsClosed Then drGet.Close()
            If nil_drGet IsNot Nothing AndAlso Not nil_drGet.IsClosed Then nil_drGet.Close()
            If conGet IsNot Nothing Then conGet.Close()
            If conSimple IsNot Nothing Then conSimple.Close()
            ' The error reaches the user only through this message box and is not rethrown.
            MsgBox(ex.Message)
            ' Unlike the other paths, this returns Nothing rather than a blank Employment, so
            ' callers must check for Nothing before using the result.
            Return Nothing
        End Try

    End Function

End Class
