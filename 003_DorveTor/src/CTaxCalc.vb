Option Explicit On
Imports System.Math
Partial Public Class CTaxCalc
#Region "Declarations"
    Private XMLPath As String
    Private objRates As cTaxRates
    Private DV As Decimal             'Divider
    Private QM As Decimal             'Statutory Quarter Monthly secondary amount (typically 1250)
    Private FP As Decimal             'Full Monthly Pay for Week 51 calc
#End Region
    ''' <summary>
    ''' Accepts only an existing path ending in .xml, in any case; anything else falls back to
    ''' TaxRates.xml in the application folder.
    ''' </summary>
    Public Function InitDB(ByRef db As String) As Boolean
        Dim tP As String = ""
        If db <> "" Then
            If StrComp(Right(db, 4), ".xml", vbTextCompare) = 0 Then
                If Dir$(db, vbReadOnly Or vbHidden Or vbArchive) <> "" Then
                    tP = db
                End If
            End If
        End If
        Return InitXML(tP)
    End Function
    ''' <summary>
    ''' Each call replaces the loaded rates. Returns False when the file cannot be loaded.
    ''' </summary>
    Public Function InitXML(Optional ByRef P As String = "") As Boolean  'Initialise backend to P
        Dim tP As String
        tP = P
        If tP = "" Then
            tP = XMLData.CombinePaths(My.Application.Info.DirectoryPath, "TaxRates.xml")
        End If
        XMLPath = tP
        objRates = New cTaxRates
        Return objRates.LoadData(XMLPath)

    End Function
    ''' <summary>
    ''' Returns taxable pay to date in whole pounds, rounded down and never below zero. curTaxableUR
    ''' gets the same figure to 4 decimal places, and FP gets the allowance to date. DV and QM must
    ''' already be set by CalcPAYE.
    ''' </summary>
    Private Function CalculateTaxablePaytoDate(ByVal strTaxCode As String, _
                                               ByVal intMonth As Int16, _
                                               ByVal curGrossToDate As Decimal, _
                                               ByRef curTaxableUR As Decimal) As Decimal
        Dim bndTax As Decimal             'Tax Code Band value (pre-computed)
        Dim bndThrs As Decimal            'Accumulated Threshold by month
        Dim intThreshBands As Int32       'Number of 500s (integer) in band 1
        Dim intPartBand As Int16          'Remaining 1 - 499
        Dim intPartBand500 As Int16       '500s in Partial Band

        FP = 0
        'handle Tax Codes without an allowance
        Select Case strTaxCode
            ' These codes give no allowance, so all gross pay to date is taxable.
            Case "D0", "D1", "NT", _
                 "BR", "D2", "D3"
                curTaxableUR = curGrossToDate
                Return Rounding(curGrossToDate, "D")
        End Select

        'Work out whole 500s and remaining band (of up to 499)
        If Left(strTaxCode, 1) = "K" Then
            ' K codes carry the number after the letter, other codes before the trailing letter.
            ' If that part is not a number, CInt throws.
            intThreshBands = CInt(Right(strTaxCode, Len(strTaxCode) - 1))
        Else
            intThreshBands = CInt(Left(strTaxCode, Len(strTaxCode) - 1))
        End If

        If intThreshBands = 0 Then
            bndTax = 0
        Else
            ' Whole 500s are counted from the number minus 1, so the part band runs 1 to 500: 1000
            ' gives one 500 and a part band of 500.
            intPartBand500 = Rounding((intThreshBands - 1) / 500, "D")
            ' Code 1257L monthly: 1256 / 500 gives 2 blocks and a part band of 257. (257 × 10 + 9)
            ' / 12 = 214.9167, rounded up to 214.92. Adding 2 × 416.67 gives 1048.26 a month.
            intPartBand = intThreshBands - (intPartBand500 * 500)

            'Calculate pre-computed band value for the period
            bndTax = Rounding(((intPartBand * 10) + 9) / DV, "U", 2) + intPartBand500 * QM

            'K-Codes are negative so reverse sign - NT handled above in Select Case
            If Left(strTaxCode, 1) = "K" Then bndTax = bndTax * -1
        End If

        ' The allowance to date is the period figure times the period number, so month 3 of 1257L
        ' gives 3144.78. It is negative for K codes, which adds to taxable pay.
        bndThrs = bndTax * intMonth

        FP = bndThrs

        curTaxableUR = IIf(Rounding(curGrossToDate - bndThrs, "D", 4) < 0, 0, Rounding(curGrossToDate - bndThrs, "D", 4))

        Return IIf(Rounding(curGrossToDate - bndThrs, "D") < 0, 0, Rounding(curGrossToDate - bndThrs, "D"))
    End Function

    ''' <summary>
    ''' Cumulative tax for one payment, using the tax month whatever the frequency. Week 1/month 1
    ''' ignores year-to-date gross and tax. A negative result is a refund.
    ''' </summary>
    Private Function CalculatePAYE(ByVal strTaxCode As Object, _
                                   ByVal dtPaymentDate As Object, _
                                   ByVal curPaymentAmount As Decimal, _
                                   ByVal blnWeek1Month1 As Boolean, _
                                   ByVal strFrequency As String, _
                                   ByVal curGrossToDate As Decimal, _
                                   ByVal curTaxPaidToDate As Decimal, _
                                   ByVal Reg As Region) As Decimal

        Dim intMonth As Int16                   'Tax Month
        Dim curTaxableAmount As Decimal         'Tax on Taxable amount
        Dim curTaxPaid As Decimal
        Dim curTaxableUR As Decimal

        intMonth = GetTaxMonth(blnWeek1Month1, dtPaymentDate, strFrequency)

        curGrossToDate = IIf(blnWeek1Month1, 0, curGrossToDate) + curPaymentAmount

        curTaxableAmount = CalculateTaxablePaytoDate(strTaxCode, intMonth, curGrossToDate, curTaxableUR)

        'Calculate tax to date and deduct tax for the period
        curTaxPaid = CalculateTaxToDate(strTaxCode, intMonth, curTaxableAmount, dtPaymentDate, curTaxableUR, Reg) - IIf(blnWeek1Month1, 0, curTaxPaidToDate)

        ' K codes may not take more than half of this payment; the cap is rounded down to pence.
        If Left(strTaxCode, 1) = "K" Then
            If curTaxPaid > curPaymentAmount / 2 Then
                curTaxPaid = Rounding(curPaymentAmount / 2, "D", 2)
            End If
        End If

        Return curTaxPaid

    End Function

