''' <summary>
''' Reverses one pay period's employment record by building a mirror record with every period amount
''' negated, then links the two records to each other. Refund loads the original through
''' My.Application.DataCon and passes it to CreateRefund, which returns a new record and never
''' changes its input. Refund then saves the reversal, marks the original as refunded and saves the
''' original again. Each "FTD" total on the reversal is the original's earlier total plus that
''' period's amount, so the reversal carries the figures as they stood after the refunded period.
''' </summary>
Module Refunder

    Sub Refund(pr As Long, emp As Long, empt As Long)
        ' The three keys pick one employment; the same pr and emp are passed to both saves, so
        ' both records are stored under the same owner.
        Dim e As SolveTo.Employment = My.Application.DataCon.GetEmployment(pr, emp, empt)
        Dim ref As SolveTo.Employment = CreateRefund(e)
        ' The reversal is saved before the original is touched, and ref.ID is read only after this
        ' call. CreateRefund leaves that ID at 0.
        My.Application.DataCon.SaveEmploymentWOStat(ref, pr, emp)
        ' This completes the two-way link: the reversal's RefundID already points at the original,
        ' and the original's RefundID now points at the reversal.
        e.Refunded = True
        e.RefundID = ref.ID
        My.Application.DataCon.SaveEmploymentWOStat(e, pr, emp)
    End Sub

    Function CreateRefund(Empt As SolveTo.Employment) As SolveTo.Employment
        Dim i As Integer
        Dim e As New SolveTo.Employment
        ' An ID of 0 marks a new record. The real ID is read back in Refund after the save.
        e.ID = 0
        e.Refunded = True
        e.RefundID = Empt.ID
        e.DirectorsNIC = Empt.DirectorsNIC
        e.PayId = Empt.PayId
        e.IsDirector = Empt.IsDirector
        ' Each FTD total is the earlier total plus this period's amount. For example, FTD_GrossPay
        ' "1000.00" and GrossPay "250.00" give "1250.00".
        e.FTD_GrossPay = FormatC2(CDecS(Empt.FTD_GrossPay) + CDecS(Empt.GrossPay))
        e.FTD_TaxablePay = FormatC2(CDecS(Empt.FTD_TaxablePay) + CDecS(Empt.TaxablePay))
        e.FTD_TotalTax = FormatC2(CDecS(Empt.FTD_TotalTax) + CDecS(Empt.TaxDeductedOrRefunded))
        e.FTD_StudentLoansTD = FormatC2(CDecS(Empt.FTD_StudentLoansTD) + CDecS(Empt.StudentLoanRecovered))
        e.FTD_BenefitsTaxedViaPayrollYTD = FormatC2(CDecS(Empt.FTD_BenefitsTaxedViaPayrollYTD) + CDecS(Empt.BenefitsTaxedViaPayroll))
        e.FTD_EmpeeContribnsPaidYTD = FormatC2(CDecS(Empt.FTD_EmpeeContribnsPaidYTD) + CDecS(Empt.EmpeeContribnsPaid))
        e.FTD_EmpeeContribnsNotPaidYTD = FormatC2(CDecS(Empt.FTD_EmpeeContribnsNotPaidYTD) + CDecS(Empt.EmpeeContribnsNotPaid))
        e.FTD_PostGradLoanYTD = FormatC2(CDecS(Empt.FTD_PostGradLoanYTD) + CDecS(Empt.PostGradLoan))
        e.DRIncomeYTD = FormatC2(CDecS(Empt.DRIncomeYTD) + CDecS(Empt.DRIncome))
        ' The NI contribution and gross-for-NI totals come from the per-letter NILV entries,
        ' summed over every letter. If NILV is Nothing, both sums stay 0.
        Dim EmpeeContsFTD As Decimal = 0
        Dim GrossNIFTD As Decimal
        If Empt.NILV IsNot Nothing Then
            For i = 0 To UBound(Empt.NILV)
                EmpeeContsFTD += CDecS(Empt.NILV(i).EmeConts)
                GrossNIFTD += CDecS(Empt.NILV(i).GrossForNI)
            Next
        End If
        e.FTD_EmpeeContribnsYTD = FormatC2(CDecS(Empt.FTD_EmpeeContribnsYTD) + EmpeeContsFTD)
        e.FTD_GrossEarningsForNICsYTD = FormatC2(CDecS(Empt.FTD_GrossEarningsForNICsYTD) + GrossNIFTD)
        e.FTD_SSPYTD = FormatC2(CDecS(Empt.FTD_SSPYTD) + CDecS(Empt.SSPYTD))
        e.FTD_SMPYTD = FormatC2(CDecS(Empt.FTD_SMPYTD) + CDecS(Empt.SMPYTD))
        e.FTD_SAPYTD = FormatC2(CDecS(Empt.FTD_SAPYTD) + CDecS(Empt.SAPYTD))
        e.FTD_OSPPYTD = FormatC2(CDecS(Empt.FTD_OSPPYTD) + CDecS(Empt.OSPPYTD))
        e.FTD_ASPPYTD = FormatC2(CDecS(Empt.FTD_ASPPYTD) + CDecS(Empt.ASPPYTD))
        e.FTD_SPBPYTD = FormatC2(CDecS(Empt.FTD_SPBPYTD) + CDecS(Empt.SPBPYTD))
        ' The bank and BACS strings are blanked so the reversal carries no payment details from
        ' the original.
        e.IncBHC = ""
        e.OrigSortCode = ""
        e.RecSortCode = ""
        e.BACSRndStr = ""

        ' Period, frequency, tax code and rate fields are copied unchanged so that the reversal
        ' describes the same period as the original.
        e.PayFreq = Empt.PayFreq
        e.PmtDate = Empt.PmtDate
        e.WeekNo = Empt.WeekNo
        e.MonthNo = Empt.MonthNo
        e.PeriodsCovered = Empt.PeriodsCovered
        e.HoursWorked = Empt.HoursWorked
        e.TaxCode = Empt.TaxCode
        e.BasisNonCumulative = Empt.BasisNonCumulative
        e.IsHours = Empt.IsHours
        e.NoHours = Empt.NoHours
        e.HourRate = Empt.HourRate
        e.IsDays = Empt.IsDays
        e.NoDays = Empt.NoDays
        e.DayRate = Empt.DayRate
        e.slPlanType = Empt.slPlanType
        ' Each period amount is negated and formatted to two places. For example, GrossPay
        ' "250.00" becomes "-250.00".
        e.GrossPay = FormatC2(-CDecS(Empt.GrossPay))
        e.GrossPayExcTCP = FormatC2(-CDecS(Empt.GrossPayExcTCP))
        e.TaxablePay = FormatC2(-CDecS(Empt.TaxablePay))
        e.NonTaxOrNICPmt = FormatC2(-CDecS(Empt.NonTaxOrNICPmt))
        e.DednsFromNetPay = FormatC2(-CDecS(Empt.DednsFromNetPay))
        e.PayAfterStatDedns = FormatC2(-CDecS(Empt.PayAfterStatDedns))
        e.BenefitsTaxedViaPayroll = FormatC2(-CDecS(Empt.BenefitsTaxedViaPayroll))
        e.EmpeeContribnsPaid = FormatC2(-CDecS(Empt.EmpeeContribnsPaid))
        e.ItemsSubjectToClass1NIC = FormatC2(-CDecS(Empt.ItemsSubjectToClass1NIC))
        e.EmpeeContribnsNotPaid = FormatC2(-CDecS(Empt.EmpeeContribnsNotPaid))
        e.StudentLoanRecovered = FormatC2(-CDecS(Empt.StudentLoanRecovered))
        e.PostGradLoan = FormatC2(-CDecS(Empt.PostGradLoan))
        e.TaxDeductedOrRefunded = FormatC2(-CDecS(Empt.TaxDeductedOrRefunded))
        e.NonNICTermPayt = FormatC2(-CDecS(Empt.NonNICTermPayt))
        e.BasicPay = FormatC2(-CDecS(Empt.BasicPay))
        e.Overtime = FormatC2(-CDecS(Empt.Overtime))
        e.Bonus = FormatC2(-CDecS(Empt.Bonus))
        e.TermPayt = FormatC2(-CDecS(Empt.TermPayt))
        e.DRIncome = FormatC2(-CDecS(Empt.DRIncome))
        e.OnStrike = Empt.OnStrike
        e.UnpaidAbsence = Empt.UnpaidAbsence
        e.SSPYTD = FormatC2(-CDecS(Empt.SSPYTD))
        e.SMPYTD = FormatC2(-CDecS(Empt.SMPYTD))
        e.OSPPYTD = FormatC2(-CDecS(Empt.OSPPYTD))
        e.SAPYTD = FormatC2(-CDecS(Empt.SAPYTD))
        e.ASPPYTD = FormatC2(-CDecS(Empt.ASPPYTD))
        e.SPBPYTD = FormatC2(-CDecS(Empt.SPBPYTD))
        e.ShPPYTD = FormatC2(-CDecS(Empt.ShPPYTD))
        ' The trivial commutation payment and its type are set only when the original has a value,
        ' so an empty field stays unset on the reversal.
        If Empt.TrivialCommutationPayment <> "" Then
            e.TrivialCommutationPayment = FormatC2(-CDecS(Empt.TrivialCommutationPayment))
            e.TCPType = Empt.TCPType
        End If
        Dim NILV() As SolveTo.NILettersV = Nothing
        If Empt.NILV IsNot Nothing Then
            ' New NILettersV objects are created so that changes to the reversal's entries do not
            ' alter the original's array.
            ReDim NILV(UBound(Empt.NILV))
            For i = 0 To UBound(Empt.NILV)
                NILV(i) = New SolveTo.NILettersV
                NILV(i).Letter = Empt.NILV(i).Letter
                NILV(i).GrossForNI = -Empt.NILV(i).GrossForNI
                ' Each YTD figure is rolled back by one period. For example, GrossForNIYTD 4000
                ' with GrossForNI 500 gives 3500, while GrossForNI itself becomes -500.
                NILV(i).GrossForNIYTD = Empt.NILV(i).GrossForNIYTD - Empt.NILV(i).GrossForNI
                NILV(i).LEL = -Empt.NILV(i).LEL
                NILV(i).LELtoST = -Empt.NILV(i).LELtoST
                NILV(i).LELtoPT = -Empt.NILV(i).LELtoPT
                NILV(i).STtoPT = -Empt.NILV(i).STtoPT
                NILV(i).UAP = -Empt.NILV(i).UAP
                NILV(i).UEL = -Empt.NILV(i).UEL
                NILV(i).OverUEL = -Empt.NILV(i).OverUEL
                NILV(i).EmrConts = -Empt.NILV(i).EmrConts
                NILV(i).EmrContsYTD = Empt.NILV(i).EmrContsYTD - Empt.NILV(i).EmrConts
                NILV(i).EmeConts = -Empt.NILV(i).EmeConts
                NILV(i).EmeContsYTD = Empt.NILV(i).EmeContsYTD - Empt.NILV(i).EmeConts

                ' DefermentRefunds is the only per-letter value copied without being negated.
                NILV(i).DefermentRefunds = Empt.NILV(i).DefermentRefunds
            Next
        End If
        e.DEA = FormatC2(-CDecS(Empt.DEA))
        e.NILV = NILV
        ' The statutory payment IDs are cleared, so the reversal is not linked to those records.
        e.SetSSPID(Nothing)
        e.SetSMPID(Nothing)
        e.SetOSPPID(Nothing)
        e.SetASPPID(Nothing)
        e.SetSAPID(Nothing)
        e.AEPensionable = FormatC2(-CDecS(Empt.AEPensionable))
        e.AEEmployeeContDed = FormatC2(-CDecS(Empt.AEEmployeeContDed))
        e.AEEmployerContDed = FormatC2(-CDecS(Empt.AEEmployerContDed))
        ' As with the commutation payment, an empty value is left unset instead of being negated.
        If Empt.AEFLPenEarnEmpeeCont <> "" Then e.AEFLPenEarnEmpeeCont = FormatC2(-CDecS(Empt.AEFLPenEarnEmpeeCont))
        e.AEStat = Empt.AEStat
        e.AENonPaytReason = Empt.AENonPaytReason
        Return e
    End Function
End Module
