Imports System.Data.OleDb

Partial Public Class DataConnection

#Region "Employment"

    ''' <summary>
    ''' etID picks the row to load, while eID is copied into EmpID rather than read from the record.
    ''' A caller can therefore tell an error (Nothing) apart from a not-found case (a new,
    ''' initialised object).
    ''' </summary>
    Public Function GetEmployment(pID As Long, eID As Long, etID As Long) As SolveTo.Employment
        Dim myEmp As New SolveTo.Employment
        Dim Found As Boolean = False
        Dim dbConnection As OleDbConnection = Nothing
        Dim dbConnection2 As OleDbConnection = Nothing
        Dim EmpRec As OleDbDataReader = Nothing
        Dim NILnVRec As OleDbDataReader = Nothing
        Try
            ' The second connection serves NILnVForPayment and GetScrRecArr, because EmpRec is
            ' still open on the first connection and its AE and pay fields are read after those
            ' queries.
            dbConnection = Connection()
            dbConnection2 = Connection()
            If dbConnection IsNot Nothing Then
                ' An etID of zero or less skips the lookup, so Found stays False and the not-found
                ' path below builds a new record for this employee.
                If etID > 0 Then
                    EmpRec = EmploymentRec(dbConnection, etID)
                    ' Only the first returned row is used; any further rows are ignored.
                    If EmpRec.Read = True Then
                        ' ID and EmpID come from the arguments, not from the row.
                        myEmp.ID = etID
                        myEmp.EmpID = eID
                        ' SToB turns the stored text into a Boolean; most of the other fields keep
                        ' the text that GetText returns.
                        myEmp.FPSSubmitted = SToB(GetText(EmpRec, "FPSSubmitted"))
                        myEmp.Refunded = SToB(GetText(EmpRec, "Refunded"))
                        myEmp.RefundID = GetText(EmpRec, "RefundID")
                        myEmp.DirectorsNIC = GetText(EmpRec, "DirectorsNIC")
                        myEmp.PayId = GetText(EmpRec, "PayId")
                        myEmp.IsDirector = GetText(EmpRec, "IsDirector")
                        ' Column names do not always match property names, for example
                        ' FTD_GrossPay reads FTDGrossPay. When adding a field, copy the column
                        ' name exactly.
                        myEmp.FTD_GrossPay = GetText(EmpRec, "FTDGrossPay")
                        myEmp.FTD_TaxablePay = GetText(EmpRec, "FTDTaxablePay")
                        myEmp.FTD_TotalTax = GetText(EmpRec, "FTDTotalTax")
                        myEmp.FTD_StudentLoansTD = GetText(EmpRec, "FTD_StudentLoansTD")
                        myEmp.FTD_BenefitsTaxedViaPayrollYTD = GetText(EmpRec, "FTD_BenefitsTaxedViaPayrollYTD")
                        myEmp.FTD_EmpeeContribnsPaidYTD = GetText(EmpRec, "FTD_EmpeeContribnsPaidYTD")
                        myEmp.FTD_EmpeeContribnsNotPaidYTD = GetText(EmpRec, "FTD_EmpeeContribnsNotPaidYTD")
                        myEmp.FTD_EmpeeContribnsYTD = GetText(EmpRec, "FTD_EmpeeContribnsYTD")
                        myEmp.FTD_GrossEarningsForNICsYTD = GetText(EmpRec, "FTD_GrossEarningsForNICsYTD")
                        myEmp.FTD_SSPYTD = GetText(EmpRec, "FTD_SSPYTD")
                        myEmp.FTD_SMPYTD = GetText(EmpRec, "FTD_SMPYTD")
                        myEmp.FTD_SAPYTD = GetText(EmpRec, "FTD_SAPYTD")
                        myEmp.FTD_OSPPYTD = GetText(EmpRec, "FTD_OSPPYTD")
                        myEmp.FTD_ASPPYTD = GetText(EmpRec, "FTD_ASPPYTD")
                        myEmp.FTD_ShPPYTD = GetText(EmpRec, "FTD_ShPPYTD")
                        myEmp.FTD_SPBPYTD = GetText(EmpRec, "FTD_SPBPYTD")
                        myEmp.IncBHC = GetText(EmpRec, "IncBHC")
                        myEmp.OrigSortCode = GetText(EmpRec, "OrigSortCode")
                        myEmp.RecSortCode = GetText(EmpRec, "RecSortCode")
                        myEmp.BACSRndStr = GetText(EmpRec, "BACSRndStr")
                        myEmp.PayFreq = GetText(EmpRec, "PayFreq")
                        ' Date columns go through GetDateString instead of GetText.
                        myEmp.PmtDate = GetDateString(EmpRec, "PmtDate")
                        myEmp.LateReason = GetText(EmpRec, "lateReportingReason")
                        myEmp.WeekNo = GetText(EmpRec, "WeekNo")
                        myEmp.MonthNo = GetText(EmpRec, "MonthNo")
                        myEmp.PeriodsCovered = GetText(EmpRec, "PeriodsCovered")
                        myEmp.HoursWorked = GetText(EmpRec, "HoursWorked")
                        myEmp.TaxCode = GetText(EmpRec, "TaxCode")
                        myEmp.BasisNonCumulative = GetText(EmpRec, "BasisNonCumulative")
                        myEmp.IsHours = GetText(EmpRec, "IsHours")
                        myEmp.NoHours = GetText(EmpRec, "NoHours")
                        myEmp.HourRate = GetText(EmpRec, "HourRate")
                        myEmp.IsDays = GetText(EmpRec, "IsDays")
                        myEmp.NoDays = GetText(EmpRec, "NoDays")
                        myEmp.DayRate = GetText(EmpRec, "DayRate")
                        myEmp.GrossPay = GetText(EmpRec, "GrossPay")
                        myEmp.GrossPayExcTCP = GetText(EmpRec, "GrossPayExcTCP")
                        myEmp.TaxablePay = GetText(EmpRec, "TaxablePay")
                        myEmp.NonTaxOrNICPmt = GetText(EmpRec, "NonTaxOrNICPmt")
                        myEmp.DednsFromNetPay = GetText(EmpRec, "DednsFromNetPay")
                        myEmp.PayAfterStatDedns = GetText(EmpRec, "PayAfterStatDedns")
                        myEmp.BenefitsTaxedViaPayroll = GetText(EmpRec, "BenefitsTaxedViaPayroll")
                        myEmp.EmpeeContribnsPaid = GetText(EmpRec, "EmpeeContribnsPaid")
                        myEmp.ItemsSubjectToClass1NIC = GetText(EmpRec, "ItemsSubjectToClass1NIC")
                        myEmp.EmpeeContribnsNotPaid = GetText(EmpRec, "EmpeeContribnsNotPaid")
                        myEmp.StudentLoanRecovered = GetText(EmpRec, "StudentLoanRecovered")
                        myEmp.TaxDeductedOrRefunded = GetText(EmpRec, "TaxDeductedOrRefunded")
                        myEmp.OnStrike = GetText(EmpRec, "OnStrike")
                        myEmp.UnpaidAbsence = GetText(EmpRec, "UnpaidAbsence")
                        myEmp.SSPYTD = GetText(EmpRec, "SSPYTD")
                        myEmp.SMPYTD = GetText(EmpRec, "SMPYTD")
                        myEmp.OSPPYTD = GetText(EmpRec, "OSPPYTD")
                        myEmp.SAPYTD = GetText(EmpRec, "SAPYTD")
                        myEmp.ASPPYTD = GetText(EmpRec, "ASPPYTD")
                        myEmp.ShPPYTD = GetText(EmpRec, "ShPPYTD")
                        myEmp.SPBPYTD = GetText(EmpRec, "SPBPYTD")
                        myEmp.Man_SSP = GetText(EmpRec, "Man_SSP")
                        myEmp.Man_SMP = GetText(EmpRec, "Man_SMP")
                        myEmp.Man_SAP = GetText(EmpRec, "Man_SAP")
                        myEmp.Man_SPP = GetText(EmpRec, "Man_SPP")
                        myEmp.Man_ShPP = GetText(EmpRec, "Man_ShPP")
                        myEmp.SNCPYTD = GetText(EmpRec, "SNCPYTD")
                        myEmp.FTD_SNCPYTD = GetText(EmpRec, "FTD_SNCPYTD")
                        ' The property TrivialCommutationPayment is filled from the column
                        ' TCPAmount.
                        myEmp.TrivialCommutationPayment = GetText(EmpRec, "TCPAmount")
                        myEmp.TCPType = GetText(EmpRec, "TCPType")
                        myEmp.SCON = GetText(EmpRec, "SCON")

                        ' FTD_PostGradLoanYTD reads the unprefixed column PostGradLoanYTD, and
                        ' that column is not prefixed with FTD_.
                        myEmp.FTD_PostGradLoanYTD = GetText(EmpRec, "PostGradLoanYTD")
                        myEmp.PostGradLoan = GetText(EmpRec, "PostGradLoan")

                        myEmp.NonNICTermPayt = GetText(EmpRec, "NonNICTermPayt")
                        myEmp.OffPRWrkr = GetText(EmpRec, "OffPRWrkr")
                        myEmp.TermPayt = GetText(EmpRec, "TermPayt")

                        ' This query runs on dbConnection2 because EmpRec still holds the first
                        ' connection and is read again further down.
                        NILnVRec = NILnVForPayment(dbConnection2, etID)
                        ' The array starts as Nothing and grows by one slot per row. With no NI
                        ' rows, myEmp.NILV ends up Nothing rather than an empty array, so code
                        ' using NILV must check for Nothing.
                        Dim NILnV As SolveTo.NILettersV() = Nothing
                        Dim cnt As Integer = 0
                        Do While NILnVRec.Read
                            ' ReDim Preserve keeps the earlier entries while it grows the array:
                            ' after three rows NILnV holds indices 0 to 2 and cnt is 3.
                            ReDim Preserve NILnV(cnt)
                            NILnV(cnt) = New SolveTo.NILettersV
                            NILnV(cnt).SCON = GetText(NILnVRec, "SCON")
                            NILnV(cnt).Letter = GetText(NILnVRec, "Letter")
                            ' CDecS converts each amount column's text to a Decimal.
                            NILnV(cnt).GrossForNI = CDecS(GetText(NILnVRec, "GrossForNI"))
                            NILnV(cnt).GrossForNIYTD = CDecS(GetText(NILnVRec, "GrossForNIYTD"))
                            NILnV(cnt).LEL = CDecS(GetText(NILnVRec, "LEL"))
                            NILnV(cnt).LELtoPT = CDecS(GetText(NILnVRec, "LELtoPT"))
                            NILnV(cnt).LELtoST = CDecS(GetText(NILnVRec, "LELtoST"))
                            NILnV(cnt).STtoPT = CDecS(GetText(NILnVRec, "STtoPT"))
                            ' The property and column names differ here: UAP reads PTtoUAP and UEL
                            ' reads UAPtoUEL.
                            NILnV(cnt).UAP = CDecS(GetText(NILnVRec, "PTtoUAP"))
                            NILnV(cnt).UEL = CDecS(GetText(NILnVRec, "UAPtoUEL"))
                            NILnV(cnt).PTtoFUST = CDecS(GetText(NILnVRec, "PTtoFUST"))
                            NILnV(cnt).FUSTtoUEL = CDecS(GetText(NILnVRec, "FUSTtoUEL"))
                            NILnV(cnt).OverUEL = CDecS(GetText(NILnVRec, "overUEL"))
                            NILnV(cnt).EmeConts = CDecS(GetText(NILnVRec, "EmeConts"))
                            NILnV(cnt).EmrConts = CDecS(GetText(NILnVRec, "EmrConts"))
                            NILnV(cnt).ST = CDecS(GetText(NILnVRec, "ST"))
                            NILnV(cnt).STtoLEL = CDecS(GetText(NILnVRec, "STtoLEL"))
                            NILnV(cnt).DefermentRefunds = SToB(GetText(NILnVRec, "DefermentRefunds"))
                            cnt += 1
                        Loop
                        ' The reader is closed before GetScrRecArr reuses dbConnection2. It is
                        ' then set to Nothing so the cleanup below does not close it a second
                        ' time.
                        NILnVRec.Close()
                        NILnVRec = Nothing
                        myEmp.NILV = NILnV

                        ' Each call gets the ids linked to this employment for one statutory
                        ' payment type, chosen by its code, on the second connection.
                        myEmp.SSPID = GetScrRecArr(dbConnection2, "SSP", etID)
                        myEmp.SMPID = GetScrRecArr(dbConnection2, "SMP", etID)
                        myEmp.OSPPID = GetScrRecArr(dbConnection2, "OSPP", etID)
                        myEmp.ASPPID = GetScrRecArr(dbConnection2, "ASPP", etID)
                        myEmp.SAPID = GetScrRecArr(dbConnection2, "SAP", etID)
                        myEmp.ShPPID = GetScrRecArr(dbConnection2, "ShPP", etID)

                        ' Reading EmpRec resumes on the same row, which is still current because
                        ' the reader was never advanced.
                        myEmp.AECat = GetText(EmpRec, "AECat")
                        myEmp.AEStat = GetText(EmpRec, "AEStat")
                        myEmp.AEEnrolementDate = GetDateString(EmpRec, "AEEnrolementDate")
                        myEmp.AEOptOutDate = GetDateString(EmpRec, "AEOptOutDate")
                        myEmp.AECalcBasis = GetText(EmpRec, "AECalcBasis")
                        myEmp.AEEmployeeCont = GetText(EmpRec, "AEEmployeeCont")
                        myEmp.AEEmployeeContAmt = GetText(EmpRec, "AEEmployeeContAmt")
                        myEmp.AETaxRelief = GetText(EmpRec, "AETaxRelief")
                        myEmp.AECalcBasisEmp = GetText(EmpRec, "AECalcBasisEmp")
                        myEmp.AEEmployerCont = GetText(EmpRec, "AEEmployerCont")
                        myEmp.AEEmployerContAmt = GetText(EmpRec, "AEEmployerContAmt")
                        myEmp.AEGrosQualEarn = GetText(EmpRec, "AEGrosQualEarn")
                        myEmp.AEGrosPenEarn = GetText(EmpRec, "AEGrosPenEarn")
                        myEmp.AEEmployeeContDed = GetText(EmpRec, "AEEmployeeContDed")
                        myEmp.AEEmployerContDed = GetText(EmpRec, "AEEmployerContDed")
                        myEmp.AEDatePaid = GetDateString(EmpRec, "AEDatePaid")
                        myEmp.AENonPaytReason = GetText(EmpRec, "AENonPaytReason")
                        myEmp.AEPensionable = GetText(EmpRec, "AEPensionable")
                        myEmp.AEFLPenEarnEmpeeCont = GetText(EmpRec, "AEFLPenEarnEmpeeCont")

                        myEmp.BasicPay = GetText(EmpRec, "BasicPay")
                        myEmp.Overtime = GetText(EmpRec, "Overtime")
                        myEmp.Bonus = GetText(EmpRec, "Bonus")
                        myEmp.DEA = GetText(EmpRec, "DEA")
                        myEmp.OHours = GetText(EmpRec, "OHours")
                        myEmp.ORate = GetText(EmpRec, "ORate")
                        myEmp.OHoursAlt = GetText(EmpRec, "OHoursAlt")
                        myEmp.ORateAlt = GetText(EmpRec, "ORateAlt")
                        myEmp.OGrossPH = GetText(EmpRec, "OGrossPH")
                        myEmp.OGrossPHAlt = GetText(EmpRec, "OGrossPHAlt")
                        myEmp.DRIncome = GetText(EmpRec, "DRIncome")
                        myEmp.DRIncomeYTD = GetText(EmpRec, "DRIncomeYTD")
                        myEmp.ExtRef = GetText(EmpRec, "ExtRef")

                        ' These three fields use GetTextTest rather than GetText.
                        myEmp.SmallEmpStatRecRate = GetTextTest(EmpRec, "SmallEmpStatRecRate")
                        myEmp.slPlanType = GetTextTest(EmpRec, "slPlanType")
                        myEmp.ExternalPaymentRef = GetTextTest(EmpRec, "ExternalPaymentRef")

                        ' SetOrigs comes after every field is filled, so whatever it records
                        ' covers the whole loaded record. Fields added later should be read before
                        ' this call.
                        myEmp.SetOrigs()
                        Found = True
                    End If
                End If
                ' This cleanup runs on both the found and not-found paths before returning.
                ' Readers are closed before their connections.
                If EmpRec IsNot Nothing AndAlso EmpRec.IsClosed = False Then
                    EmpRec.Close()
                End If
                If NILnVRec IsNot Nothing AndAlso NILnVRec.IsClosed = False Then
                    NILnVRec.Close()
                End If
                If dbConnection IsNot Nothing Then
                    dbConnection.Close()
                End If
                If dbConnection2 IsNot Nothing Then
                    dbConnection2.Close()
                End If
                ' InitNew comes first and EmpID is set after it, so the employee id survives
                ' whatever InitNew resets.
                If Found = False Then
                    myEmp.InitNew()
                    myEmp.EmpID = eID
                End If
                Return myEmp
            Else
                ' This path runs when the first connection could not be obtained. The caller gets
                ' the same default record as for a missing row.
                myEmp.InitNew()
                myEmp.EmpID = eID
                Return myEmp
            End If
        Catch ex As Exception
            ' The error path repeats the same closing steps, because the normal cleanup above may
            ' not have been reached when the exception was thrown.
            If EmpRec IsNot Nothing AndAlso EmpRec.IsClosed = False Then
                EmpRec.Close()
            End If
            If NILnVRec IsNot Nothing AndAlso NILnVRec.IsClosed = False Then
                NILnVRec.Close()
            End If
            If dbConnection IsNot Nothing Then
                dbConnection.Close()
            End If
            If dbConnection2 IsNot Nothing Then
                dbConnection2.Close()
            End If
            ' The error is shown to the user here and not rethrown. The only sign the caller gets
            ' is the Nothing return value.
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

#End Region

End Class