#Region "Utilty Functions"

    ''' <summary>
    ''' Period count for week 1/month 1: annual 12, half-yearly 6, quarterly 3, four-weekly 4,
    ''' two-weekly 2, anything else 1. Case is ignored.
    ''' </summary>
    Private Function GetW1M1(ByRef freq As String) As Int16
        GetW1M1 = 1
        Select Case UCase(freq)
            Case "A"
                GetW1M1 = 12
            Case "S"
                GetW1M1 = 6
            Case "Q"
                GetW1M1 = 3
            Case "FW" : GetW1M1 = 4
            Case "TW" : GetW1M1 = 2
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' F is matched case-sensitively. Annual always gives 12, and anything other than M, Q or S
    ''' gives 0.
    ''' </summary>
    Private Function GetTaxMonth(ByVal Wk1M1 As Boolean, ByVal Dt As Date, ByVal F As String) As Int16
        Dim I As Int16
        Dim D As Int16
        Dim intPer As Int16

        If Wk1M1 Then
            Select Case F
                Case "A" : Return 12
                Case "S" : Return 6
                Case "Q" : Return 3
                Case Else : Return 1
            End Select
        End If


        If F = "A" Then Return 12

        intPer = Month(Dt)
        D = Day(Dt)

        Select Case F
            Case "M" : I = 1
            Case "Q" : I = 3
            Case "S" : I = 6
        End Select

        ' Tax months start on the 6th, so 5 May is month 1 and 6 May is month 2. 10 January gives
        ' -2, which wraps to 10.
        If D < 6 Then intPer = intPer - 4 Else intPer = intPer - 3

        If intPer < 1 Then intPer = 12 + intPer

        ' The month moves to the end of its quarter or half year, e.g. month 4 quarterly gives 6.
        If I > 0 Then Return CShort(((intPer - 1) \ I + 1) * I) Else Return 0

    End Function
    ''' <summary>
    ''' Tax week 1 runs 6 to 12 April; a date on or before 5 April counts from the previous year's 5
    ''' April. Day 365 or 366 gives week 53. Any frequency other than W, TW or FW gives 0.
    ''' </summary>
    Private Function GetTaxWeek(ByVal Wk1M1 As Boolean, ByVal Dt As Date, ByVal F As String) As Int16

        Dim D1 As Date
        Dim intWk As Int16
        Dim intTW As Int16
        Dim intYr As Int16
        Dim I As Int16

        If Wk1M1 Then
            Select Case F
                Case "FW" : Return 4
                Case "TW" : Return 2
                Case Else : Return 1
            End Select
        End If

        intYr = Year(Dt)
        D1 = DateSerial(intYr, 4, 5)
        If Dt <= D1 Then D1 = DateAdd(DateInterval.Year, -1, D1)

        intTW = DateDiff(DateInterval.Day, D1, Dt)

        ' The week moves to the end of its two- or four-week period, so week 53 becomes 54
        ' two-weekly and 56 four-weekly.
        intWk = (intTW - 1) \ 7 + 1

        'Weeks in a period
        Select Case F
            Case "FW" : I = 4
            Case "TW" : I = 2
            Case "W" : I = 1
        End Select

        'Calculate Tax Week
        If I > 0 Then Return CShort(((intWk - 1) \ I + 1) * I) Else Return 0
    End Function

    Private Function RoundUpToNearestPence(ByVal curAmount As Decimal) As Decimal
        If (Round(curAmount * 100) / 100 <> curAmount) Then
            RoundUpToNearestPence = Ceiling(curAmount * 100) / 100
        Else
            RoundUpToNearestPence = curAmount
        End If
    End Function

    Private Function RoundDownToNearestPence(ByVal curAmount As Decimal) As Decimal
        RoundDownToNearestPence = Floor(curAmount * 100) / 100
    End Function

    ''' <summary>
    ''' Works on the absolute value and restores the sign, so D truncates toward zero and U rounds
    ''' away from it. Only the first digit after the scaled decimal point decides R and U. An
    ''' unknown typ returns the amount unchanged.
    ''' </summary>
    Private Function Rounding(ByVal curAmt As Decimal, _
                              ByRef typ As String, _
                              Optional ByRef decPlaces As Int16 = 0) As Object
        Dim curRounding As Object       'Type return value
        Dim strAmt As String            'Amount to Round
        Dim intDec As Long              'Position of decimal point in number
        Dim intOrd As Long              'Next order after decimal point
        Dim boolPos As Boolean                   'Is the amount positive?

        If curAmt < 0 Then boolPos = False Else boolPos = True

        curAmt = Abs(curAmt)

        strAmt = (curAmt * CDec(10 ^ decPlaces)).ToString(System.Globalization.CultureInfo.InvariantCulture)
        ' Is there a decimal point?
        intDec = InStr(strAmt, ".")
        intOrd = 0
        If intDec > 0 Then
            intOrd = CShort(Mid(strAmt, intDec + 1, 1))
            strAmt = Left(strAmt, intDec - 1)
        End If

        Select Case UCase(typ)
            Case Is = "R"
                ' CLng(True) is -1, so subtracting it adds one: 21491.6 becomes 21492.
                curRounding = CLng(Val(strAmt) - CLng(intOrd >= 5)) / (10 ^ decPlaces)
            Case Is = "U"
                curRounding = CLng(Val(strAmt) - CLng(intOrd > 0)) / (10 ^ decPlaces)
            Case Is = "D"
                curRounding = Val(strAmt) / (10 ^ decPlaces)
            Case Else
                curRounding = curAmt
        End Select

        If boolPos = False Then curRounding = curRounding * -1
        Rounding = curRounding
    End Function

#End Region

    ''' <summary>
    ''' Writes the period number to WMNo, tax to T and net pay to N. An S or C prefix selects
    ''' Scottish or Welsh bands and is removed before the code is parsed.
    ''' </summary>
    Public Sub CalcPAYE(ByRef tCode As String, _
                  ByRef tDate As Date, _
                  ByRef blW1M1 As Boolean, _
                  ByRef freq As String, _
                  ByRef WMNo As Int32, _
                  ByRef tYG As Decimal, _
                  ByRef tYT As Decimal, _
                  ByRef G As Decimal, _
                  ByRef N As Decimal, _
                  ByRef T As Decimal, _
                  Optional ByRef PC As Int16 = 1, _
                  Optional ByRef WeekNoOverride As Int16 = 0, _
                  Optional ByVal PrevWkMthNo As Int32 = 0)

        Dim pc_internal As Int16  'Weeks in a period
        Dim Region As Region = Region.None

        'Set up the number of weeks in a period (used for Irregular Pay)
        pc_internal = IIf(PC > 0, PC, 1)

        Dim intWkMth As Int16

        Dim tc As String = tCode
        If tCode.StartsWith("S") Then
            Region = Region.Scot
        ElseIf tCode.StartsWith("C") Then
            Region = Region.Welsh
        End If
        If Region <> Region.None Then
            tc = Mid(tc, 2)
        End If
        Dim curTaxableUR As Decimal             'Taxable UR to Date
        Dim curTaxPaid As Decimal               'Tax Paid for the payment
        Dim curTaxableAmount As Decimal         'Tax on Taxable amount
        Dim ytiValue As Decimal                 'YTI to year end (after previous YTI taken out)
        Dim bln53WkYr As Boolean                'Set True if a 53 week year

        'This is needed so that the Rates XML validates it is in some normalized form
        If Not objRates.HasRates(tDate, Region) Then NoXMLErr(CalcSource.Tax)

        'Use weekly or monthly periods in the year
        If Left(UCase(freq), 1) = "W" Or UCase(freq) = "TW" Or UCase(freq) = "FW" Then
            ' Two-weekly and four-weekly use the weekly divisor. The 500 block per period is 5000
            ' / DV rounded up: 416.67 monthly, 96.16 weekly.
            DV = CDec(52)
        Else
            DV = CDec(12)
        End If
        'Calculate pre-computed Quarterly Monthly Secondary Figure
        QM = Rounding((5000 / DV), "U", 2)

        'Determine if the given week number will take us into the next cycle and if so how many weeks in to it that will put us
        bln53WkYr = False
        Dim intLOWkMthNo As Int16 = 1

        'Does user prefer to get their own week number than let the program figure it out
        If WeekNoOverride > 0 Then
            ' An override is used as given, with no period 53 handling.
            intWkMth = WeekNoOverride
        Else
            If blW1M1 Then
                ' Irregular pay covers PC periods, so weekly with PC 3 gives period 3.
                intWkMth = GetW1M1(freq) * pc_internal
            Else
                If UCase(freq) = "W" Or UCase(freq) = "TW" Or UCase(freq) = "FW" Then     'Returns TAX Week NOT wk1mth1
                    intWkMth = GetTaxWeek(blW1M1, tDate, UCase(freq))
                Else
                    intWkMth = GetTaxMonth(blW1M1, tDate, UCase(freq))
                End If

                ' Periods past 52 are taxed on a week 1 basis. The excess becomes the period
                ' number, so week 53 gives 1 and four-weekly 56 gives 4, and prior gross and tax
                ' are ignored.
                If intWkMth > 52 Then
                    bln53WkYr = True
                End If
                If bln53WkYr Then intLOWkMthNo = intWkMth - 52
            End If
        End If
        WMNo = intWkMth

        'Calculate the taxable UR to Date from the YG to Date
        ytiValue = IIf(blW1M1 Or bln53WkYr, 0, tYG) + G
        curTaxableAmount = CalculateTaxablePaytoDate(tc, _
                                                     IIf(bln53WkYr And Not blW1M1, _
                                                         intLOWkMthNo, _
                                                         intWkMth), _
                                                    ytiValue, curTaxableUR)

        'Now calculate tax on the Taxable UR Pay to Date
        curTaxPaid = CalculateTaxToDate(tc, _
                                        IIf(bln53WkYr And Not blW1M1, _
                                            intLOWkMthNo, _
                                            intWkMth), _
                                        curTaxableAmount, _
                                        tDate, _
                                        curTaxableUR, _
                                        Region) - _
                                        IIf(blW1M1 Or bln53WkYr, 0, tYT)

        'Limit tax to half of gross pay if necessary
        If curTaxPaid > 0 And _
            (curTaxPaid > G / 2) And _
            (tDate >= #4/6/2015# Or Left(tc, 1) = "K") _
        Then
            ' Tax over half the gross is capped at half, rounded down to pence. For dates before
            ' the cut-off in the condition, only K codes are capped. Refunds are never capped.
            curTaxPaid = Rounding(G / 2, "D", 2)
        End If

        'Set Tax to be returned
        T = curTaxPaid

        'Limit tax on Irregular Payments to Gross Pay only
        If Not G < 0 Then
            ' Tax never exceeds a non-negative gross; a negative gross has no limit.
            If T > G Then T = G
        End If

        'Calculate Net Pay
        N = G - T

    End Sub
End Class
