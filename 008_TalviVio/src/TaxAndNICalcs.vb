' Works out one payment's net pay, income tax, NI contributions, StudentLoan and PGLoan deductions
' and pension contributions, reading rates from an XML rates file and earlier figures through
' Datacon. CalcNet builds a gross, gets contribution strings from CalcAE, passes them to CalcTax,
' then adds the employee NI from the returned letter records into the net figure. CalcTax computes
' taxable pay, runs CTaxCalc.CalcPAYE, then picks a single-letter, J/L or multi-letter NI path
' that fills an array of NILettersV, and finally takes off amounts already recorded in the same
' period. The director paths recalculate NI over the whole year on an "Annually" basis and store
' only the difference from what Datacon already holds. So results depend on earlier payments being
' saved before later ones are calculated.
Imports System.Xml
Imports SolveTo
Imports DorveTor
''' <summary>
''' Holds only Shared members and no fields of its own, so every figure comes in through parameters,
''' Datacon or the rates file. The CTaxCalc and CNICalcs objects a caller passes in can still carry
''' settings such as ProRata and TW2 from one call into the next.
''' </summary>
Public Class TaxAndNICalcs
#Region "Income Tax And NI calculations CalcNet"
    ''' <param name="TaxablePay">In/Out</param>
    ''' <param name="EmpPenConts">In/Out</param>
    ''' <param name="Net">In/Out</param>
    ''' <param name="Tax">In/Out</param>
    ''' <param name="StudentLoan">In/Out</param>
    ''' <param name="PGLoan">In/Out</param>
    ''' <param name="EmeConts">In/Out</param>
    Public Shared Function CalcNet(
                                   ByVal Datacon As AlveNia.DataConnection, _
                                   ByVal RatesFile As String, _
                                   ByVal pr As Integer, _
                                   ByVal pe As Integer, _
                                   ByVal pp As Integer, _
                                   ByVal TC As String, _
                                   ByVal BCN As Boolean, _
                                   ByVal SSP As Decimal, _
                                   ByVal SMP As Decimal, _
                                   ByVal SAP As Decimal, _
                                   ByVal ASPP As Decimal, _
                                   ByVal OSPP As Decimal, _
                                   ByVal ShPP As Decimal, _
                                   ByRef TaxablePay As Decimal, _
                                   ByVal GrossPay As Decimal, _
                                   ByVal BenTaxViaPR As Decimal, _
                                   ByRef EmpPenConts As Decimal, _
                                   ByVal SubToClass1NIC As Decimal, _
                                   ByVal PerNo As Integer, _
                                   ByVal GTD As Decimal, _
                                   ByVal TTD As Decimal, _
                                   ByVal PymtDate As Date, _
                                   ByVal PayPeriod As String, _
                                   ByRef Net As Decimal, _
                                   ByRef Tax As Decimal, _
                                   ByVal PC As Short, _
                                   ByVal NIL As String, _
                                   ByVal DirCumTaxMethod As Boolean, _
                                   ByVal Period As String, _
                                   ByVal StudentLoanFg As Boolean, _
                                   ByRef StudentLoan As Decimal, _
                                   ByVal DateAppt As Date, _
                                   ByVal TaxWkOfApptOfDirector As String, _
                                   ByVal SCON As String, _
                                   ByVal CurrentTaxYearStartDate As Date, _
                                   ByVal SLPlanType As String, _
                                   ByVal PGLoanFg As Boolean, _
                                   ByRef PGLoan As Decimal, _
                                   ByVal DRIncome As Decimal, _
                                   ByVal SPBP As Decimal, _
                                   ByVal PayNotSubjectToNic As Decimal,
                                   ByVal TermPayt As Decimal,
                                   ByVal SNCP As Decimal,
                                   ByVal TIC As CTaxCalc, _
                                   ByVal NIC As CNICalcs, _
                                   ByRef EmeConts As Decimal, _
                                   ByVal AE As AECalcDets) As Decimal
        ' The ByRef outputs are reset before anything else. Because EmpPenConts is reset here, the
        ' pension amount that reaches CalcTax comes only from CalcAE's EEPC. StudentLoan and
        ' PGLoan are set again by CalcTax, and EmeConts is rebuilt by summing the letter records.
        EmeConts = 0
        PGLoan = 0
        StudentLoan = 0
        EmpPenConts = 0
        ' Receives the per-letter NI records from CalcTax. It stays Nothing when TC is empty,
        ' because CalcTax then returns without calculating.
        Dim RV() As NILettersV = Nothing
        ' TermPayt up to 30000 is left out and PayNotSubjectToNic added in, as the pay run's
        ' wizard does; CalcTax takes the part above 30000 off the NI gross itself. This value, not
        ' GrossPay, is what CalcAE and CalcTax receive as their gross, and both subtract
        ' PayNotSubjectToNic again, which cancels the addition. Example: GrossPay 2000,
        ' PayNotSubjectToNic 100 and TermPayt 0 give 2100, and CalcTax starts its taxable pay from
        ' 2000.
        Dim GrossForTax As Decimal = GrossPay + PayNotSubjectToNic - Math.Min(TermPayt, 30000D)
        ' Sums the eight separate payment amounts passed apart from GrossPay. CalcTax works out
        ' the same sum itself, and the final net figure adds it back, so these payments count as
        ' pay for both tax and net.
        Dim NCoveredByPay As Decimal = SSP + SMP + OSPP + SAP + ASPP + ShPP + SPBP + SNCP
        ' These strings receive CalcAE's outputs. Only EEPC is read again in this method.
        Dim GQE, GPE, EEPC, ERPC, DP, AEP As String
        GQE = ""
        GPE = ""
        EEPC = ""
        ERPC = ""
        DP = ""
        AEP = ""
        'CalcNet AE values 
        '(needed for PenConts and tax)
        CalcAE(Datacon, RatesFile, pe, pr, 0, PymtDate, GrossForTax, OSPP, PayPeriod, 1, _
               AE.m_AECalcBasis, AE.m_AEEmployeeCont, AE.m_AEEmployeeContAmt, CStr(SToB(AE.m_AETaxRelief)), _
               AE.m_AECalcBasisEmp, AE.m_AEEmployerCont, AE.m_AEEmployerContAmt, _
               GrossForTax, GrossPay, GQE, GPE, EEPC, ERPC, DP, AEP, AE.m_AEStat, NCoveredByPay, AE.m_AETaxRelief, PayNotSubjectToNic)
        ' CalcAE was given pp 0, PC 1, OSPP as its SSP, NCoveredByPay as Stat, and GrossForTax as
        ' both GPay and GPS. Inside CalcAE, PayNotSubjectToNic is subtracted again, so its base
        ' works out as GrossPay plus NCoveredByPay less the capped TermPayt. Example: 2000 + 0 − 0
        ' gives 2000.
        Dim EmpPenContsIncNetpay As Decimal = 0
        Dim PCPBNetPay As Decimal = 0
        ' With NETPAY relief, EEPC counts as deducted before tax: it goes into the EmpPenConts
        ' that CalcTax subtracts from taxable pay. Otherwise CalcTax sees the reset EmpPenConts of
        ' 0, and EEPC is held in PCPBNetPay to be added afterwards, so it lowers net pay only.
        ' Example: EEPC "40" under NETPAY cuts taxable pay by 40; under any other relief taxable
        ' pay is unchanged, and net still drops by 40. The match ignores case.
        If UCase(AE.m_AETaxRelief) = "NETPAY" Then
            EmpPenContsIncNetpay = CDecS(EEPC) + EmpPenConts
        Else
            'this is an addition to NetPay value returned
            EmpPenContsIncNetpay = EmpPenConts
            'save the ee pc in order to increase net below
            PCPBNetPay = CDecS(EEPC)
        End If
        EmpPenConts = EmpPenContsIncNetpay
        ' CalcTax gets GrossForTax, not GrossPay, as its gross. It fills TaxablePay, Net, Tax,
        ' StudentLoan and PGLoan through ByRef parameters. Its EmpPenConts parameter is ByVal, so
        ' the value set above is unaffected by the call.
        RV = CalcTax(
                     Datacon,
                     RatesFile, _
                     pr, _
                     pe, _
                     pp, _
                     TC, _
                     BCN, _
                     SSP, _
                     SMP, _
                     SAP, _
                     ASPP, _
                     OSPP, _
                     ShPP, _
                     TaxablePay, _
                     GrossForTax, _
                     BenTaxViaPR, _
                     EmpPenConts, _
                     SubToClass1NIC, _
                     PerNo, _
                     GTD, _
                     TTD, _
                     PymtDate, _
                     PayPeriod, _
                     Net, _
                     Tax, _
                     PC, _
                     NIL, _
                     DirCumTaxMethod, _
                     Period, _
                     StudentLoanFg, _
                     StudentLoan, _
                     DateAppt, _
                     TaxWkOfApptOfDirector, _
                     SCON, _
                     CurrentTaxYearStartDate, _
                     SLPlanType, _
                     PGLoanFg, _
                     PGLoan, _
                     DRIncome, _
                     SPBP, _
                     PayNotSubjectToNic, _
                     CDecS(TermPayt), _
                     SNCP,
                     TIC, _
                     NIC)
        ' When TC is empty, RV is Nothing and EmeConts stays 0. Otherwise each letter record adds
        ' its employee NI to the total.
        If RV IsNot Nothing Then
            For i = 0 To UBound(RV)
                EmeConts += RV(i).EmeConts
            Next
        End If
        ' Adds back the EEPC held for non-NETPAY relief. It is now part of the deductions in the
        ' net sum but was never taken off taxable pay.
        EmpPenConts += PCPBNetPay
        ' The net is GrossPay plus the separate payments and DRIncome, less tax, employee NI, both
        ' loans and pension, then less PayNotSubjectToNic. Example: GrossPay 2000, Tax 200,
        ' EmeConts 100, pension 50 and everything else 0 gives 1650. The ByRef Net handed to
        ' CalcPAYE is a separate value from this returned figure.
        Return (GrossPay + NCoveredByPay - Tax - EmeConts - StudentLoan - EmpPenConts - PGLoan + DRIncome) - PayNotSubjectToNic
    End Function

    ''' <summary>
    ''' Charges the rates file's Class1ANICsRate percentage on the part of TermPayt above 30000, for
    ''' the Period whose dates cover Dt. A TermPayt string that does not parse, or a value of 30000
    ''' or less, gives 0; a missing rate node gives a rate of 0. Example: "35000" at a rate of 10
    ''' gives 5000 × 0.10 = 500.00 after RoundVal.
    ''' </summary>
    Public Shared Function CalcClass1ANIC(Dt As Date, RatesFile As String, TermPayt As String) As Decimal
        CalcClass1ANIC = 0
        Dim v As Decimal
        If Decimal.TryParse(TermPayt, v) Then
            Dim xmlDoc = New XmlDocument
            ' The rates file is loaded from disk on every call; nothing is cached between calls.
            xmlDoc.Load(RatesFile)
            Dim xmlNSMan = New XmlNamespaceManager(xmlDoc.NameTable)
            ' The rates elements live in the "TaxRates.xsd" namespace, so every XPath step needs
            ' the def prefix to match anything.
            xmlNSMan.AddNamespace("def", "TaxRates.xsd")
            Dim xpath As String
            ' Builds an eight-digit year, month, day string with zero padding, so that digit-only
            ' dates compare in the same order as the dates themselves.
            Dim tmpDate As String = Format(Dt.Year, "0000") & Format(Dt.Month, "00") & Format(Dt.Day, "00")
            ' Keeps a Period whose StartDate and EndDate, with hyphens removed, enclose tmpDate; a
            ' missing StartDate or EndDate counts as open-ended. XPath 1.0 compares strings with
            ' <= and >= as numbers, which is why the digits-only forms are used.
            xpath = "[(translate(./def:StartDate,'-','')<='" & tmpDate & "' or not(./def:StartDate)) " & _
                                   "and " & _
                                   "(translate(./def:EndDate,'-','')>='" & tmpDate & "' or not(./def:EndDate))]"
            Dim C1A As XmlElement
            ' SelectSingleNode returns only the first matching Period in document order, so if two
            ' periods overlap, the earlier one in the file supplies the rate.
            C1A = xmlDoc.SelectSingleNode("def:VELROLIXTaxRates/def:NICalcData/def:Period" & xpath & "/def:Class1ANICsRate", xmlNSMan)
            Dim Rate As Decimal = 0
            If C1A IsNot Nothing Then
                ' The file holds the rate as a percentage, so 10 becomes 0.10.
                Rate = CDecS(C1A.InnerText) / 100
            End If
            If v > 30000 Then
                v -= 30000
                CalcClass1ANIC = RoundVal(v * Rate)
            End If
        End If
        Return CalcClass1ANIC
    End Function

    ''' <summary>
    ''' Checks if there are payments post the NILetter in this Payment Period.
    ''' Used before payment to ensure NI Letters in pay are still current.
    ''' </summary>
    Public Shared Function ValidNILetter(
                                         ByVal Datacon As AlveNia.DataConnection,
                                         ByVal prID As Long,
                                         ByVal empId As Long,
                                         ByVal ExcNIL As Boolean,
                                         ByVal PerTyp As String,
                                         ByVal PerNo As Long,
                                         ByVal Freq As String,
                                         ByVal Verbose As Boolean,
                                         ByRef Msg As String,
                                         Optional ByVal conObj As AlveNia.DataConnection.ConnectionObj = Nothing) As Boolean
        ' Frequencies IR and IO skip the check and always pass. For any other frequency, a count
        ' above zero from NoNILettersInPeriod fails the check and sets Msg, and a message box
        ' appears only when Verbose is set. On success Msg is left as the caller passed it.
        If (Freq <> "IR") And (Freq <> "IO") Then
            If Datacon.NoNILettersInPeriod(prID, empId, ExcNIL, PerTyp, PerNo, Freq, conObj) > 0 Then
                Msg = "A payment with a different NI Letter already exists for this pay period."
                If Verbose Then MsgBox(Msg, vbExclamation, "   Invalid Value")
                Return False
            End If
        End If
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Finds the Band with Code BR inside the Rate block whose dates cover Dt and applies its
    ''' percentage to Amt. The tax is cut down to two decimals, not rounded; it is returned, and Net
    ''' gets Amt minus that tax. Example: Amt 33.33 at 20 gives 6.666, which becomes 6.66, and Net
    ''' is 26.67. With no BR band the tax is 0 and Net equals Amt.
    ''' </summary>
    Public Shared Function CalcTaxBasicRate(Dt As Date, RatesFile As String, Amt As Decimal, ByRef Net As Decimal) As Decimal
        Dim xmlDoc = New XmlDocument
        xmlDoc.Load(RatesFile)
        Dim xmlNSMan = New XmlNamespaceManager(xmlDoc.NameTable)
        xmlNSMan.AddNamespace("def", "TaxRates.xsd")
        Dim xpath As String
        Dim tmpDate As String = Format(Dt.Year, "0000") & Format(Dt.Month, "00") & Format(Dt.Day, "00")
        xpath = "[(translate(./def:StartDate,'-','')<='" & tmpDate & "' or not(./def:StartDate)) " & _
                               "and " & _
                               "(translate(./def:EndDate,'-','')>='" & tmpDate & "' or not(./def:EndDate))]"
        Dim xpath2 As String
        xpath2 = "[./def:Code=""BR""]"
        Dim BasicRate As XmlElement
        ' The date predicate applies to the Rate element and the code predicate to its Band child,
        ' so the band is looked up only inside the period in force on Dt.
        BasicRate = xmlDoc.SelectSingleNode("def:VELROLIXTaxRates/def:TaxCalcData/def:Rates/def:Rate" & xpath & "/def:Band" & xpath2 & "/def:Rate", xmlNSMan)
        Dim Rate As Decimal = 0
        If BasicRate IsNot Nothing Then
            Rate = CDecS(BasicRate.InnerText) / 100
        End If
        Dim IT As Decimal = Amt * Rate
        ' Math.Truncate drops the third decimal and beyond toward zero, so a negative Amt gives a
        ' tax that is cut toward zero too.
        IT = Math.Truncate(IT * 100) / 100
        Net = Amt - IT
        Return IT
    End Function

    ''' <summary>
    ''' Computes taxable pay and PAYE through CTaxCalc, then NI per letter through the helpers
    ''' below, then StudentLoan and PGLoan, and returns the NI letter records. When TIC or NIC is
    ''' Nothing, a fresh calculator is built from RatesFile. A calculator passed in is reused with
    ''' whatever ProRata and TW2 it already holds.
    ''' </summary>
    Public Shared Function CalcTax(
                                   ByVal Datacon As AlveNia.DataConnection,
                                   ByVal RatesFile As String,
                                   ByVal pr As Integer,
                                   ByVal pe As Integer,
                                   ByVal pp As Integer,
                                   ByVal TC As String,
                                   ByVal BCN As Boolean,
                                   ByVal SSP As Decimal,
                                   ByVal SMP As Decimal,
                                   ByVal SAP As Decimal,
                                   ByVal ASPP As Decimal,
                                   ByVal OSPP As Decimal,
                                   ByVal ShPP As Decimal,
                                   ByRef TaxablePay As Decimal,
                                   ByVal GrossPay As Decimal,
                                   ByVal BenTaxViaPR As Decimal,
                                   ByVal EmpPenConts As Decimal,
                                   ByVal SubToClass1NIC As Decimal,
                                   ByVal PerNo As Integer,
                                   ByVal GTD As Decimal,
                                   ByVal TTD As Decimal,
                                   ByVal PymtDate As Date,
                                   ByVal PayPeriod As String,
                                   ByRef Net As Decimal,
                                   ByRef Tax As Decimal,
                                   ByVal PC As Short,
                                   ByVal NIL As String,
                                   ByVal DirCumTaxMethod As Boolean,
                                   ByVal Period As String,
                                   ByVal StudentLoanFg As Boolean,
                                   ByRef StudentLoan As Decimal,
                                   ByVal DateAppt As Date,
                                   ByVal TaxWkOfApptOfDirector As String,
                                   ByVal SCON As String,
                                   ByVal CurrentTaxYearStartDate As Date,
                                   ByVal SLPlanType As String,
                                   ByVal PGLoanFg As Boolean,
                                   ByRef PGLoan As Decimal,
                                   ByVal DRIncome As Decimal,
                                   ByVal SPBP As Decimal,
                                   ByVal PayNotSubjectToNic As Decimal,
                                   ByVal TermPayt As Decimal,
                                   ByVal SNCP As Decimal,
                         Optional ByVal TIC As CTaxCalc = Nothing,
                         Optional ByVal NIC As CNICalcs = Nothing) As NILettersV()
        Dim RV() As NILettersV = Nothing
        Dim oPV() As NILettersV = Nothing
        ' Prd and prdPC drive the NI side. Irregular or One-off with PC below 7 is treated as a
        ' single week for NI; for example, PC 3 becomes PC 1 Weekly. With PC 7 or more the period
        ' keeps its original name.
        Dim Prd As String = GetPeriod(Period)
        Dim prdPC As Short = PC
        Dim iMNo As Integer = 0
        If (Prd = "Irregular" Or Prd = "One-off") And prdPC < 7 Then prdPC = 1 : Prd = "Weekly"
        ' PrdPt, pcPt and pfpt are a separate copy for the tax side, so the tax adjustments below
        ' do not disturb the NI period values.
        Dim PrdPt As String = GetPeriod(Period)
        Dim pcPt As Short = PC
        Dim pfpt = PayPeriod
        Dim wnf As Short = 0
        ' For tax, Irregular and One-off always run as weekly with pcPt 1. With BCN, the week
        ' override wnf comes from WeekNoOverride for One-off (counted to the leaving date or
        ' payment date) and from WeekNoOverridePP for Irregular (counted from the previous payment
        ' or start date). Without BCN, wnf stays 0.
        If PrdPt = "Irregular" Or PrdPt = "One-off" Then
            If BCN Then
                If PrdPt = "One-off" Then
                    pfpt = "W"
                    wnf = WeekNoOverride(Datacon, pr, pe, PymtDate)
                    pcPt = 1
                ElseIf PrdPt = "Irregular" Then
                    pfpt = "W"
                    wnf = WeekNoOverridePP(Datacon, pr, pe, pp, PymtDate)
                    pcPt = 1
                End If
            Else
                pfpt = "W" : pcPt = 1
            End If
        End If
        ' An empty TC shows a message and skips every calculation. The ByRef outputs are left as
        ' passed, and the function returns Nothing.
        If TC = "" Then
            MsgBox("There is no tax code associated with the employee.", MsgBoxStyle.Exclamation, "   Missing Value")
        Else
            If BCN Then
                ' With BCN, iMNo is a period number from the latest other, unrefunded employment
                ' record, converted by LastMonthNo between weekly and monthly numbering to match
                ' pfpt.
                iMNo = LastMonthNo(Datacon, pr, pe, pp, GetPeriodForTaxCalc(pfpt))
            End If
            Dim NCoveredByPay As Decimal = SSP + SMP + SAP + ASPP + OSPP + ShPP + SPBP + SNCP
            ' Taxable pay adds BenTaxViaPR, the separate payments and DRIncome to gross, and
            ' removes EmpPenConts, SubToClass1NIC and PayNotSubjectToNic. Example from CalcNet: a
            ' gross of 2100 that includes 100 not subject to NI, with nothing else, gives 2000.
            TaxablePay = GrossPay + BenTaxViaPR - EmpPenConts + NCoveredByPay - SubToClass1NIC + DRIncome - PayNotSubjectToNic
            'Call tax calculation code
            Dim TaxCalc As CTaxCalc = Nothing
            Dim PerNumber As Integer = PerNo
            If TIC IsNot Nothing Then
                TaxCalc = TIC
            Else
                Dim txtRatesFile As String = RatesFile
                TaxCalc = New CTaxCalc
                TaxCalc.InitXML(txtRatesFile)
            End If
            ' CalcPAYE receives the tax-side period values pfpt, pcPt and wnf, not the NI-side Prd
            ' and prdPC, along with iMNo from the earlier employment.
            TaxCalc.CalcPAYE(TC, PymtDate, BCN, GetPeriodForTaxCalc(pfpt), PerNumber, GTD, TTD, _
                             TaxablePay, Net, Tax, pcPt, wnf, iMNo)
            ' Only the part of TermPayt above 30000 is taken out of the NI gross. For example,
            ' 32000 removes 2000, and 20000 removes nothing.
            Dim GrossCorrection As Decimal = TermPayt - 30000
            If GrossCorrection < 0 Then GrossCorrection = 0
            ' The NI gross follows the taxable-pay sum but without BenTaxViaPR, EmpPenConts or
            ' SubToClass1NIC, so pension does not reduce it.
            Dim GrossForNI As Decimal = GrossPay + NCoveredByPay + DRIncome - PayNotSubjectToNic - GrossCorrection
            ' Fetches the NI figures for payments already made in the same period, looked up by
            ' pe, pp, PayPeriod, its period type and PerNo.
            Dim curPer As currPerNICalcs = Datacon.GetCurrPeriodNI(pe, pp, PayPeriod, GetPerTyp(PayPeriod), PerNo)
            ' Earlier payments in the same period are added so the letter calculation sees the
            ' whole period's gross. The same figures are subtracted from RV(0) once the letter
            ' paths have run.
            If curPer.HasPayments Then
                GrossForNI += curPer.cpGrossEarningsForNICsInPd
            End If
            'Call nic calculations
            Dim NICalc As CNICalcs = Nothing
            If NIC IsNot Nothing Then
                NICalc = NIC
            Else
                Dim txtRatesFile As String = RatesFile
                NICalc = New CNICalcs
                NICalc.InitXML(txtRatesFile)
                ' A newly built NI calculator starts without pro-rating. The director paths switch
                ' ProRata on and set TW2 themselves.
                NICalc.ProRata = False
            End If
            ' Letter X gets one record holding only its period gross and its year-to-date gross
            ' (earlier X gross plus this one). No bands or contributions are worked out, so its
            ' EmeConts adds nothing to CalcNet's total.
            If UCase(NIL) = "X" Then
                ReDim RV(0)
                RV(0) = New NILettersV(NIL)
                RV(0).GrossForNI = GrossForNI
                RV(0).GrossForNIYTD = Datacon.GrossToDateNoDed(pr, pe, pp, CurrentTaxYearStartDate, NIL) + GrossForNI
            Else
                Dim CalcNI As Integer = 0
                Dim NewNILExists As Integer = 0
                ' GetNILetters returns the records and also sets CalcNI, NewNILExists and oPV,
                ' which the branches below read to choose the NI path.
                RV = Datacon.GetNILetters(PymtDate, NIL, pr, pe, pp, CalcNI, NewNILExists, oPV)
                ' Path choice: CalcNI of 1 uses SingleNILtr. More than one with a current letter
                ' of J or L uses MultiNILtrJL. Otherwise, a NewNILExists of 1 or more first swaps
                ' RV for oPV. The J and L test here is case-sensitive, unlike the X test above.
                If (CalcNI = 1) Then
                    SingleNILtr(Datacon, pr, pe, pp, NICalc, DirCumTaxMethod, RV, GrossForNI, PymtDate, NIL, Prd, DateAppt, TaxWkOfApptOfDirector, prdPC, SCON, CurrentTaxYearStartDate)
                ElseIf (CalcNI > 1) And ((NIL = "J") Or (NIL = "L")) Then
                    'Cals for the J and L Letter.
                    MultiNILtrJL(Datacon, DirCumTaxMethod, NICalc, pr, pe, pp, PymtDate, GrossForNI, NIL, RV, Prd, prdPC, DateAppt, TaxWkOfApptOfDirector, SCON, CurrentTaxYearStartDate)
                ElseIf NewNILExists = 1 Then
                    RV = oPV
                    SingleNILtr(Datacon, pr, pe, pp, NICalc, DirCumTaxMethod, RV, GrossForNI, PymtDate, NIL, Prd, DateAppt, TaxWkOfApptOfDirector, prdPC, SCON, CurrentTaxYearStartDate)
                ElseIf (NewNILExists > 1) Then
                    RV = oPV
                    MultiNILtr(Datacon, DirCumTaxMethod, NICalc, pr, pe, pp, PymtDate, GrossForNI, NIL, RV, Prd, DateAppt, TaxWkOfApptOfDirector, prdPC, SCON, CurrentTaxYearStartDate)
                End If
            End If
            ' Strips the period's earlier amounts from the first record so it reports only this
            ' payment's share. Example: 500 already paid in the period and 300 now means the
            ' letter paths ran on 800, and RV(0).GrossForNI falls back to 300.
            If curPer.HasPayments Then
                RV(0).GrossForNI -= curPer.cpGrossEarningsForNICsInPd
                RV(0).GrossForNIYTD -= curPer.cpGrossEarningsForNICsInPd
                RV(0).LEL -= curPer.cpAtLELYTD
                RV(0).LELtoST -= curPer.cpLELtoSTYTD
                RV(0).LELtoPT -= curPer.cpLELtoPTYTD
                RV(0).STtoPT -= curPer.cpSTtoPTYTD
                RV(0).UAP -= curPer.cpPTtoUAPYTD
                RV(0).UEL -= curPer.cpUAPtoUELYTD
                RV(0).OverUEL -= curPer.cpoverUELYTD
                RV(0).EmrConts -= curPer.cpTotalEmpNICInPd
                RV(0).EmeConts -= curPer.cpEmpeeContribnsInPd
            End If
            ' Both loan amounts restart at 0, so a cleared flag always returns 0 for that loan.
            StudentLoan = 0
            PGLoan = 0
            ' When loan deductions were already made in this period, the charge is recomputed on
            ' their taxable pay plus this TaxablePay, and the amount already recovered is taken
            ' off, so only the top-up is deducted. Example: 30 due in total with 20 recovered
            ' gives 10. With no earlier payment, the charge is worked from GrossForNI, not
            ' TaxablePay.
            If StudentLoanFg Then
                Dim cSLps As currPerStudLoans = Datacon.GetCurrPeriodStudLoan(pe, _
                             pp, PayPeriod, GetPerTyp(PayPeriod), PerNo)
                If cSLps.HasPayments Then
                    Dim c1 As Decimal
                    c1 = cSLps.cptaxablePay + TaxablePay
                    Dim tmpSLPayment As Decimal = NICalc.SLCalcs(PymtDate, c1, Period, PC, SLPlanType)
                    StudentLoan = tmpSLPayment - cSLps.cpStudentLoanRecovered
                Else
                    StudentLoan = NICalc.SLCalcs(PymtDate, GrossForNI, Period, PC, SLPlanType)
                End If
            End If
            ' PGLoan follows the same top-up scheme, using plan type "PGL" and period figures from
            ' GetCurrPeriodPGLoan.
            If PGLoanFg Then
                Dim cSLps As currPerStudLoans = Datacon.GetCurrPeriodPGLoan(pe,
                             pp, PayPeriod, GetPerTyp(PayPeriod), PerNo)
                If cSLps.HasPayments Then
                    Dim c1 As Decimal
                    c1 = cSLps.cptaxablePay + TaxablePay
                    Dim tmpSLPayment As Decimal = NICalc.SLCalcs(PymtDate, c1, Period, PC, "PGL")
                    PGLoan = tmpSLPayment - cSLps.cpStudentLoanRecovered
                Else
                    PGLoan = NICalc.SLCalcs(PymtDate, GrossForNI, Period, PC, "PGL")
                End If
            End If
        End If
        Return RV
    End Function

    ''' <summary>
    ''' A reduced run: TaxablePay is GrossPay less PayNotSubjectToNic, PAYE comes from a fresh
    ''' CTaxCalc, and StudentLoan is worked on GrossPay with an empty plan type. No NI is calculated
    ''' and nothing is returned.
    ''' </summary>
    Public Shared Sub CalcTax2(
               ByVal Datacon As AlveNia.DataConnection,
                                    ByVal RatesFile As String,
                                    ByVal pr As Integer,
                                    ByVal pe As Integer,
                                    ByVal pp As Integer,
                                    ByVal TC As String,
                                    ByVal BCN As Boolean,
                                    ByRef TaxablePay As Decimal,
                                    ByVal GrossPay As Decimal,
                                    ByVal PayNotSubjectToNic As Decimal,
                                    ByVal PerNo As Integer,
                                    ByVal GTD As Decimal,
                                    ByVal TTD As Decimal,
                                    ByVal PymtDate As Date,
                                    ByVal PayPeriod As String,
                                    ByRef Net As Decimal,
                                    ByRef Tax As Decimal,
                                    ByVal PC As Short,
                                    ByVal Period As String,
                                    ByVal StudentLoanFg As Boolean,
                                    ByRef StudentLoan As Decimal,
                                    ByVal TCP As Decimal,
                                    ByVal UCFPLSTot As Decimal,
                                    ByVal UCFPLSNonTax As Decimal)
        Dim Prd As String = Period
        Dim prdPC As Integer = PC
        Dim iMNo As Integer = 0
        If (Prd = "Irregular" Or Prd = "One-off") And prdPC < 7 Then prdPC = 1 : Prd = "Weekly"
        Dim PrdPt As String = Period
        Dim pcPt As Short = PC
        Dim pfpt = PayPeriod
        Dim wnf As Short = 0
        ' Irregular and One-off, and also their codes IR and IO, run as monthly with pcPt 1 here.
        ' With BCN, One-off gets month override 1, and Irregular gets MonthNoOverridePP counted
        ' from the previous payment or start date.
        If PrdPt = "Irregular" Or PrdPt = "IR" Or PrdPt = "One-off" Or PrdPt = "IO" Then
            If BCN Then
                If PrdPt = "One-off" Or PrdPt = "IO" Then
                    pfpt = "M"
                    wnf = 1
                    pcPt = 1
                ElseIf PrdPt = "Irregular" Or PrdPt = "IR" Then
                    pfpt = "M"
                    wnf = MonthNoOverridePP(Datacon, pr, pe, pp, PymtDate)
                    pcPt = 1
                End If
            Else
                pfpt = "M" : pcPt = 1
            End If
        End If
        ' An empty TC exits before any output is touched, so StudentLoan keeps the caller's value
        ' rather than being reset.
        If TC = "" Then
            MsgBox("There is no tax code associated with the employee.", MsgBoxStyle.Exclamation, "   Missing Value")
            Exit Sub
        End If
        If BCN Then
            iMNo = LastMonthNo(Datacon, pr, pe, pp, GetPeriodForTaxCalc(pfpt))
        End If
        TaxablePay = GrossPay - PayNotSubjectToNic
        Dim PerNumber As Integer = PerNo
        Dim TaxCalc As New CTaxCalc
        TaxCalc.InitXML(RatesFile)
        TaxCalc.CalcPAYE(TC, PymtDate, BCN, GetPeriodForTaxCalc(pfpt), PerNumber, GTD, TTD, TaxablePay, Net, Tax, pcPt, wnf, iMNo)
        'NI calcs...
        Dim GrossForNI As Decimal = GrossPay
        ' This calculator is used only for the StudentLoan figure; no NI bands are computed in
        ' this routine.
        Dim NICalc As New CNICalcs
        NICalc.InitXML(RatesFile)
        StudentLoan = 0
        If StudentLoanFg Then
            StudentLoan = NICalc.SLCalcs(PymtDate, GrossForNI, Period, PC, "")
        End If
    End Sub

    ''' <summary>
    ''' When fgDEA is set, adds this period's earlier figures to the current ones and forms pay as
    ''' GPTPES plus SSP, less tax, employee NI and both pension amounts. It asks
    ''' cDEACalc.CalcDEADeds for a percentage for that pay, applies it with RoundVal, and subtracts
    ''' the amount already taken this period. Example: pay 1000 at 5 gives 50.00, and with 20 taken
    ''' earlier it returns 30. With fgDEA off it returns 0.
    ''' </summary>
    Public Shared Function CalcDEA(ByVal Datacon As AlveNia.DataConnection,
                                   ByVal RatesFile As String,
                                   ByVal PymtDate As Date, ByVal Period As String, ByVal fgDEA As Boolean,
                                   ByVal DEARate As String, ByVal GPTPES As Decimal, ByVal SSP As Decimal,
                                   ByVal Tax As Decimal, ByVal EmployeeNICont As Decimal,
                                   ByVal PenContPaidUNP As Decimal, ByVal PenContNotPaidUNP As Decimal,
                                   ByVal PC As Short, ByVal PeriodNo As Integer, ByVal PeriodTyp As String,
                                   ByVal PaytID As Long, ByVal EmpID As Long, ByVal PayPeriod As String) As Decimal
        CalcDEA = 0
        If fgDEA Then
            Dim cCalc As New cDEACalc
            cCalc.InitXML(RatesFile)
            Dim cDEA As currPerDEACalcs = Datacon.GetCurrPeriodDEa(EmpID, PaytID, PayPeriod, PeriodTyp, PeriodNo)
            Dim cGPT As Decimal = GPTPES
            Dim cSSP As Decimal = SSP
            Dim cTax As Decimal = Tax
            Dim cEmployeeNICont As Decimal = EmployeeNICont
            Dim cPenContPaidUNP As Decimal = PenContPaidUNP
            Dim cPenContNotPaidUNP As Decimal = PenContNotPaidUNP

            ' Cumulative figures for the period let the percentage be chosen on the whole period's
            ' pay rather than on this payment alone.
            If cDEA.HasPayments Then
                cGPT += cDEA.cpGPTPES
                cSSP += cDEA.cpSSP
                cTax += cDEA.cpTax
                cEmployeeNICont += cDEA.cpEmployeeNICont
                cPenContPaidUNP += cDEA.cpPenContPaidUNP
                cPenContNotPaidUNP += cDEA.cpPenContNotPaidUNP
            End If

            Dim DEAPreTaxPay As Decimal = cGPT + cSSP - cTax - cEmployeeNICont - _
                    cPenContPaidUNP - cPenContNotPaidUNP
            Dim tmpDEAFreq As String = PeriodToDEAFreq(Period)
            ' CalcDEADeds returns a percentage, which is why it is divided by 100 before being
            ' applied to the pay.
            Dim DEARet As Decimal = cCalc.CalcDEADeds(PymtDate, DEAPreTaxPay, PeriodToDEAFreq(Period), CInt(PC), DEARate)
            CalcDEA = RoundVal(DEAPreTaxPay * (DEARet / 100))
            If cDEA.HasPayments Then
                CalcDEA -= cDEA.cpDEA
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns what cAECalc.CalcQualEarn gives for GPay plus Stat, with Freq normalised by
    ''' PeriodToAEFreq and the rates file loaded fresh on each call.
    ''' </summary>
    Public Shared Function CalcAEVals(
                                   ByVal Datacon As AlveNia.DataConnection,
                                   ByVal RatesFile As String,
                                   ByVal pe As Integer,
                                   ByVal pr As Integer,
                                   ByVal pp As Integer,
                                   ByVal PymtDate As Date,
                                   ByVal GPay As Decimal,
                                   ByVal SSP As Decimal,
                                   ByVal Freq As String,
                                   ByVal PC As Integer,
                                   ByVal Stat As Decimal) As Decimal
        Dim GrossForTax As Decimal = GPay + Stat
        Dim clsAE As New cAECalc
        clsAE.InitXML(RatesFile)
        CalcAEVals = clsAE.CalcQualEarn(PymtDate, GrossForTax, PeriodToAEFreq(Freq), PC)
    End Function
    ''' <summary>
    ''' Produces pension contribution strings. GQE comes from CalcQualEarn, and the base AEP is
    ''' chosen by ERBasis, falling back to EEBasis. EEPC and ERPC then come from percentages of a
    ''' base or from fixed amounts, each formatted with FormatC2. A basis value that no case matches
    ''' leaves the matching output as an empty string.
    ''' </summary>
    Public Shared Sub CalcAE(
                                   ByVal Datacon As AlveNia.DataConnection,
                                   ByVal RatesFile As String,
                                   ByVal pe As Integer,
                                   ByVal pr As Integer,
                                   ByVal pp As Integer,
                                   ByVal PymtDate As Date,
                                   ByVal GPay As Decimal,
                                   ByVal SSP As Decimal,
                                   ByVal Freq As String,
                                   ByVal PC As Integer,
                                   ByVal EEBasis As String,
                                   ByVal EEPercent As String,
                                   ByVal EEAmt As String,
                                   ByVal EETaxRelief As String,
                                   ByVal ERBasis As String,
                                   ByVal ERPercent As String,
                                   ByVal ERAmt As String,
                                   ByVal GPS As String,
                                   ByVal BASIC As String,
                                   ByRef GQE As String,
                                   ByRef GPE As String,
                                   ByRef EEPC As String,
                                   ByRef ERPC As String,
                                   ByRef DP As String,
                                   ByRef AEP As String,
                                   ByVal ES As String,
                                   ByVal Stat As Decimal,
                                   ByVal TaxRel As String,
                                   ByVal PayNotSubjectToNic As Decimal)
        ' GrossForTax feeds CalcQualEarn, while PayToUse is built from GPS instead of GPay. A
        ' caller can therefore give the AL basis a different gross; CalcNet passes the same value
        ' for both.
        Dim GrossForTax As Decimal = GPay + Stat - PayNotSubjectToNic
        Dim PayToUse As Decimal = CDecS(GPS) + Stat - PayNotSubjectToNic
        'Calc values 
        GQE = ""
        GPE = ""
        EEPC = ""
        ERPC = ""
        Dim clsAE As New cAECalc
        clsAE.InitXML(RatesFile)
        GQE = FormatC2(clsAE.CalcQualEarn(PymtDate, GrossForTax, PeriodToAEFreq(Freq), PC))
        ' ERBasis decides the base when it is QE, AL or BA. FI, NA or any other value defers to
        ' EEBasis, whose own fallback is PayToUse. Example: ERBasis FI with EEBasis BA gives AEP
        ' equal to BASIC.
        Select Case UCase(ERBasis)     ' "AL", "BA"  check GPS & Basic (Standalone if there, come from payroll if not) QE
            Case "QE"       'if El as QE the GPE is as QE
                AEP = FormatC2(CDecS(GQE))
            Case "AL"       'if EL is as gross the GPE is as gross
                AEP = FormatC2(PayToUse)
            Case "BA"     'if EL is as basic salary the GPE is as basic. 
                AEP = FormatC2(CDecS(BASIC))
            Case Else   'other values
                Select Case UCase(EEBasis)     '"AL", "BA"  check GPS & Basic (Standalone if there, come from payroll if not) QE
                    Case "QE" 'if EE as QE the GPE is as QE
                        AEP = FormatC2(CDecS(GQE))
                    Case "AL"       'if EE as gross the GPE is as GPS 
                        AEP = FormatC2(PayToUse)
                    Case "BA"     'if EE as basic salary the GPE is as basic. 
                        AEP = FormatC2(CDecS(BASIC))
                    Case Else   'use gross pay
                        AEP = FormatC2(PayToUse)
                End Select
        End Select
        ' When ES is "IN", ERBasis alone decides both contributions, and the AL, BA and QE cases
        ' all use AEP as the base. Example: AEP 1000 at 5 and 3 percent gives 50.00 and 30.00.
        ' ERBasis NA, or an unmatched value, leaves both outputs empty.
        If ES = "IN" Then        'If integrated
            Select Case UCase(ERBasis)        ' "AL", "BA"  check GPS & Basic (Standalone if there, come from payroll if not) QE
                Case "FI" 'if El as FI the GPE is N/A as its a fixed amount so we'll just take the fixed amt in EE and ER columns
                    EEPC = FormatC2(CDecS(EEAmt))
                    ERPC = FormatC2(CDecS(ERAmt))
                Case "AL", "BA", "QE"
                    'calc El contribution if there
                    EEPC = FormatC2(CDecS(AEP) * (CDecS(EEPercent) / 100))
                    ERPC = FormatC2(CDecS(AEP) * (CDecS(ERPercent) / 100))
                Case "NA"
                    EEPC = ""
                    ERPC = ""
            End Select
        Else
            ' Otherwise each side uses its own basis and percentage. Here NA gives FormatC2(0)
            ' rather than an empty string.
            Select Case UCase(EEBasis)     '"AL", "BA"  check GPS & Basic (Standalone if there, come from payroll if not) QE
                Case "FI" 'if EE as FI the GPE is N/A as its a fixed amount so we'll just take the fixed amt in EE and ER columns
                    EEPC = FormatC2(CDecS(EEAmt))
                Case "AL"       'if EE as grossForTax the GPE is as GPS 
                    'calc El contribution if there
                    EEPC = FormatC2(PayToUse * (CDecS(EEPercent) / 100))
                Case "BA"     'if EE as basic salary the GPE is as basic. 
                    EEPC = FormatC2(CDecS(BASIC) * (CDecS(EEPercent) / 100))
                Case "QE" 'if EE as QE the GPE is as QE
                    EEPC = FormatC2(CDecS(GQE) * (CDecS(EEPercent) / 100))
                Case "NA"
                    EEPC = FormatC2(0)
            End Select
            Select Case UCase(ERBasis)     '"AL", "BA"  check GPS & Basic (Standalone if there, come from payroll if not) QE
                Case "FI" 'if El as FI the GPE is N/A as its a fixed amount so we'll just take the fixed amt in EE and ER columns
                    ERPC = FormatC2(CDecS(ERAmt))
                Case "AL"       'if El as gross the GPE is as gross
                    'calc El contribution if there
                    ERPC = FormatC2(PayToUse * (CDecS(ERPercent) / 100))
                Case "BA"     'if El as basic salary the GPE is as basic. 
                    ERPC = FormatC2(CDecS(BASIC) * (CDecS(ERPercent) / 100))
                Case "QE"       'if El as QE the GPE is as QE
                    ERPC = FormatC2(CDecS(GQE) * (CDecS(ERPercent) / 100))
                Case "NA"
                    ERPC = FormatC2(0)
            End Select
        End If
        'calc tax basic rate... if needed
        If TaxRel = "SOURCE" And _
           UCase(EEBasis) <> "FI" And _
           UCase(EEBasis) <> "NA" Then
            Dim Out As Decimal = 0
            Dim a As Decimal = CDecS(EEPC)
            CalcTaxBasicRate(PymtDate, RatesFile, a, Out)
            EEPC = FormatC2(Out)
        End If
    End Sub
    ''' <summary>
    ''' Splits D into its whole part and its hundredths cut down without rounding, then adds 0.01
    ''' only when the dropped remainder, measured in hundredths, exceeds 0.5. Example: 12.346 gives
    ''' 12.34 with a remainder of 0.6, so the result is 12.35; 12.345 stays 12.34 because exactly
    ''' 0.5 does not round up. A negative D leaves a negative remainder, so it is only cut toward
    ''' zero.
    ''' </summary>
    Private Shared Function RoundVal(D As Decimal) As Decimal
        Dim i, d2, d3 As Decimal
        i = Math.Truncate(D)
        d2 = Math.Truncate((D - i) * 100) / 100
        d3 = i + d2
        If (D - d3) * 100 > 0.5D Then
            If (D - d3) * 100 > 0.5D Then
                d3 += 0.01
            End If
        End If
        Return d3
    End Function

    ''' <summary>
    ''' Non-director calculations go through CalcNI on the period gross. The director cumulative
    ''' method goes through CalcNIForDir, which fills only RV(0). Both paths need RV to hold at
    ''' least one element.
    ''' </summary>
    Private Shared Sub SingleNILtr(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal NICalc As CNICalcs, ByVal DirCumTaxMethod As Boolean, ByRef RV() As NILettersV, ByVal m_GrossForNI As Decimal, ByVal PymtDate As Date, ByVal NIL As String, ByVal Period As String, _
                                   ByVal DateAppt As Date, ByVal TaxWkOfApptOfDirector As String, ByVal PC As Short, ByVal SCON As String, ByVal CurrentTaxYearStartDate As Date)
        If Not DirCumTaxMethod Then
            CalcNI(Datacon, pr, pe, pp, NICalc, RV, m_GrossForNI, PymtDate, NIL, Period, PC, SCON, CurrentTaxYearStartDate, False)
        Else
            CalcNIForDir(Datacon, NICalc, pr, pe, pp, PymtDate, m_GrossForNI, NIL, RV(0), DateAppt, TaxWkOfApptOfDirector, PymtDate, SCON)
        End If
    End Sub
    ''' <summary>
    ''' Looks up the year-to-date NI gross for NIL from CurrentTaxYearStartDate and passes it on as
    ''' PrevGross. It affects only the stored year-to-date gross, because the contributions are
    ''' computed on the period gross alone.
    ''' </summary>
    Private Shared Sub CalcNI(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal NICalc As CNICalcs, ByRef RV() As NILettersV, ByVal m_GrossForNI As Decimal, ByVal PymtDate As Date, ByVal NIL As String, ByVal Period As String, ByVal PC As Short, ByVal SCON As String, _
                                             ByVal CurrentTaxYearStartDate As Date,
                              ByVal IsDirCum As Boolean)
        Dim TaxPrdBegFr As Date = CurrentTaxYearStartDate
        Dim PrevGross As Decimal = Datacon.GrossToDateNoDed(pr, pe, pp, TaxPrdBegFr, NIL)
        CalcNIForSingleRec(Datacon, pr, pe, pp, NICalc, RV(0), m_GrossForNI, PymtDate, NIL, Period, PC, SCON, CurrentTaxYearStartDate, PrevGross, IsDirCum)
    End Sub
    ''' <summary>
    ''' Runs one NI calculation for the period on m_GrossForNI and writes the band and contribution
    ''' amounts into RV, with sumGross as its year-to-date gross.
    ''' </summary>
    Private Shared Sub CalcNIForSingleRec(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByVal NICalc As CNICalcs, ByRef RV As NILettersV, ByVal m_GrossForNI As Decimal, _
                                                    ByVal PymtDate As Date, ByVal NIL As String, ByVal Period As String, ByVal PC As Short, ByVal SCON As String, ByVal CurrentTaxYearStartDate As Date, ByVal PrevGross As Decimal,
                                 ByVal IsDirCum As Boolean)
        Dim m_LEL As Decimal = 0
        Dim m_LELtoST As Decimal = 0
        Dim m_LELtoPT As Decimal = 0
        Dim m_UAP As Decimal = 0
        Dim m_UEL As Decimal = 0
        Dim m_OverUEL As Decimal = 0
        Dim m_EmrConts As Decimal = 0
        Dim m_EmeConts As Decimal = 0
        ' Example: PrevGross 10000 and a period gross of 2000 store 12000 as the year-to-date
        ' gross.
        Dim sumGross As Decimal = m_GrossForNI + PrevGross
        Dim m_ST As Decimal = 0
        Dim m_STtoLEL As Decimal
        Dim m_PTtoFUST As Decimal = 0
        Dim m_FUSTtoUEL As Decimal = 0
        NICalc.NICalcs(PymtDate, m_GrossForNI, NIL, Period, m_LEL, m_LELtoST, m_LELtoPT, m_UEL, m_PTtoFUST, _
                                  m_FUSTtoUEL, m_OverUEL, m_EmrConts, m_EmeConts, PC, IsDirCum, m_ST, m_STtoLEL)
        RV.BulkSetWithLELtoST(NIL, SCON, m_GrossForNI, sumGross, m_LEL, m_LELtoST, m_LELtoPT, m_UAP, m_UEL, m_OverUEL, m_EmrConts, m_EmeConts, False, m_PTtoFUST, m_FUSTtoUEL, m_ST, m_STtoLEL)
    End Sub
    ''' <summary>
    ''' Handles a J or L letter when there are several letter records. Employees go to
    ''' CalcJLNIForEmployee and directors to CalcJLNIForDirector; both rebuild V from the year's
    ''' earlier totals.
    ''' </summary>
    Private Shared Sub MultiNILtrJL(ByVal Datacon As AlveNia.DataConnection, ByVal DirCumTaxMethod As Boolean, ByVal NICalc As CNICalcs, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByRef Dt As Date, ByVal curPay As Decimal, ByVal NILetter As String, ByRef V() As NILettersV, ByVal Period As String, ByVal PC As Short, ByVal DateAppt As Date, ByVal TaxWkOfApptOfDirector As String, ByVal SCON As String, ByVal CurrentTaxYearStartDate As Date)
        If Not DirCumTaxMethod Then
            CalcJLNIForEmployee(Datacon, NICalc, pr, pe, pp, Dt, curPay, NILetter, V, Period, PC, SCON, CurrentTaxYearStartDate)
        Else
            CalcJLNIForDirector(Datacon, NICalc, pr, pe, pp, Dt, curPay, NILetter, V, Period, PC, DateAppt, TaxWkOfApptOfDirector, SCON)
        End If
    End Sub
    ''' <summary>
    ''' For non-directors the earlier letters are discarded, and V becomes one new record for
    ''' NILetter calculated on the period alone. Directors keep every letter; the array is sorted
    ''' and then recalculated cumulatively by CalcNIForDirMC.
    ''' </summary>
    Private Shared Sub MultiNILtr(ByVal Datacon As AlveNia.DataConnection, ByVal DirCumTaxMethod As Boolean, ByVal NICalc As CNICalcs, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByRef Dt As Date, ByVal curPay As Decimal, ByVal NILetter As String, ByRef V() As NILettersV, ByVal Period As String, ByVal DateAppt As Date, ByVal TaxWkOfApptOfDirector As String, ByVal PC As Short, ByVal SCON As String, ByVal CurrentTaxYearStartDate As Date)
        If Not DirCumTaxMethod Then
            ReDim V(0) : V(0) = New NILettersV(NILetter)
            CalcNI(Datacon, pr, pe, pp, NICalc, V, curPay, Dt, NILetter, Period, PC, SCON, CurrentTaxYearStartDate, False)
        Else
            SortNILetters(V)
            'start cycling NILetters For Amounts Then calc a full tax year Against Passed NI Letter
            CalcNIForDirMC(Datacon, NICalc, pr, pe, pp, Dt, curPay, NILetter, V, DateAppt, TaxWkOfApptOfDirector, Dt)
        End If
    End Sub
    ''' <summary>
    ''' Returns the index of the first record whose letter is J or L, or -1 when there is none or V
    ''' is Nothing. Matching is case-sensitive.
    ''' </summary>
    Public Shared Function GetJOrL(V() As NILettersV) As Integer
        GetJOrL = -1
        If V IsNot Nothing Then
            For i = 0 To UBound(V)
                If V(i).Letter = "L" Or V(i).Letter = "J" Then
                    GetJOrL = i : Exit For
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Returns the index of the first record with letter Ltr whose DefermentRefunds is not set, or
    ''' -1 when there is none.
    ''' </summary>
    Public Shared Function GetNIForL(V() As NILettersV, Ltr As String) As Integer
        GetNIForL = -1
        If V IsNot Nothing Then
            For i = 0 To UBound(V)
                If V(i).Letter = Ltr AndAlso Not V(i).DefermentRefunds Then
                    GetNIForL = i : Exit For
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Returns the index of the first record whose DefermentRefunds is not set, or -1 when every
    ''' record has it set or V is Nothing.
    ''' </summary>
    Public Shared Function GetFirstNonDef(V() As NILettersV) As Integer
        GetFirstNonDef = -1
        If V IsNot Nothing Then
            For i = 0 To UBound(V)
                If Not V(i).DefermentRefunds Then
                    GetFirstNonDef = i : Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Each read of these properties queries Datacon again; nothing is cached between reads.
    ''' </summary>
    Private Shared ReadOnly Property EmployeeStartDate(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer) As String
        Get
            Return Datacon.GetEmployee(pr, pe).StartDate
        End Get
    End Property
    Private Shared ReadOnly Property EmployeeEndDate(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer) As String
        Get
            Return Datacon.GetEmployee(pr, pe).LeavingDate
        End Get
    End Property
    Private Shared ReadOnly Property PrevPaytDate(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal PD As Date, ByVal PP As Integer) As String
        Get
            Return Datacon.PrevPaytDate(pr, pe, PD, PP)
        End Get
    End Property
    ''' <summary>
    ''' Counts the week number from the employee's start. It takes the CalcPerNoOld W1 number of the
    ''' leaving date (or pymtDate when there is none) and subtracts the start date's number when the
    ''' start falls in the same tax year. Example: leaving in period 20 with a start in period 5
    ''' gives 15. A start in an earlier year leaves empStPer 0, giving 20.
    ''' </summary>
    Private Shared ReadOnly Property WeekNoOverride(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal pymtDate As Date) As String
        Get
            Dim EmpEndDt As Date = pymtDate
            If EmployeeEndDate(Datacon, pr, pe) <> "" Then
                EmpEndDt = CDate(EmployeeEndDate(Datacon, pr, pe))
            End If
            Dim empStPer As Integer = 0
            Dim PerNo As Integer = 0
            PerNo = CalcPerNoOld("W1", EmpEndDt)
            Dim sdate As String
            sdate = EmployeeStartDate(Datacon, pr, pe)
            If sdate <> "" Then
                Dim Emp_InTaxYear, TaxYrStDate, TaxYrEndDate As Date
                Emp_InTaxYear = CDate(sdate)
                TaxYrStDate = Nothing
                TaxYrEndDate = Nothing
                GetTaxYrDate(EmpEndDt, TaxYrStDate, TaxYrEndDate)
                If Emp_InTaxYear >= TaxYrStDate And Emp_InTaxYear <= TaxYrEndDate Then
                    empStPer = CalcPerNoOld("W1", Emp_InTaxYear)
                End If
            End If
            ' A result of zero or less is replaced by "1". For example, starting and leaving in
            ' the same week gives 5 − 5 = 0, which becomes "1".
            If PerNo > empStPer Then
                WeekNoOverride = CStr(PerNo - empStPer)
            Else
                WeekNoOverride = "1"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Works the same count from PD rather than a leaving date. When PrevPaytDate gives a date,
    ''' that date replaces the start date, so the count runs from the previous payment.
    ''' </summary>
    Private Shared ReadOnly Property WeekNoOverridePP(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal pyt As Integer, ByVal PD As Date) As String
        Get
            'Here we will check the Employee Emp_Inx fields if they are within the Tax Year we want to set to Week(1)
            Dim empStPer As Integer = 0
            Dim PerNo As Integer = 0
            PerNo = CalcPerNoOld("W1", PD)
            Dim sdate As String
            sdate = EmployeeStartDate(Datacon, pr, pe)
            Dim sdateovr As String
            sdateovr = PrevPaytDate(Datacon, pr, pe, PD, pyt)
            If sdateovr <> "" Then sdate = sdateovr
            If sdate <> "" Then
                Dim Emp_InTaxYear, TaxYrStDate, TaxYrEndDate As Date
                Emp_InTaxYear = CDate(sdate)
                TaxYrStDate = Nothing
                TaxYrEndDate = Nothing
                GetTaxYrDate(PD, TaxYrStDate, TaxYrEndDate)
                If Emp_InTaxYear >= TaxYrStDate And Emp_InTaxYear <= TaxYrEndDate Then
                    empStPer = CalcPerNoOld("W1", Emp_InTaxYear)
                End If
            End If
            If PerNo > empStPer Then
                WeekNoOverridePP = CStr(PerNo - empStPer)
            Else
                WeekNoOverridePP = "1"
            End If
        End Get
    End Property
    ''' <summary>
    ''' The monthly form of WeekNoOverride, numbered with M1 instead of W1 and using the leaving
    ''' date when one is recorded.
    ''' </summary>
    Private Shared ReadOnly Property MonthNoOverride(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal pymtDate As Date,
                                            ByVal conObj As AlveNia.DataConnection.ConnectionObj) As String
        Get
            Dim EmpEndDt As Date = pymtDate
            If EmployeeEndDate(Datacon, pr, pe) <> "" Then
                EmpEndDt = CDate(EmployeeEndDate(Datacon, pr, pe))
            End If
            Dim empStPer As Integer = 0
            Dim PerNo As Integer = 0
            PerNo = CalcPerNoOld("M1", EmpEndDt)
            Dim sdate As String
            sdate = EmployeeStartDate(Datacon, pr, pe)
            If sdate <> "" Then
                Dim Emp_InTaxYear, TaxYrStDate, TaxYrEndDate As Date
                Emp_InTaxYear = CDate(sdate)
                TaxYrStDate = Nothing
                TaxYrEndDate = Nothing
                GetTaxYrDate(EmpEndDt, TaxYrStDate, TaxYrEndDate)
                If Emp_InTaxYear >= TaxYrStDate And Emp_InTaxYear <= TaxYrEndDate Then
                    empStPer = CalcPerNoOld("M1", Emp_InTaxYear)
                End If
            End If
            If PerNo > empStPer Then
                MonthNoOverride = CStr(PerNo - empStPer)
            Else
                MonthNoOverride = "1"
            End If
        End Get
    End Property
    ''' <summary>
    ''' The monthly form of WeekNoOverridePP. CalcTax2 uses it for Irregular payments with BCN.
    ''' </summary>
    Private Shared ReadOnly Property MonthNoOverridePP(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal pID As Integer, ByVal PD As Date) As String
        Get
            'Here we will check the Employee Emp_Inx fields if they are within the Tax Year we want to set to Month(1)
            Dim empStPer As Integer = 0
            Dim PerNo As Integer = 0
            PerNo = CalcPerNoOld("M1", PD)
            Dim sdate As String
            sdate = EmployeeStartDate(Datacon, pr, pe)
            Dim sdateovr As String
            sdateovr = PrevPaytDate(Datacon, pr, pe, PD, pID)
            If sdateovr <> "" Then sdate = sdateovr
            If sdate <> "" Then
                Dim Emp_InTaxYear, TaxYrStDate, TaxYrEndDate As Date
                Emp_InTaxYear = CDate(sdate)
                TaxYrStDate = Nothing
                TaxYrEndDate = Nothing
                GetTaxYrDate(PD, TaxYrStDate, TaxYrEndDate)
                If Emp_InTaxYear >= TaxYrStDate And Emp_InTaxYear <= TaxYrEndDate Then
                    empStPer = CalcPerNoOld("M1", Emp_InTaxYear)
                End If
            End If
            If PerNo > empStPer Then
                MonthNoOverridePP = CStr(PerNo - empStPer)
            Else
                MonthNoOverridePP = "1"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the CalcPerNoOld W1 number of the start date when the start falls in the tax year of
    ''' pd, otherwise 0. The number is converted to the String result type.
    ''' </summary>
    Private Shared ReadOnly Property EmployeeEndDate(ByVal Datacon As AlveNia.DataConnection, ByVal pr As Integer, ByVal pe As Integer, ByVal pd As Date) As String
        Get
            Dim empStPer As Integer = 0
            Dim sdate As String
            sdate = EmployeeStartDate(Datacon, pr, pe)
            If sdate <> "" Then
                Dim Emp_InTaxYear, TaxYrStDate, TaxYrEndDate As Date
                Emp_InTaxYear = CDate(sdate)
                TaxYrStDate = Nothing
                TaxYrEndDate = Nothing
                GetTaxYrDate(pd, TaxYrStDate, TaxYrEndDate)
                If Emp_InTaxYear >= TaxYrStDate And Emp_InTaxYear <= TaxYrEndDate Then
                    empStPer = CalcPerNoOld("W1", Emp_InTaxYear)
                End If
            End If
            EmployeeEndDate = empStPer
        End Get
    End Property
    ''' <summary>
    ''' Rebuilds V as one record for each earlier NI total this tax year with a non-zero gross. When
    ''' their gross sum is positive, a totals record recalculated by NICalcsPostDeferment on that
    ''' sum is added next. Last comes this payment's record from CalcNIForSingleRec. When no earlier
    ''' total has a non-zero gross, V ends as a single record from CalcNI.
    ''' </summary>
    Private Shared Sub CalcJLNIForEmployee(ByVal Datacon As AlveNia.DataConnection, ByVal NICalc As CNICalcs, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByRef Dt As Date, ByVal curPay As Decimal, ByVal NILetter As String, _
                                           ByRef V() As NILettersV, ByVal Period As String, ByVal PC As Short, ByVal SCON As String, ByVal CurrentTaxYearStartDate As Date)
        Dim i4 As Integer = 0
        Dim TaxYrST As Date
        TaxYrST = GetTaxYrStartDate(Dt)
        Dim TaxYrEnd As Date
        TaxYrEnd = TaxYrST.AddYears(1).AddDays(-1)
        Dim tmpSN() As NITotal
        tmpSN = Datacon.GetPrev(pr, pe, pp, TaxYrST)
        Dim LEL As Decimal = 0
        Dim LELtoST As Decimal = 0
        Dim STtoPT As Decimal = 0
        Dim LELtoPT As Decimal = 0
        Dim UAP As Decimal = 0
        Dim UEL As Decimal = 0
        Dim OverUEL As Decimal = 0 '.   The amount puts Employee over the UEL
        Dim Ere_Cons As Decimal = 0
        Dim Emp_Cons As Decimal = 0
        Dim PTtoFUST As Decimal = 0
        Dim FUSTtoUEL As Decimal = 0
        Dim ST As Decimal = 0
        Dim STtoLEL As Decimal = 0

        Datacon.GrossPreValsNoLtr(pr, pe, pp, TaxYrST, LEL, LELtoST, STtoPT, LELtoPT, UAP, UEL, OverUEL, Ere_Cons, Emp_Cons, PTtoFUST, FUSTtoUEL, ST, STtoLEL)
        Datacon.GrossToDateForNILetter(pr, pe, pp, TaxYrST, NILetter)
        Dim OrigGross As Decimal = 0

        If tmpSN IsNot Nothing Then
            Dim ub As Integer = UBound(tmpSN)
            Dim k As Integer = 0
            For I2 = 0 To ub
                If tmpSN(I2).GrossPayForNI <> 0 Then
                    ' ReDim Preserve grows V one slot at a time. The ReDim after the loop adds one
                    ' empty slot at index k for the records that follow.
                    ReDim Preserve V(k)
                    V(k) = New NILettersV
                    V(k).BulkSetNITot(tmpSN(I2))
                    OrigGross += tmpSN(I2).GrossPayForNI
                    k += 1
                End If
            Next
            ReDim Preserve V(k)
            i4 = k
        Else
            i4 = 0
            ReDim V(i4)
        End If

        'Next Check if we are in the first record.
        If i4 = 0 Then
            ' The record has to exist before CalcNI, because CalcNI writes into RV(0).
            V(i4) = New NILettersV
            CalcNI(Datacon, pr, pe, pp, NICalc, V, curPay, Dt, NILetter, Period, PC, SCON, CurrentTaxYearStartDate, False)
        Else
            ' Example: earlier totals of 3000 and 1500 give OrigGross 4500. V holds those two
            ' records, then a recalculated totals record at index 2, then this payment at index 3.
            If OrigGross > 0 Then
                'Add prev totals line to V
                V(i4) = New NILettersV
                NICalc.NICalcsPostDeferment(Dt, OrigGross, NILetter, LEL, LELtoPT, STtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, Ere_Cons, Emp_Cons, False, 0, 0)
                V(i4).BulkSetWithSTtoPT(NILetter, SCON, OrigGross, OrigGross, LEL, STtoPT, LELtoPT, 0, UEL, OverUEL, Ere_Cons, Emp_Cons, False, PTtoFUST, FUSTtoUEL, ST, STtoLEL)

                i4 += 1
                ReDim Preserve V(i4)
            End If
            V(i4) = New NILettersV
            ' Passing OrigGross as PrevGross makes this record's year-to-date gross equal to
            ' OrigGross plus curPay.
            CalcNIForSingleRec(Datacon, pr, pe, pp, NICalc, V(i4), curPay, Dt, NILetter, Period, PC, SCON, CurrentTaxYearStartDate, OrigGross, False)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the earlier totals like the employee version, but adds no recalculated totals
    ''' record. The new record for this payment holds an annual calculation on the letter's
    ''' year-to-date gross plus curPay, less the amounts GrossPreValsForLtr reports as already
    ''' recorded. Directors appointed during this tax year get pro-rating.
    ''' </summary>
    Private Shared Sub CalcJLNIForDirector(ByVal Datacon As AlveNia.DataConnection, ByVal NICalc As CNICalcs, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByRef Dt As Date, ByVal curPay As Decimal, ByVal NILetter As String, _
                                           ByRef V() As NILettersV, ByVal Period As String, ByVal PC As Integer, ByVal DateAppt As Date, ByVal TaxWkOfApptOfDirector As String, ByVal SCON As String)
        Dim i4 As Integer = 0
        Dim TaxYrST As Date
        TaxYrST = GetTaxYrStartDate(Dt)
        Dim TaxYrEnd As Date
        TaxYrEnd = TaxYrST.AddYears(1).AddDays(-1)
        Dim tmpSN() As NITotal
        tmpSN = Datacon.GetPrev(pr, pe, pp, TaxYrST)
        Dim LEL As Decimal = 0
        Dim LELtoST As Decimal = 0
        Dim STtoPT As Decimal = 0
        Dim LELtoPT As Decimal = 0
        Dim UAP As Decimal = 0
        Dim UEL As Decimal = 0
        Dim OverUEL As Decimal = 0 '.   The amount puts Employee over the UEL
        Dim Ere_Cons As Decimal = 0
        Dim Emp_Cons As Decimal = 0
        Dim PTtoFUST As Decimal = 0
        Dim FUSTtoUEL As Decimal = 0
        Dim ST As Decimal = 0
        Dim STtoLEL As Decimal = 0

        Datacon.GrossPreValsNoLtr(pr, pe, pp, TaxYrST, LEL, LELtoST, STtoPT, LELtoPT, UAP, UEL, OverUEL, Ere_Cons, Emp_Cons, PTtoFUST, FUSTtoUEL, ST, STtoLEL)
        Datacon.GrossToDateForNILetter(pr, pe, pp, TaxYrST, NILetter)

        Dim ub As Integer
        Dim k As Integer
        Dim I2 As Integer
        If tmpSN IsNot Nothing Then
            ub = UBound(tmpSN)
            k = 0
            For I2 = 0 To ub
                If tmpSN(I2).GrossPayForNI <> 0 Then
                    ReDim Preserve V(k)
                    V(k) = New NILettersV
                    V(k).BulkSetNITot(tmpSN(I2))
                    k += 1
                End If
            Next
            ReDim Preserve V(k)
            i4 = k
        Else
            i4 = 0
            ReDim V(i4)
        End If

        If i4 = 0 Then
            V(i4) = New NILettersV
            CalcNIForDir(Datacon, NICalc, pr, pe, pp, Dt, curPay, NILetter, V(i4), DateAppt, TaxWkOfApptOfDirector, Dt, SCON)
        Else
            V(i4) = New NILettersV
            Dim LEL2 As Decimal = 0
            Dim LtoST2 As Decimal = 0
            Dim LtoPt2 As Decimal = 0
            Dim UAP2 As Decimal = 0
            Dim UEL2 As Decimal = 0
            Dim OvUel2 As Decimal = 0
            Dim Ere_Cons2 As Decimal = 0
            Dim Emp_cons2 As Decimal = 0
            Dim PTtoFUST2 As Decimal = 0
            Dim FUSTtoUEL2 As Decimal = 0
            Dim ST2 As Decimal = 0
            Dim STtoLEL2 As Decimal = 0

            ' When the appointment falls within this tax year, the annual calculation is pro-rated
            ' with TW2 set to 53 minus the appointment week, with a floor of 1. Example: week 10
            ' gives 43, and week 53 gives 1.
            If DateAppt >= TaxYrST And DateAppt <= TaxYrEnd Then
                Datacon.GrossPreValsForLtr(pr, pe, pp, DateAppt, NILetter, LEL, LELtoST, STtoPT, LELtoPT, UAP, UEL, OverUEL, Ere_Cons, Emp_Cons, PTtoFUST, FUSTtoUEL, ST, STtoLEL)
                Dim LEL3 As Decimal = 0
                Dim LtoST3 As Decimal = 0
                Dim LtoPt3 As Decimal = 0
                Dim UAP3 As Decimal = 0
                Dim UEL3 As Decimal = 0
                Dim OvUel3 As Decimal = 0
                Dim Ere_Cons3 As Decimal = 0
                Dim Emp_cons3 As Decimal = 0
                Dim PTtoFUST3 As Decimal = 0
                Dim FUSTtoUEL3 As Decimal = 0
                Dim ST3 As Decimal = 0
                Dim STtoLEL3 As Decimal = 0
                Dim ApptTaxWk As Short = CShort(TaxWkOfApptOfDirector)
                Dim New_TaxWk2 As Short = 53 - ApptTaxWk
                If New_TaxWk2 < 1 Then
                    New_TaxWk2 = 1
                End If

                'Add the current gross value to the tax year total.
                Dim tmpGros2 As Decimal = Datacon.GrossToDateNoDed(pr, pe, pp, TaxYrST, NILetter) + curPay
                'Run the Calcs.
                NICalc.ProRata = True
                ' ProRata and TW2 stay set on NICalc after this routine returns, so a reused
                ' calculator carries them into later calls.
                NICalc.TW2 = New_TaxWk2
                NICalc.NICalcs(Dt, tmpGros2, NILetter, "Annually", LEL3, LtoST3, LtoPt3, UEL3, PTtoFUST3, FUSTtoUEL3, OvUel3, Ere_Cons3, Emp_cons3, 0, True, ST3, STtoLEL3)
                V(i4).Letter = NILetter
                V(i4).SCON = SCON
                V(i4).GrossForNI = curPay
                V(i4).GrossForNIYTD = tmpGros2
                ' Each band is the annual figure less what was already recorded, so only the
                ' increase lands on this payment. STtoPT is derived from LELtoPT minus LELtoST.
                ' Example: annual employee NI of 900 with 750 already recorded gives EmeConts 150.
                V(i4).LEL = LEL3 - LEL
                V(i4).LELtoST = LtoST3 - LELtoST
                V(i4).LELtoPT = LtoPt3 - LELtoPT
                V(i4).STtoPT = V(i4).LELtoPT - V(i4).LELtoST
                V(i4).UAP = UAP3 - UAP
                V(i4).UEL = UEL3 - UEL
                V(i4).OverUEL = OvUel3 - OverUEL
                V(i4).PTtoFUST = PTtoFUST3 - PTtoFUST
                V(i4).FUSTtoUEL = FUSTtoUEL3 - FUSTtoUEL
                V(i4).EmrConts = Ere_Cons3 - Ere_Cons
                V(i4).EmeConts = Emp_cons3 - Emp_Cons
                V(i4).LELtoST = LtoST3 - LELtoST
                V(i4).ST = ST3 - ST
                V(i4).STtoLEL = STtoLEL3 - STtoLEL
                V(i4).DefermentRefunds = False

            Else
                ' When the appointment is before this tax year, the same difference scheme is used
                ' without changing ProRata, so whatever setting NICalc already holds applies.
                ' tmpTransAmt is stored as the year-to-date gross.
                Datacon.GrossPreValsForLtr(pr, pe, pp, DateAppt, NILetter, LEL, LELtoST, STtoPT, LELtoPT, UAP, UEL, OverUEL, Ere_Cons, Emp_Cons, PTtoFUST, FUSTtoUEL, ST, STtoLEL)
                Dim tmpTransAmt As Decimal = Datacon.GrossToDateNoDed(pr, pe, pp, TaxYrST, NILetter) + curPay
                NICalc.NICalcs(Dt, tmpTransAmt, NILetter, "Annually", LEL2, LtoST2, LtoPt2, UEL2, PTtoFUST2, FUSTtoUEL2, OvUel2, Ere_Cons2, Emp_cons2, 0, True, ST2, STtoLEL2)

                LEL2 -= LEL
                LtoST2 -= LELtoST
                LtoPt2 -= LELtoPT
                UAP2 -= UAP
                UEL2 -= UEL
                OvUel2 -= OverUEL
                Ere_Cons2 -= Ere_Cons
                Emp_cons2 -= Emp_Cons
                PTtoFUST2 -= PTtoFUST
                FUSTtoUEL2 -= FUSTtoUEL
                ST2 -= ST
                STtoLEL2 -= STtoLEL
                V(i4).BulkSetWithLELtoST(NILetter, SCON, curPay, tmpTransAmt, LEL2, LtoST2, LtoPt2, UAP2, UEL2, OvUel2, Ere_Cons2, Emp_cons2, False, PTtoFUST2, FUSTtoUEL2, ST2, STtoLEL2)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Director cumulative NI for one letter. It runs an annual calculation on the year-to-date
    ''' gross plus curPay and subtracts the amounts GrossPreValsForLtr reports as already recorded,
    ''' so V receives only this payment's increase.
    ''' </summary>
    Private Shared Sub CalcNIForDir(ByVal Datacon As AlveNia.DataConnection, ByVal NICalc As CNICalcs, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByRef Dt As Date, ByVal curPay As Decimal, ByVal fNILetter As String, ByRef V As NILettersV, ByVal DateAppt As Date, _
                                             ByVal TaxWkOfApptOfDirector As String, ByVal PymtDate As Date, ByVal SCON As String)
        Dim TaxYrST As Date
        TaxYrST = GetTaxYrStartDate(Dt)
        Dim TaxYrEnd As Date
        TaxYrEnd = TaxYrST.AddYears(1).AddDays(-1)
        Dim GrosstPr As Decimal = 0
        Dim LEL2 As Decimal = 0
        Dim LELtoST2 As Decimal = 0
        Dim LELtoPT2 As Decimal = 0
        Dim UAP2 As Decimal = 0
        Dim STtoPT2 As Decimal = 0
        Dim UEL2 As Decimal = 0
        Dim OverUEL2 As Decimal = 0
        Dim EmrConts2 As Decimal = 0
        Dim EmeConts2 As Decimal = 0
        Dim PTtoFUST2 As Decimal = 0
        Dim FUSTtoUEL2 As Decimal = 0
        Dim ST2 As Decimal = 0
        Dim STtoLEL2 As Decimal
        Dim NILtr As String = fNILetter
        ' For payment dates inside this fixed window, NILtr carries a "D" prefix. NICalcs receives
        ' it in both branches, and GrossPlusCurrToDate receives it in the earlier-appointment
        ' branch. The stored letter and GrossPreValsForLtr still use fNILetter.
        If PymtDate >= #11/6/2022# And PymtDate <= #4/5/2023# Then
            NILtr = "D" & NILtr
        End If
        ' For a director appointed in this tax year, the year-to-date gross is counted from
        ' DateAppt rather than from the start of the tax year.
        If DateAppt >= TaxYrST And DateAppt <= TaxYrEnd Then
            Datacon.GrossPreValsForLtr(pr, pe, pp, DateAppt, fNILetter, LEL2, LELtoST2, STtoPT2, LELtoPT2, UAP2, UEL2, OverUEL2, EmrConts2, EmeConts2, PTtoFUST2, FUSTtoUEL2, ST2, STtoLEL2)
            Dim LEL3 As Decimal = 0
            Dim LELtoST3 As Decimal = 0
            Dim LELtoPT3 As Decimal = 0
            Dim UAP3 As Decimal = 0
            Dim UEL3 As Decimal = 0
            Dim OverUEL3 As Decimal = 0
            Dim EmrConts3 As Decimal = 0
            Dim EmeConts3 As Decimal = 0
            Dim PTtoFUST3 As Decimal = 0
            Dim FUSTtoUEL3 As Decimal = 0
            Dim ST3 As Decimal = 0
            Dim STtoLEL3 As Decimal = 0

            ' Same pro-rating rule as the J/L director path: 53 minus the appointment week, with a
            ' floor of 1.
            Dim ApptTaxWk As Integer = CShort(TaxWkOfApptOfDirector)
            Dim New_TaxWk As Short = 53 - ApptTaxWk
            If New_TaxWk < 1 Then
                New_TaxWk = 1
            End If

            Dim tmpGros2bGd As Decimal = Datacon.GrossPlusCurrToDate(pr, pe, pp, DateAppt, curPay, fNILetter)
            'Run the Calcs.
            NICalc.ProRata = True
            NICalc.TW2 = New_TaxWk
            NICalc.NICalcs(Dt, tmpGros2bGd, NILtr, "Annually", LEL3, LELtoST3, LELtoPT3, UEL3, PTtoFUST3, FUSTtoUEL3, OverUEL3, EmrConts3, EmeConts3, 0, True, ST3, STtoLEL3)
            V.Letter = fNILetter
            V.SCON = SCON
            V.GrossForNI = curPay
            V.LEL = LEL3 - LEL2
            V.LELtoST = LELtoST3 - LELtoST2
            V.LELtoPT = LELtoPT3 - LELtoPT2
            V.STtoPT = V.LELtoPT - V.LELtoST
            V.UAP = UAP3 - UAP2
            V.UEL = UEL3 - UEL2
            V.OverUEL = OverUEL3 - OverUEL2
            V.EmrConts = EmrConts3 - EmrConts2
            V.EmeConts = EmeConts3 - EmeConts2
            V.PTtoFUST = PTtoFUST3 - PTtoFUST2
            V.FUSTtoUEL = FUSTtoUEL3 - FUSTtoUEL2
            V.DefermentRefunds = False
            V.ST = ST3 - ST2
            V.STtoLEL = STtoLEL3 - STtoLEL2

        Else
            ' For an appointment before this tax year, the gross is counted from TaxYrST. The
            ' differences against recorded amounts are stored through BulkSetWithLELtoST, with
            ' GrosstPr as the year-to-date gross.
            Datacon.GrossPreValsForLtr(pr, pe, pp, DateAppt, fNILetter, LEL2, LELtoST2, STtoPT2, LELtoPT2, UAP2, UEL2, OverUEL2, EmrConts2, EmeConts2, PTtoFUST2, FUSTtoUEL2, ST2, STtoLEL2)
            Dim LEL4 As Decimal = 0
            Dim LELtoST4 As Decimal = 0
            Dim LELtoPT4 As Decimal = 0
            Dim UAP4 As Decimal = 0
            Dim UEL4 As Decimal = 0
            Dim OverUEL4 As Decimal = 0
            Dim EmrConts4 As Decimal = 0
            Dim EmeConts4 As Decimal = 0
            Dim PTtoFUST4 As Decimal = 0
            Dim FUSTtoUEL4 As Decimal = 0
            Dim ST4 As Decimal = 0
            Dim STtoLEL4 As Decimal = 0

            GrosstPr = Datacon.GrossPlusCurrToDate(pr, pe, pp, TaxYrST, curPay, NILtr)
            NICalc.NICalcs(PymtDate, GrosstPr, NILtr, "Annually", LEL4, LELtoST4, LELtoPT4, UEL4, PTtoFUST4, FUSTtoUEL4, OverUEL4, EmrConts4, EmeConts4, 0, True, ST4, STtoLEL4)

            LEL4 -= LEL2
            LELtoST4 -= LELtoST2
            LELtoPT4 -= LELtoPT2
            UAP4 -= UAP2
            UEL4 -= UEL2
            OverUEL4 -= OverUEL2
            EmrConts4 -= EmrConts2
            EmeConts4 -= EmeConts2
            PTtoFUST4 -= PTtoFUST2
            FUSTtoUEL4 -= FUSTtoUEL2
            ST4 -= ST2
            STtoLEL4 -= STtoLEL2
            V.BulkSetWithLELtoST(fNILetter, SCON, curPay, GrosstPr, LEL4, LELtoST4, LELtoPT4, UAP4, UEL4, OverUEL4, EmrConts4, EmeConts4, False, PTtoFUST4, FUSTtoUEL4, ST4, STtoLEL4)

        End If
    End Sub
    ''' <summary>
    ''' Director cumulative NI across several letter records in V, sorted beforehand. Grosses build
    ''' up letter by letter, each calculation runs on the running total, and the amounts already
    ''' recorded for that letter are subtracted. curPay counts only toward records whose letter
    ''' equals NILetter.
    ''' </summary>
    Private Shared Sub CalcNIForDirMC(ByVal Datacon As AlveNia.DataConnection, ByVal NICalc As CNICalcs, ByVal pr As Integer, ByVal pe As Integer, ByVal pp As Integer, ByRef Dt As Date, ByVal curPay As Decimal, ByVal NILetter As String, _
                                                                          ByRef V() As NILettersV, ByVal DateAppt As Date, ByVal TaxWkOfApptOfDirector As String, ByVal PymtDate As Date)
        Dim TaxYrST As Date
        TaxYrST = GetTaxYrStartDate(Dt)
        Dim TaxYrEnd As Date
        TaxYrEnd = TaxYrST.AddYears(1).AddDays(-1)
        Dim LEL2 As Decimal = 0
        Dim LELtoST2 As Decimal = 0
        Dim STtoPT2 As Decimal = 0
        Dim UAP2 As Decimal = 0
        Dim UEL2 As Decimal = 0
        Dim OverUEL2 As Decimal = 0
        Dim EmrConts2 As Decimal = 0
        Dim EmeConts2 As Decimal = 0
        Dim LELtoPT2 As Decimal = 0
        Dim PTtoFUST2 As Decimal = 0
        Dim FUSTtoUEL2 As Decimal = 0
        Dim ST2 As Decimal = 0
        Dim STtoLEL2 As Decimal

        ' For a director appointed this tax year, the totals run from DateAppt with pro-rating.
        ' The first record is calculated under NILetter, and later records under their own
        ' letters.
        If DateAppt >= TaxYrST And DateAppt <= TaxYrEnd Then
            'This is for Directors appointed within this tax year
            Dim ApptTaxWk As Short = CShort(TaxWkOfApptOfDirector)
            Dim New_TaxWk As Short = 53 - ApptTaxWk
            If New_TaxWk < 1 Then
                New_TaxWk = 1
            End If
            NICalc.ProRata = True
            NICalc.TW2 = New_TaxWk

            Dim tmpNICalcUse As Decimal
            For iv = 0 To UBound(V)
                Datacon.GrossPreValsForLtr(pr, pe, pp, DateAppt, V(iv).Letter, LEL2, LELtoST2, STtoPT2, LELtoPT2, UAP2, UEL2, OverUEL2, EmrConts2, EmeConts2, PTtoFUST2, FUSTtoUEL2, ST2, STtoLEL2)
                Dim LEL3 As Decimal = 0
                Dim LELtoST3 As Decimal = 0
                Dim LELtoPT3 As Decimal = 0
                Dim UAP3 As Decimal = 0
                Dim UEL3 As Decimal = 0
                Dim OverUEL3 As Decimal = 0
                Dim EmrConts3 As Decimal = 0
                Dim EmeConts3 As Decimal = 0
                Dim LtrLELtoST As Decimal
                Dim ST3 As Decimal = 0
                Dim STtoLEL3 As Decimal = 0
                Dim PTtoFUST3 As Decimal = 0
                Dim FUSTtoUEL3 As Decimal = 0
                ' Example: records A and B with NILetter B and curPay 500 give A a period gross of
                ' 0 and B a period gross of 500.
                Dim curPayIf As Decimal = Convertors.IIf(V(iv).Letter = NILetter, curPay, 0D)

                If iv = 0 Then
                    tmpNICalcUse = Datacon.GrossPlusCurrToDate(pr, pe, pp, DateAppt, curPayIf, V(iv).Letter)
                    NICalc.NICalcs(Dt, tmpNICalcUse, NILetter, "Annually", LEL3, LELtoST3, LELtoPT3, UEL3, PTtoFUST3, FUSTtoUEL3, OverUEL3, EmrConts3, EmeConts3, 0, True, ST3, STtoLEL3)
                Else
                    ' The running total makes each later letter's bands work on the combined
                    ' gross. Example: 4000 for the first letter and 2000 for the next means the
                    ' second calculation runs on 6000.
                    tmpNICalcUse = tmpNICalcUse + Datacon.GrossPlusCurrToDate(pr, pe, pp, DateAppt, curPayIf, V(iv).Letter)
                    NICalc.NICalcs(Dt, tmpNICalcUse, V(iv).Letter, "Annually", LEL3, LtrLELtoST, LELtoPT3, UEL3, PTtoFUST3, FUSTtoUEL3, OverUEL3, EmrConts3, EmeConts3, 0, True, ST3, STtoLEL3)
                    LELtoST3 = LELtoPT3 - LtrLELtoST
                End If

                V(iv).GrossForNI = curPayIf
                V(iv).LEL = LEL3 - LEL2
                V(iv).LELtoST = LELtoST3 - LELtoST2
                V(iv).LELtoPT = LELtoPT3 - LELtoPT2
                V(iv).STtoPT = V(iv).LELtoPT - V(iv).LELtoST
                V(iv).UAP = UAP3 - UAP2
                V(iv).UEL = UEL3 - UEL2
                V(iv).OverUEL = OverUEL3 - OverUEL2
                V(iv).EmrConts = EmrConts3 - EmrConts2
                V(iv).EmeConts = EmeConts3 - EmeConts2
                V(iv).PTtoFUST = PTtoFUST3 - PTtoFUST2
                V(iv).FUSTtoUEL = FUSTtoUEL3 - FUSTtoUEL2
                V(iv).ST = ST3 - ST2
                V(iv).STtoLEL = STtoLEL3 - STtoLEL2
                V(iv).DefermentRefunds = False
            Next
        Else
            ' For an appointment before this tax year, the totals run from TaxYrST without
            ' changing ProRata, and the calculations use PymtDate rather than Dt.
            Dim cumGross As Decimal
            Dim curPayIf As Decimal
            Dim ltrGross As Decimal
            Dim LEL4 As Decimal = 0
            Dim LELtoST4 As Decimal = 0
            Dim LELtoPT4 As Decimal = 0
            Dim UAP4 As Decimal = 0
            Dim UEL4 As Decimal = 0
            Dim OverUEL4 As Decimal = 0
            Dim EmrConts4 As Decimal = 0
            Dim EmeConts4 As Decimal = 0
            Dim PTtoFUST4 As Decimal = 0
            Dim FUSTtoUEL4 As Decimal = 0
            Dim STtoPT4 As Decimal = 0
            Dim ST4 As Decimal = 0
            Dim STtoLEL4 As Decimal = 0
            For iv = 0 To UBound(V)
                Datacon.GrossPreValsForLtr(pr, pe, pp, DateAppt, V(iv).Letter, LEL2, LELtoST2, STtoPT2, LELtoPT2, UAP2, UEL2, OverUEL2, EmrConts2, EmeConts2, PTtoFUST2, FUSTtoUEL2, ST2, STtoLEL2)
                ' The already-recorded LELtoPT is rebuilt as STtoPT2 plus LELtoST2 before it is
                ' subtracted.
                LELtoPT2 = STtoPT2 + LELtoST2
                curPayIf = Convertors.IIf(V(iv).Letter = NILetter, curPay, 0D)
                ltrGross = Datacon.GrossPlusCurrToDate(pr, pe, pp, TaxYrST, curPayIf, V(iv).Letter)
                If iv = 0 Then
                    cumGross = ltrGross
                    NICalc.NICalcs(PymtDate, cumGross, V(iv).Letter, "Annually", LEL4, LELtoST4, LELtoPT4, UEL4, PTtoFUST4, FUSTtoUEL4, OverUEL4, EmrConts4, EmeConts4, 0, True, ST4, STtoLEL4)
                    ' The first letter's STtoPT4 is kept across the loop. Later letters derive
                    ' LELtoST4 as their LELtoPT4 minus that kept value.
                    STtoPT4 = LELtoPT4 - LELtoST4
                Else
                    cumGross += ltrGross
                    NICalc.NICalcs(PymtDate, cumGross, V(iv).Letter, "Annually", LEL4, LELtoST4, LELtoPT4, UEL4, PTtoFUST4, FUSTtoUEL4, OverUEL4, EmrConts4, EmeConts4, 0, True, ST4, STtoLEL4)
                    LELtoST4 = LELtoPT4 - STtoPT4
                End If
                LEL4 -= LEL2
                LELtoST4 -= LELtoST2
                STtoPT4 -= STtoPT2
                UAP4 -= UAP2
                UEL4 -= UEL2
                OverUEL4 -= OverUEL2
                EmrConts4 -= EmrConts2
                EmeConts4 -= EmeConts2
                LELtoPT4 -= LELtoPT2
                PTtoFUST4 -= PTtoFUST2
                FUSTtoUEL4 -= FUSTtoUEL2
                ST4 -= ST2
                STtoLEL4 -= STtoLEL2
                ' Each record stores curPayIf as its period gross and its own letter total
                ' ltrGross as its year-to-date gross, not the running cumGross.
                V(iv).BulkSetWithLELtoST(V(iv).Letter, V(iv).SCON, curPayIf, ltrGross, LEL4, LELtoST4, LELtoPT4, UAP4, UEL4, OverUEL4, EmrConts4, EmeConts4, False, PTtoFUST4, FUSTtoUEL4, ST4, STtoLEL4)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Arrays are reference types and Array.Sort works in place, so passing ByVal still reorders
    ''' the caller's array.
    ''' </summary>
    Private Shared Sub SortNILetters(ByVal N() As NILettersV)
        'Sorts NILetters so the first letter is the latest & the last is the earliest.
        System.Array.Sort(N, New NICComparer)
    End Sub
    ''' <summary>
    ''' Maps period names and codes to the frequency names passed to cDEACalc. The input is
    ''' upper-cased but not trimmed. IR, IO and the one-off names map to DAILY, and anything
    ''' unrecognised maps to MONTHLY.
    ''' </summary>
    Private Shared Function PeriodToDEAFreq(Tmp As String) As String
        Select Case UCase(Tmp)
            Case "WEEKLY", "W1", "W"
                Return "WEEKLY"
            Case "MONTHLY", "M1", "M"
                Return "MONTHLY"
            Case "FORTNIGHTLY", "TWO WEEKLY", "2 WEEKLY", "W2", "TW"
                Return "FORTNIGHTLY"
            Case "4 WEEKLY", "FOUR WEEKLY", "W4", "FW"
                Return "4 WEEKLY"
            Case "QUARTERLY", "M3", "Q"
                Return "QUARTERLY"
            Case "SIX MONTHLY", "6 MONTHLY", "M6", "S"
                Return "6 MONTHLY"
            Case "ANNUALLY", "MA", "A"
                Return "ANNUALLY"
            Case "IR", "IRREGULAR", "IO", "ONE-OFF", "ONE OFF"
                Return "DAILY"
            Case Else
                Return "MONTHLY"
        End Select
    End Function
    ''' <summary>
    ''' Upper-cases and removes every space before matching, so "Four Weekly" matches FOURWEEKLY.
    ''' Anything unrecognised maps to M1.
    ''' </summary>
    Private Shared Function PeriodToAEFreq(Tmp As String) As String
        Select Case Trim(Replace(UCase(Tmp), " ", ""))
            Case "WEEKLY", "W1", "W"
                Return "W1"
            Case "MONTHLY", "M1", "M"
                Return "M1"
            Case "FORTNIGHTLY", "TWOWEEKLY", "2 WEEKLY", "W2", "TW"
                Return "W2"
            Case "4WEEKLY", "FOURWEEKLY", "W4", "FW"
                Return "W4"
            Case "QUARTERLY", "M3", "Q"
                Return "M3"
            Case "SIXMONTHLY", "6MONTHLY", "M6", "S"
                Return "M6"
            Case "YEARLY", "ANNUALLY", "MA", "A", "Y"
                Return "MA"
            Case Else
                Return "M1"
        End Select
    End Function
    ''' <summary>
    ''' Walks the employments from last to first, skipping ppID and refunded records, and takes a
    ''' number from the first one left. That is the record's own WeekNo or MonthNo when its
    ''' frequency family matches FREQ; otherwise a number is recomputed from its payment date by
    ''' CalcPerNoM or CalcPerNoW. Returns 0 when no record qualifies.
    ''' </summary>
    Public Shared Function LastMonthNo(DBO As AlveNia.DataConnection, prID As Long, empID As Long, ppID As Long, FREQ As String) As Integer
        LastMonthNo = 0
        ' FREQ values W, TW and FW select weekly numbering; any other FREQ value selects monthly
        ' numbering.
        Dim MonthNo As Boolean = FREQ <> "W" And FREQ <> "TW" And FREQ <> "FW"
        Dim Prev = DBO.GetEmployments(prID, empID)
        If Prev IsNot Nothing Then
            For i = UBound(Prev) To 0 Step -1
                If Not Prev(i).ID = ppID And Not Prev(i).Refunded Then
                    Select Case Prev(i).PayFreq
                        Case "W", "TW", "FW", "W1", "W2", "W4"
                            If MonthNo Then
                                'Work out the monthly period number(PeNo) for this is a weekly, based on the payment date. 
                                LastMonthNo = CalcPerNoM(Prev(i).PayFreq, CDateS(Prev(i).PmtDate))
                            Else
                                LastMonthNo = CDecI(Prev(i).WeekNo)
                            End If
                        Case Else
                            If MonthNo Then
                                LastMonthNo = CDecI(Prev(i).MonthNo)
                            Else
                                'Work out the weekly period number (PeNo) for this is a monthly, based on the payment date.
                                LastMonthNo = CalcPerNoW(Prev(i).PayFreq, CDateS(Prev(i).PmtDate))
                            End If
                    End Select
                    Exit For
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' A plain holder for the settings CalcNet passes to CalcAE. m_AECalcBasis becomes EEBasis and
    ''' m_AECalcBasisEmp becomes ERBasis. The Cont fields are percentages, and the ContAmt fields
    ''' are fixed amounts used for FI.
    ''' </summary>
    Public Class AECalcDets
        Public m_AECalcBasis As String
        Public m_AEEmployeeCont As String
        Public m_AEEmployeeContAmt As String
        ''' <summary>
        ''' CalcNet compares this field upper-cased with NETPAY, while CalcAE compares it exactly
        ''' with SOURCE.
        ''' </summary>
        Public m_AETaxRelief As String
        Public m_AECalcBasisEmp As String
        Public m_AEEmployerCont As String
        Public m_AEEmployerContAmt As String
        ''' <summary>
        ''' Passed to CalcAE as ES, where "IN" switches both contributions onto the employer's
        ''' basis.
        ''' </summary>
        Public m_AEStat As String
    End Class

End Class
