''' <summary>
''' Rebuilds one payroll's twelve monthly P32 records for a tax year and fills in their derived
''' amounts. Recalc walks months 1 to 12 on one open connection. For each month, CalcDataDC loads
''' tax, loan and NI figures, CalcALDataDC works out the AL fields, and CalcNIDataDC (standard
''' version only) works out statutory payment recoveries; CalcTotals then sums the record into
''' deductions, net NICs and amount due. Each month uses values carried forward from the saved month
''' before it, so months must be processed in order. Records flagged Manual skip the tax, AL and NI
''' recalculation and are not totalled.
''' </summary>
Module P32Calc
    Public Function Recalc(ByVal m_pr As Long, ByVal TYS As String) As SolveTo.P32Rec()
        ' Every load and save in the loop shares this connection, and the Finally block closes it
        ' even if a month throws.
        Dim DC As AlveNia.DataConnection.P32ConObj = My.Application.DataCon.OpenP32Con
        Try
        ' The arrays are sized 0 to 12 so months index directly from 1; element 0 is never filled
        ' and stays Nothing in the returned array.
        Dim P32Rec(12) As SolveTo.P32Rec
        ' Receives each month's GrossForNI through the ByRef argument of CalcDataDC; it is only
        ' filled here and is not returned.
        Dim DueThisPeriod(12) As Decimal


        ' Default AL allowance and percentage for the tax year; a non-empty ALConCompLevyAll
        ' replaces the allowance in CalcALDataDC and CalcTotals.
        Dim Allowance As Decimal = Properties.ALAllowance(CDate(TYS))
        Dim AllowancePC As Decimal = Properties.ALPercent(CDate(TYS))
        Dim PR As SolveTo.Payroll = My.Application.DataCon.GetPayroll(DC, m_pr)
        Dim ALConCompLevyAll As String = PR.ALConCompLevyAll
        Dim ALNotReq As Boolean = RTI.SToB(PR.ALNotReq)
        ' Running values carried from one month into the next: cumulative relevant pay, AL already
        ' accounted for, and employment allowance claimed so far. All start at zero for month 1.
        Dim PrevEA As Decimal = 0
        Dim PrevTPBTD As Decimal = 0
        Dim ALPreviouslyPaid As Decimal = 0
        Dim ALDueThisMonth As Decimal = 0

        For i As Integer = 1 To 12
            ' NewRec is passed as ClrField, so in the non-standard version a new record has its
            ' statutory and AL fields blanked.
            P32Rec(i) = My.Application.DataCon.GetP32(m_pr, TYS, i)
            CalcDataDC(DC, m_pr, P32Rec(i), P32Rec(i).NewRec, Allowance, AllowancePC, ALConCompLevyAll, ALNotReq, PrevTPBTD, DueThisPeriod(i), ALPreviouslyPaid,
                       ALDueThisMonth, PrevEA)
            ' The record is saved before the carry-forward lines read the just-computed fields
            ' back from it; for a Manual record they read whatever the record already held.
            My.Application.DataCon.SaveP32DC(DC, P32Rec(i), m_pr)

            ' ALRelevantPayToDate holds cumulative taxable NI pay, so it becomes the next month's
            ' PrevTPBTD baseline; e.g. 30,000 after month 2 and 36,000 reported in month 3 give a
            ' month-3 GrossForNI of 6,000.
            PrevTPBTD = CDecS(P32Rec(i).ALRelevantPayToDate)
            ALPreviouslyPaid = CDecS(P32Rec(i).ALPreviouslyPaid)
            ALDueThisMonth = CDecS(P32Rec(i).ALDueThisMonth)
            ' Employment allowance is summed rather than replaced, so CalcDataDC can cap next
            ' month's claim at the annual amount minus everything claimed so far.
            PrevEA += CDecS(P32Rec(i).EmpAllow)

        Next

        Return P32Rec
        Finally
        My.Application.DataCon.closeP32Con(DC)
        End Try
    End Function

    ''' <summary>
    ''' Fills a record's AL fields from cumulative pay. Here GrossForNI is the cumulative taxable NI
    ''' pay passed in by CalcDataDC, and PrevALDue is the previous month's previously-paid plus
    ''' due-this-month. Nothing is calculated for Manual records or for tax years starting before 6
    ''' April 2017.
    ''' </summary>
    Public Sub CalcALDataDC(ByRef Rec As SolveTo.P32Rec, ByVal Allowance As Decimal,
                            ByVal AllowancePC As Decimal, ByVal PayrollAllowance As String, ALNotReq As Boolean, PrevALDue As Decimal, GrossForNI As Decimal)

        Dim AllowanceToDate As Decimal = 0
        Dim ALDueToDate As Decimal = 0
        Dim ALDueThisMonth As Decimal = 0

        Dim Calc_Allowance As Decimal = Allowance

        If Rec.Manual = False Then
            If ALNotReq = False Then
                ' A non-empty payroll allowance string replaces the default annual allowance.
                If PayrollAllowance <> "" Then Calc_Allowance = CDecS(PayrollAllowance)
                If CDate(Rec.TYStartDate) >= #4/6/2017# Then
                    ' One twelfth of the annual allowance, truncated to pence, plus PrevALDue;
                    ' e.g. 15,000 gives 1,250.00, and with PrevALDue 0 that is the whole allowance
                    ' to date.
                    AllowanceToDate = Truncate((Calc_Allowance / 12), 2) + PrevALDue
                    ' Pay times percentage is truncated to whole pounds before the allowance is
                    ' taken off, and the result is truncated again; e.g. 400,000 × 0.005 = 2,000,
                    ' minus 1,250 gives 750.
                    ALDueToDate = Truncate(Truncate((GrossForNI * AllowancePC), NDP:=0) - AllowanceToDate,NDP:=0)
                    ' Pay below the allowance gives a negative figure, which is floored to zero.
                    If ALDueToDate < 0 Then ALDueToDate = 0
                    ' Due this month is the increase over what earlier months already accounted
                    ' for; with PrevALDue 0, the 750 above is all due now.
                    ALDueThisMonth = ALDueToDate - PrevALDue

                    Rec.ALRelevantPayToDate = FormatC2(GrossForNI)
                    Rec.ALAllowanceToDate = FormatC2(AllowanceToDate)
                    Rec.ALDueToDate = FormatC2(ALDueToDate)
                    Rec.ALPreviouslyPaid = FormatC2(PrevALDue)
                    Rec.ALDueThisMonth = FormatC2(ALDueThisMonth)
                End If
            Else
                ' When AL is not required, all five AL fields are blanked whatever the tax year.
                Rec.ALRelevantPayToDate = ""
                Rec.ALAllowanceToDate = ""
                Rec.ALDueToDate = ""
                Rec.ALPreviouslyPaid = ""
                Rec.ALDueThisMonth = ""
            End If
        End If

        ' For 2017-onward years with AL required, CalcTotals rewrites the allowance, due-to-date
        ' and due-this-month fields here using its own MonthNo-based formula.
        If Rec.Manual = False Then CalcTotals(Rec, 0, 0, ALNotReq, PayrollAllowance, Allowance, AllowancePC)
    End Sub

    ''' <summary>
    ''' Loads one month's source figures into the record and derives its dependent fields.
    ''' GrossForNI is an output holding this month's taxable NI pay, and it is left at 0 for Manual
    ''' records.
    ''' </summary>
    Public Sub CalcDataDC(ByVal DC As AlveNia.DataConnection.P32ConObj, ByVal PRID As Long, ByRef Rec As SolveTo.P32Rec, ByVal ClrField As Boolean,
    ByVal Allowance As Decimal, ByVal AllowancePC As Decimal, ByVal PayrollAllowance As String, ALNotReq As Boolean, ByVal PrevTPBTD As Decimal, ByRef GrossForNI As Decimal,
    ByVal ALPreviouslyPaid As Decimal, ByVal ALDueThisMonth As Decimal, ByVal PrevEAClaim As Decimal)
        ' The previous month's previously-paid plus due-this-month is everything accounted for
        ' before this month.
        Dim PrevALDue As Decimal = ALPreviouslyPaid + ALDueThisMonth
        Dim TaxDue As Decimal = 0
        Dim StudLoan As Decimal = 0
        Dim GrossNics As Decimal = 0
        Dim TaxableGrossNics As Decimal = 0
        Dim EmpAllowance As Decimal = 0
        GrossForNI = 0

        If Rec.Manual = False Then
            'Calculated from payroll internal and PY import
            My.Application.DataCon.GetP32DataDC(DC, PRID, CDate(Rec.TYStartDate), CDate(Rec.PymtFromDt), CDate(Rec.PymtToDt), TaxDue, StudLoan, GrossNics,
            TaxableGrossNics, PrevTPBTD, EmpAllowance)
            ' Figures read back after GetP32DataDC are formatted into the record's string fields.
            ' The pre-2014 SSP netting in CalcNIDataDC reads GrossNICs back from the record, so
            ' this step must come first.
            Rec.PAYEIncTax = FormatC2(TaxDue)
            Rec.StudLoanDeds = FormatC2(StudLoan)
            Rec.GrossNICs = FormatC2(GrossNics)
            ' Cumulative pay minus the previous month's cumulative pay gives this month's share;
            ' e.g. 36,000 − 30,000 = 6,000.
            GrossForNI = TaxableGrossNics - PrevTPBTD
            'Since TaxableGrossNics is cumulative, PrevTPBTD is cumulative
            CalcALDataDC(Rec, Allowance, AllowancePC, PayrollAllowance, ALNotReq, PrevALDue, TaxableGrossNics)
        Else
            ' For Manual records literal zeros are passed for the other figures, so only
            ' EmpAllowance is read back and the record's own tax and NI fields stay untouched.
            My.Application.DataCon.GetP32DataDC(DC, PRID, CDate(Rec.TYStartDate), CDate(Rec.PymtFromDt), CDate(Rec.PymtToDt), 0, 0, 0,
                0, 0, EmpAllowance)
        End If


        'Calculating NI related items
        If Version.IsStandard Then
            ' Manual records skip statutory recovery but still get an employment allowance below.
            If Rec.Manual = False Then CalcNIDataDC(DC, PRID, Rec)
            Dim PR_EA As Decimal = 0
            Dim EmpAllowancable As String = My.Application.DataCon.GetPayroll(DC, PRID).EAApplicable
            ' An empty EAApplicable counts as applicable.
            If EmpAllowancable = "" OrElse RTI.SToB(EmpAllowancable) Then
                ' The remaining annual allowance is capped by this month's EmpAllowance and
                ' floored at zero; e.g. annual 3,000 with 2,500 already claimed leaves 500, so a
                ' month of 800 claims 500 and later months claim 0.
                PR_EA = Properties.EmploymentAllowance(CDate(Rec.TYStartDate)) - PrevEAClaim
                If EmpAllowance < PR_EA Then PR_EA = EmpAllowance
                If PR_EA < 0 Then PR_EA = 0
            End If
            ' Stays 0 when the payroll is marked not applicable.
            Rec.EmpAllow = FormatC2(PR_EA)

        Else
            ' Outside the standard version, new records have their statutory, AL and employment
            ' allowance fields blanked, including any AL values CalcALDataDC set above.
            If ClrField = True Then
                Rec.SSPRec = ""
                Rec.SMPRec = ""
                Rec.SMPNIComp = ""
                Rec.OSPPRec = ""
                Rec.OSPPNIComp = ""
                Rec.ASPPRec = ""
                Rec.ASPPNIComp = ""
                Rec.SAPRec = ""
                Rec.SAPNIComp = ""
                Rec.SPBPRec = ""
                Rec.SPBPNIComp = ""
                Rec.SNCPRec = ""
                Rec.SNCPNIComp = ""
                Rec.ALRelevantPayToDate = ""
                Rec.ALAllowanceToDate = ""
                Rec.ALDueToDate = ""
                Rec.ALPreviouslyPaid = ""
                Rec.ALDueThisMonth = ""
                Rec.EmpAllow = ""
            End If
        End If

        ' The final totals run after the NI fields are filled, so they include the recoveries set
        ' by CalcNIDataDC.
        If Rec.Manual = False Then CalcTotals(Rec, 0, 0, ALNotReq, PayrollAllowance, Allowance, AllowancePC)
    End Sub

    ''' <summary>
    ''' Totals statutory payment recoveries and NI compensation for the record's pay period and
    ''' writes them into the record.
    ''' </summary>
    Private Sub CalcNIDataDC(DC As AlveNia.DataConnection.P32ConObj, PRID As Long, ByRef Rec As SolveTo.P32Rec)
        Dim FromDate As Date = CDate(Rec.PymtFromDt)
        Dim ToDate As Date = CDate(Rec.PymtToDt)

        Dim SMPRec As Decimal = 0
        Dim SMPNIComp As Decimal = 0
        Dim OSPPRec As Decimal = 0
        Dim OSPPNIComp As Decimal = 0
        Dim ASPPRec As Decimal = 0
        Dim ASPPNIComp As Decimal = 0
        Dim ShPPRec As Decimal = 0
        Dim ShPPNIComp As Decimal = 0
        Dim SPBPRec As Decimal = 0
        Dim SPBPNIComp As Decimal = 0
        Dim SNCPRec As Decimal = 0
        Dim SNCPNIComp As Decimal = 0
        Dim SAPRec As Decimal = 0
        Dim SAPNIComp As Decimal = 0
        Dim SSPRec As Decimal = 0

        Dim StatSER As New StatRates
        ' Rates come back as percentages for the period start date and are turned into fractions
        ' here.
        Dim SER As Decimal = StatSER.SERRecovery(FromDate) / 100
        Dim Standard As Decimal = StatSER.StandardRecovery(FromDate) / 100
        Dim SSPR As Decimal = StatSER.SSPRecoverable(FromDate) / 100
        Dim Comp As Decimal = StatSER.Comp(FromDate) / 100

        ' With no statutory payments the loop is skipped, and every field below is written from
        ' zero.
        Dim PayAmts() As SolveTo.StatPaytsAmt = My.Application.DataCon.GetStatPaytAmountDC(DC, PRID, FromDate, ToDate)
        If Not PayAmts Is Nothing Then

            For i As Integer = 0 To UBound(PayAmts)
                Dim SMPUnder As Decimal = 0
                Dim SMPOver As Decimal = 0
                Dim OSPPUnder As Decimal = 0
                Dim OSPPOver As Decimal = 0
                Dim ASPPUnder As Decimal = 0
                Dim ASPPOver As Decimal = 0
                Dim ShPPUnder As Decimal = 0
                Dim ShPPOver As Decimal = 0
                Dim SPBPUnder As Decimal = 0
                Dim SPBPOver As Decimal = 0
                Dim SNCPUnder As Decimal = 0
                Dim SNCPOver As Decimal = 0
                Dim SAPUnder As Decimal = 0
                Dim SAPOver As Decimal = 0

                ' Each payment type follows the same rule. Under SER, recovery is at the SER rate
                ' plus compensation at the Comp rate; over SER, recovery is at the standard rate
                ' with no compensation. The over check runs second, so it wins when both flags are
                ' set; with neither flag set, both amounts stay zero.
                If PayAmts(i).SMP > 0 Then
                    If PayAmts(i).IsUnderSER_SMP Then
                        SMPUnder = Calc(PayAmts(i).SMP, SER)
                        SMPOver = Calc(PayAmts(i).SMP, Comp)
                    End If
                    If PayAmts(i).IsOverSER_SMP Then
                        SMPUnder = Calc(PayAmts(i).SMP, Standard)
                        SMPOver = 0
                    End If
                End If
                If PayAmts(i).OSPP > 0 Then
                    If PayAmts(i).IsUnderSER_OSPP Then
                        OSPPUnder = Calc(PayAmts(i).OSPP, SER)
                        OSPPOver = Calc(PayAmts(i).OSPP, Comp)
                    End If
                    If PayAmts(i).IsOverSER_OSPP Then
                        OSPPUnder = Calc(PayAmts(i).OSPP, Standard)
                        OSPPOver = 0
                    End If
                End If
                If PayAmts(i).ASPP > 0 Then
                    If PayAmts(i).IsUnderSER_ASPP Then
                        ASPPUnder = Calc(PayAmts(i).ASPP, SER)
                        ASPPOver = Calc(PayAmts(i).ASPP, Comp)
                    End If
                    If PayAmts(i).IsOverSER_ASPP Then
                        ASPPUnder = Calc(PayAmts(i).ASPP, Standard)
                        ASPPOver = 0
                    End If
                End If

                If PayAmts(i).ShPP > 0 Then
                    If PayAmts(i).IsUnderSER_ShPP Then
                        ShPPUnder = Calc(PayAmts(i).ShPP, SER)
                        ShPPOver = Calc(PayAmts(i).ShPP, Comp)
                    End If
                    If PayAmts(i).IsOverSER_ShPP Then
                        ShPPUnder = Calc(PayAmts(i).ShPP, Standard)
                        ShPPOver = 0
                    End If
                End If


                If PayAmts(i).SAP > 0 Then
                    If PayAmts(i).IsUnderSER_SAP Then
                        SAPUnder = Calc(PayAmts(i).SAP, SER)
                        SAPOver = Calc(PayAmts(i).SAP, Comp)
                    End If
                    If PayAmts(i).IsOverSER_SAP Then
                        SAPUnder = Calc(PayAmts(i).SAP, Standard)
                        SAPOver = 0
                    End If
                End If
                If PayAmts(i).SPBP > 0 Then
                    If PayAmts(i).IsUnderSER_SPBP Then
                        SPBPUnder = Calc(PayAmts(i).SPBP, SER)
                        SPBPOver = Calc(PayAmts(i).SPBP, Comp)
                    End If
                    If PayAmts(i).IsOverSER_SPBP Then
                        SPBPUnder = Calc(PayAmts(i).SPBP, Standard)
                        SPBPOver = 0
                    End If
                End If
                If PayAmts(i).SNCP > 0 Then
                    If PayAmts(i).IsUnderSER_SNCP Then
                        SNCPUnder = Calc(PayAmts(i).SNCP, SER)
                        SNCPOver = Calc(PayAmts(i).SNCP, Comp)
                    End If
                    If PayAmts(i).IsOverSER_SNCP Then
                        SNCPUnder = Calc(PayAmts(i).SNCP, Standard)
                        SNCPOver = 0
                    End If
                End If

                SMPRec += SMPUnder
                SMPNIComp += SMPOver

                OSPPRec += OSPPUnder
                OSPPNIComp += OSPPOver

                ASPPRec += ASPPUnder
                ASPPNIComp += ASPPOver

                ShPPRec += ShPPUnder
                ShPPNIComp += ShPPOver

                SAPRec += SAPUnder
                SAPNIComp += SAPOver

                SPBPRec += SPBPUnder
                SPBPNIComp += SPBPOver

                SNCPRec += SNCPUnder
                SNCPNIComp += SNCPOver

                ' SSP is summed as paid, with no rate applied; netting happens after the loop.
                SSPRec += PayAmts(i).SSP
            Next
        End If

        'SSP recoverable up to 5th April 2014
        If CDate(Rec.TYStartDate) < #4/6/2014# Then
            ' Net SSP recovery is total SSP less GrossNICs times the SSP rate, floored at zero;
            ' GrossNICs must already have been set by CalcDataDC.
            Dim NetSSPRec As Decimal = SSPRec - CDecS(CDecS(Rec.GrossNICs) * SSPR)
            If NetSSPRec < 0 Then NetSSPRec = 0
            Rec.SSPRec = FormatC2(NetSSPRec)
        Else
            Rec.SSPRec = ""
        End If

        Rec.SMPRec = FormatC2(SMPRec)
        Rec.SMPNIComp = FormatC2(SMPNIComp)
        Rec.OSPPRec = FormatC2(OSPPRec)
        Rec.OSPPNIComp = FormatC2(OSPPNIComp)
        ' ShPP amounts are folded into the ASPP fields, since the record has no ShPP fields of its
        ' own.
        Rec.ASPPRec = FormatC2(ASPPRec + ShPPRec)
        Rec.ASPPNIComp = FormatC2(ASPPNIComp + ShPPNIComp)
        Rec.SAPRec = FormatC2(SAPRec)
        Rec.SAPNIComp = FormatC2(SAPNIComp)
        Rec.SPBPRec = FormatC2(SPBPRec)
        Rec.SPBPNIComp = FormatC2(SPBPNIComp)
        Rec.SNCPRec = FormatC2(SNCPRec)
        Rec.SNCPNIComp = FormatC2(SNCPNIComp)

    End Sub

    ''' <summary>
    ''' Applies rate P to amount A and rounds up to the next penny. The product is first truncated
    ''' to five places; any digits past the pennies are dropped and 0.01 is added. E.g. 123.45678
    ''' gives R 678 and becomes 123.46, while exactly 123.45 is unchanged.
    ''' </summary>
    Private Function Calc(A As Decimal, P As Decimal) As Decimal
        Dim Val As Decimal = Truncate(A * P, NDP:=5)

        Dim R = Val * 100000 Mod 1000
        If R > 0 Then
            Val = Val - (R / 100000) + 0.01 'Round up to the next hundredth
        End If
        Return Val

    End Function

    ''' <summary>
    ''' Cuts D to NDP decimal places toward zero; e.g. 12.349 to 2 places gives 12.34, and −1.5 to 0
    ''' places gives −1. NDP must stay at 9 or less so that 10^NDP fits in an Integer.
    ''' </summary>
    Private Function Truncate(D As Decimal, NDP As UShort) As Decimal
        Dim X As Integer = Math.Pow(10, NDP)
        Return Fix(D * X) / X
    End Function


    ''' <summary>
    ''' Recomputes the record's AL fields and totals from its stored string fields. i and ali set
    ''' how many leading stages keep their stored values: 0 recomputes every stage, and each higher
    ''' value skips one more stage. The calls in this module pass 0 for both.
    ''' </summary>
    Public Sub CalcTotals(ByRef Rec As SolveTo.P32Rec, ByVal i As Short, ByVal ali As Short, ALNotReq As Boolean, PR_ALLowance As String,
    ALAllowance As Decimal, ALPercent As Decimal)
        Dim SSPRec As Decimal = 0
        ' SSP recovery counts only for tax years starting before 6 April 2014.
        If CDate(Rec.TYStartDate) < #4/6/2014# Then SSPRec = CDecS(Rec.SSPRec)
        Dim SMPRec As Decimal = CDecS(Rec.SMPRec)
        Dim OSPPRec As Decimal = CDecS(Rec.OSPPRec)
        Dim ASPPRec As Decimal = CDecS(Rec.ASPPRec)
        Dim SAPRec As Decimal = CDecS(Rec.SAPRec)
        Dim SPBPRec As Decimal = CDecS(Rec.SPBPRec)
        Dim SNCPRec As Decimal = CDecS(Rec.SNCPRec)
        Dim SMPNIComp As Decimal = CDecS(Rec.SMPNIComp)
        Dim OSPPNIComp As Decimal = CDecS(Rec.OSPPNIComp)
        Dim ASPPNIComp As Decimal = CDecS(Rec.ASPPNIComp)
        Dim SAPNIComp As Decimal = CDecS(Rec.SAPNIComp)
        Dim SPBPNIComp As Decimal = CDecS(Rec.SPBPNIComp)
        Dim SNCPNIComp As Decimal = CDecS(Rec.SNCPNIComp)

        Dim GrossNics As Decimal = CDecS(Rec.GrossNICs)
        Dim PAYE As Decimal = CDecS(Rec.PAYEIncTax)
        Dim StudLoan As Decimal = CDecS(Rec.StudLoanDeds)
        Dim SubCont As Decimal = CDecS(Rec.IncTaxSubCont)
        Dim DedNics As Decimal = CDecS(Rec.TotDedsFromNICs)
        Dim NetNics As Decimal = CDecS(Rec.NetNICs)
        Dim AmountDue As Decimal = CDecS(Rec.AmountDue)

        Dim ALRelevantPayToDate As Decimal = CDecS(Rec.ALRelevantPayToDate)
        Dim ALAllowanceToDate As Decimal = CDecS(Rec.ALAllowanceToDate)
        Dim ALDueToDate As Decimal = CDecS(Rec.ALDueToDate)
        Dim ALPreviouslyPaid As Decimal = CDecS(Rec.ALPreviouslyPaid)
        Dim ALDueThisMonth As Decimal = CDecS(Rec.ALDueThisMonth)
        Dim Allowance As Decimal = ALAllowance
        Dim AllowancePC As Decimal = ALPercent

        If PR_ALLowance <> "" Then Allowance = CDecS(PR_ALLowance)

        If CDate(Rec.TYStartDate) >= #4/6/2017# And Not ALNotReq Then
            'Allowances from 06 April 2017
            If ali < 1 Then Rec.ALRelevantPayToDate = FormatC2(ALRelevantPayToDate)
            If ali < 2 Then
                ' Allowance to date is the monthly allowance times MonthNo; e.g. 1,250.00 × 3 =
                ' 3,750.
                ALAllowanceToDate = CDbl(Truncate(Allowance / 12, 2)) * Rec.MonthNo
                Rec.ALAllowanceToDate = FormatC2(ALAllowanceToDate)
            End If
            If ali < 3 Then
                ' Unlike CalcALDataDC, this truncates pay × percentage to pence before taking off
                ' the allowance; e.g. 900,000 × 0.005 = 4,500, minus 3,750 gives 750.
                ALDueToDate = Truncate(Truncate(ALRelevantPayToDate * AllowancePC, 2) - ALAllowanceToDate, 0)
                If ALDueToDate < 0 Then ALDueToDate = 0
                Rec.ALDueToDate = FormatC2(ALDueToDate)
            End If
            If ali < 4 Then Rec.ALPreviouslyPaid = FormatC2(ALPreviouslyPaid)
            If ali < 5 Then
                ' A stored previously-paid of 500 against 750 due to date leaves 250 due this
                ' month.
                ALDueThisMonth = ALDueToDate - ALPreviouslyPaid
                Rec.ALDueThisMonth = FormatC2(ALDueThisMonth)
            End If
        End If

        If i < 1 Then
            ' All recoveries and compensation amounts are deducted from gross NICs.
            DedNics = SSPRec + SMPRec + SMPNIComp + OSPPRec + OSPPNIComp + ASPPRec + ASPPNIComp + SAPRec + SAPNIComp + SPBPRec + SPBPNIComp + SNCPRec + SNCPNIComp
            Rec.TotDedsFromNICs = FormatC2(DedNics)
        End If

        If i < 2 Then
            NetNics = GrossNics - DedNics
            Rec.NetNICs = FormatC2(NetNics)
        End If

        If i < 3 Then
            ' Amount due includes this month's AL; when the AL block above is skipped, the stored
            ' ALDueThisMonth is used.
            AmountDue = PAYE + StudLoan + SubCont + NetNics + ALDueThisMonth
            Rec.AmountDue = FormatC2(AmountDue)
        End If

    End Sub

End Module
