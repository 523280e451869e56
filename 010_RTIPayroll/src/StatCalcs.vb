''' <summary>
''' Works out statutory pay figures: average weekly earnings from gross pay over a reference period;
''' the qualifying, waiting and odd days of an incapacity period; and weekly amounts paid as a
''' percentage of those earnings. Amounts are truncated by a private helper, and pay rates are then
''' raised to the next whole penny. The day counts chain in order: qualifying days, then waiting
''' days, then whole weeks, then leftover odd days. WeeklySchedule builds schedule records from
''' these rates, and HasPaidWeek scans them.
''' </summary>
Module StatCalcs
    Public Function CalcAWE(PayPer As String, GrossEarn As Decimal, FromDate As Date, ToDate As Date, NoDp As Decimal) As Decimal
        Dim DP As Integer = 0
        CalcAWE = 0
        ' Any pay period code not listed here leaves the result at 0.
        Select Case PayPer
            Case "W1", "W2", "W4"
                ' Both dates count, so 56 days with gross 2000 gives 8 weeks and an AWE of 250.
                DP = DateDiff(DateInterval.Day, FromDate, ToDate) + 1
                Dim NW As Decimal = CDec(DP / 7)
                CalcAWE = Truncate(GrossEarn / NW, NoDp)
            Case "M1", "M3", "M6", "MA"
                Dim NW As Object = CalcCalMonths(FromDate, ToDate)
                ' Monthly gross becomes a weekly figure through twelve months over 52 weeks. For
                ' example, 6000 over 3 months at 2 places gives 2000*12/52 = 461.538..., truncated
                ' to 461.53.
                CalcAWE = Truncate((GrossEarn / NW) * 12 / 52, NoDp)
            Case "IR"
                DP = DateDiff(DateInterval.Day, FromDate, ToDate) + 1
                CalcAWE = Truncate((GrossEarn / DP) * 7, NoDp)
        End Select
    End Function

    Public Function CalcNoQualDays(D1 As Date, D2 As Date, QDSat As CheckBox, QDSun As CheckBox, QDMon As CheckBox, QDTue As CheckBox, QDWed As CheckBox, QDThu As CheckBox, QDFri As CheckBox) As Integer
        CalcNoQualDays = 0
        ' Both ends count. Each date adds one when its weekday's box is ticked, and a reversed
        ' range gives 0.
        While D1 <= D2
            With D1.DayOfWeek
                Select Case .ToString
                    Case "Saturday"
                        If QDSat.Checked = True Then
                            CalcNoQualDays = CalcNoQualDays + 1
                        End If
                    Case "Sunday"
                        If QDSun.Checked = True Then
                            CalcNoQualDays = CalcNoQualDays + 1
                        End If
                    Case "Monday"
                        If QDMon.Checked = True Then
                            CalcNoQualDays = CalcNoQualDays + 1
                        End If
                    Case "Tuesday"
                        If QDTue.Checked = True Then
                            CalcNoQualDays = CalcNoQualDays + 1
                        End If
                    Case "Wednesday"
                        If QDWed.Checked = True Then
                            CalcNoQualDays = CalcNoQualDays + 1
                        End If
                    Case "Thursday"
                        If QDThu.Checked = True Then
                            CalcNoQualDays = CalcNoQualDays + 1
                        End If
                    Case "Friday"
                        If QDFri.Checked = True Then
                            CalcNoQualDays = CalcNoQualDays + 1
                        End If
                End Select
            End With
            D1 = D1.AddDays(1)
        End While
    End Function

    Public Function CalcNoWaitingDays(PrevWait As Integer, NoQual As Integer) As Integer
        ' Only three waiting days are served, less any already served, and the result is kept
        ' between 0 and NoQual. PrevWait 1 with NoQual 5 gives 2; PrevWait 0 with NoQual 2 gives
        ' 2.
        CalcNoWaitingDays = 3 - PrevWait
        Select Case CalcNoWaitingDays
            Case Is < 0
                CalcNoWaitingDays = 0
            Case Is > NoQual
                CalcNoWaitingDays = NoQual
        End Select
    End Function

    Public Function CalcNoWeeksInPIW(NoQD As Integer, NoWD As Integer, QDPerWk As Integer) As Integer
        If QDPerWk > 0 Then
            ' Fix drops the fraction, so 12 qualifying days less 3 waiting, at 5 a week, gives 9/5
            ' = 1.8, which becomes 1 week.
            CalcNoWeeksInPIW = CInt(Fix(CDbl(NoQD - NoWD) / CDbl(QDPerWk)))
        Else
            CalcNoWeeksInPIW = 0
        End If
    End Function

    Public Function CalcNoOddDays(NoQD As Integer, NoWD As Integer, QPW As Integer, NoWks As Integer) As Integer
        ' Whatever the whole weeks leave over; the example above gives 12 - 3 - 5*1 = 4.
        CalcNoOddDays = NoQD - NoWD - (QPW * NoWks)
    End Function

    Private Function Truncate(D As Decimal, NDP As UShort) As Decimal
        Dim S As Integer = Math.Pow(10, NDP)
        ' Fix cuts toward zero, so the result is never rounded up.
        Return Fix(D * S) / S
    End Function

    ''' <summary>
    ''' True when any week of a statutory pay schedule is ticked paid.
    ''' </summary>
    Public Function HasPaidWeek(Schedule() As SolveTo.SchedRec) As Boolean
        ' A Nothing schedule, or Nothing entries in it, count as no paid week.
        If Schedule IsNot Nothing Then
            For Each S As SolveTo.SchedRec In Schedule
                If S IsNot Nothing AndAlso S.IsPaid Then Return True
            Next
        End If
        Return False
    End Function

    Private Function CalcCalMonths(FD As Date, TD As Date) As Integer
        Dim RV As Long = 0
        Dim D1 As Date = FD.Date
        Dim D2 As Date = TD.Date
        If D1 > D2 Then
            D1 = TD.Date
            D2 = FD.Date
        End If
        RV = DateDiff(DateInterval.Month, D1, D2)
        ' DateDiff counts month boundaries crossed, so the count is stepped back when adding it
        ' overshoots D2.
        If D1.AddMonths(RV) > D2 Then RV -= 1
        Dim D3 As Date = D1.AddMonths(RV)
        Dim Ds As Long = DateDiff(DateInterval.DayOfYear, D3, D2) + 1
        ' The leftover days, counted inclusively, make one more month once they reach 16, or 15
        ' when D2 is in February. 1 Jan to 20 Mar gives 2 months plus 20 days, so 3.
        If Ds >= Misc.IIf(D2.Month = 2, 15, 16) Then
            CalcCalMonths = RV + 1
        Else
            CalcCalMonths = RV
        End If
        Console.WriteLine("D1={0} > D2={1} > Ms={2} > D3={3} > Ds={4} > RV={5}", D1, D2, RV, D3, Ds, CalcCalMonths)
    End Function

    Public Function CalcEarnRates(AWE As Decimal, ERP As Decimal) As Decimal
        CalcEarnRates = Truncate(AWE * (ERP / 100), 5)
        ' Rem5 holds the third to fifth decimal places. For 123.45678 it is 678, and subtracting
        ' 0.00678 - 0.01 gives 123.46, so any part of a penny rounds up.
        Dim Rem5 As Decimal = CalcEarnRates * 100000 Mod 1000
        If Rem5 > 0 Then
            CalcEarnRates -= CDec((Rem5 / 100000) - 0.01)
        End If
    End Function

    Public Function CalcEarnRates(AWE As Decimal, ERP As Decimal, NoD As Short) As Decimal
        ' The weekly rate is spread over seven days and multiplied by NoD, then rounded up to a
        ' penny as above.
        CalcEarnRates = Truncate(((AWE * (ERP / 100)) / 7) * NoD, 5)
        Dim Rem5 As Decimal = CalcEarnRates * 100000 Mod 1000
        If Rem5 > 0 Then
            CalcEarnRates -= CDec((Rem5 / 100000) - 0.01)
        End If
    End Function

    Public Function CalcPropRate(AWE As Decimal, NoDays As Long) As Decimal
        CalcPropRate = Truncate(AWE * CDec(NoDays / 7), 5)
        Dim Rem5 As Decimal = CalcPropRate * 100000 Mod 1000
        If Rem5 > 0 Then
            CalcPropRate -= CDec((Rem5 / 100000) - 0.01)
        End If
    End Function


    ''' <summary>
    ''' A weekly schedule from StartDt. The first ERWeeks weeks pay the earnings-related percentage of
    ''' AWE; every later week pays the lower of that and the standard rate for the week's start date.
    ''' </summary>
    Public Function WeeklySchedule(StartDt As Date, NoWeeks As Integer, ERWeeks As Integer, AWE As Decimal, ERP As Decimal, StdRate As Func(Of Date, Decimal)) As SolveTo.SchedRec()
        If NoWeeks <= 0 Then Return Nothing
        Dim Sch(NoWeeks - 1) As SolveTo.SchedRec
        ' The earnings-related amount is worked out once and shared by every week.
        Dim ERAmt As Decimal = CalcEarnRates(AWE, ERP)
        For Pos As Integer = 0 To NoWeeks - 1
            Dim WkStart As Date = StartDt.AddDays(7 * Pos)
            Sch(Pos) = New SolveTo.SchedRec With {.WeekNo = Pos + 1, .StartDate = WkStart, .EndDate = WkStart.AddDays(6), .IsWk1to6 = Pos < ERWeeks, .Amount = ERAmt}
            ' StdRate is called with each week's own start date, so a standard rate that changes
            ' partway through applies from that week on.
            If Pos >= ERWeeks Then Sch(Pos).Amount = Math.Min(ERAmt, StdRate(WkStart))
        Next
        Return Sch
    End Function

End Module
