' Turns payroll dates into positions in a tax year that runs from 6 April to 5 April. It also maps
' pay-period codes such as "W1", "M3", "MA", "IR" and "IO" to period numbers, periods per year,
' display names and tax-calculation labels. Most period-number functions read a code as a unit
' letter plus a digit multiplier and end in the private CalcMonthNo or CalcWeekNo. Those two round
' the raw number up to a multiple of that digit. For "IR" and "IO", numbers and day counts can
' depend on the ESD, EED and PPD date strings fetched through DataConnection.GetTCData, and the
' override properties count periods between those dates within one tax year.
Imports System.Windows.Forms
Imports AlveNia

Public Module GeneralCalcs
    'Could use this version in payslips but not to begin with
    Public Sub GetTaxYrDate(Dt As Date, ByRef SD As Date, ByRef ED As Date)
        SD = New Date(Dt.Year, 4, 6)
        ED = New Date(Dt.Year, 4, 5)
        If SD > Dt Then
            SD = SD.AddYears(-1)
        End If
        If ED < Dt Then
            ED = ED.AddYears(1)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same start rule as SD in GetTaxYrDate: 6 April of Dt's year, stepped back a year
    ''' when Dt falls earlier. So 6 April itself begins a new year.
    ''' </summary>
    Public Function GetTaxYrStartDate(Dt As Date) As Date
        Dim SD, StartDate As Date
        Dim Year1 As Integer
        Year1 = Dt.Year
        StartDate = New Date(Year1, 4, 6)
        SD = StartDate
        If SD > Dt Then
            SD = StartDate.AddYears(-1)
        End If
        GetTaxYrStartDate = SD
    End Function
    ''' <summary>
    ''' Mirrors the start rule: 5 April of Dt's year, moved forward a year when Dt is later. So 6
    ''' April already belongs to the year ending the following April.
    ''' </summary>
    Public Function GetTaxYrEndDate(Dt As Date) As Date
        Dim ED, EndDate As Date
        Dim Year1 As Integer
        Year1 = Dt.Year
        EndDate = New Date(Year1, 4, 5)
        ED = EndDate
        If ED < Dt Then
            ED = EndDate.AddYears(1)
        End If
        GetTaxYrEndDate = ED
    End Function
    ''' <summary>
    ''' Codes starting with W (in any case) and the irregular codes "IR" and "IO" count in weeks.
    ''' Everything else, including "MA", unknown codes and empty text, counts in months.
    ''' </summary>
    Public Function GetPerTyp(PP As String) As String
        If UCase(Left(PP, 1)) = "W" Or
            UCase(PP) = "IO" Or
            UCase(PP) = "IR" Then
            Return "WeekNo"
        Else
            Return "MonthNo" 'Will return monthno for monthly, no quartiles, six monthly or annually
        End If
    End Function
    ''' <summary>
    ''' Unlike GetPerTyp, "IR" and "IO" fall to "MonthNo" here; only a leading W selects weeks.
    ''' </summary>
    Public Function GetPerTypPP(PP As String) As String
        If UCase(Left(PP, 1)) = "W" Then
            Return "WeekNo"
        Else
            Return "MonthNo" 'Will return monthno for monthly, no quartiles, six monthly or annually
        End If
    End Function

    ''' <summary>
    ''' Gives 0 for any code other than "IR" or "IO". With w1m1 set, the strings start empty, so any
    ''' that GetTCData does not fill count as absent in the overrides. "IO" measures with EED and
    ''' ESD, "IR" with ESD and PPD. Without w1m1 the result is the plain tax month of Dt.
    ''' </summary>
    Public Function CalcIMonthNo(DataCon As DataConnection, PP As String, Dt As Date, w1m1 As Boolean, pr As Integer, pe As Integer, PC As Integer, RI As Integer) As Integer
        Dim RtnVal As Integer = 0
        If PP = "IR" Or PP = "IO" Then
            If w1m1 Then
                Dim ESD = ""
                Dim EED = ""
                Dim PPD = ""
                DataCon.GetTCData(pr, pe, RI, Format(Dt, "yyyy-MM-dd"), ESD, EED, PPD)
                If PP = "IO" Then
                    RtnVal = CDecI(MonthNoOverride(pr, pe, Dt, EED, ESD))
                Else
                    RtnVal = CDecI(MonthNoOverridePP(pr, pe, Dt, RI, ESD, PPD))
                End If
            Else
                RtnVal = CalcMonthNo(Dt, 1)
            End If
        End If
        Return RtnVal
    End Function

    ''' <summary>
    ''' Week counterpart of CalcIMonthNo, with the same branches and the same 0 for other codes. It
    ''' ends in WeekNoOverride, WeekNoOverridePP or CalcWeekNo.
    ''' </summary>
    Public Function CalcIWeeNo(DataCon As DataConnection, PP As String, Dt As Date, w1m1 As Boolean, pr As Integer, pe As Integer, PC As Integer, RI As Integer) As Integer
        Dim RtnVal As Integer = 0
        If PP = "IR" Or PP = "IO" Then
            If w1m1 Then
                Dim ESD = ""
                Dim EED = ""
                Dim PPD = ""
                DataCon.GetTCData(pr, pe, RI, Format(Dt, "yyyy-MM-dd"), ESD, EED, PPD)
                If PP = "IO" Then
                    RtnVal = CDecI(WeekNoOverride(pr, pe, Dt, EED, ESD))
                Else
                    RtnVal = CDecI(WeekNoOverridePP(pr, pe, Dt, RI, ESD, PPD))
                End If
            Else
                RtnVal = CalcWeekNo(Dt, 1)
            End If
        End If
        Return RtnVal
    End Function
    ''' <summary>
    ''' Always returns a week number. The digit after the first letter is the multiplier; a missing
    ''' or non-numeric digit gives 1. The multiplier is applied only when the code starts with M, so
    ''' "M3" in week 4 gives 3 × (6 \ 3) = 6, while "W2" gives plain week 4. "MA" returns 52
    ''' directly.
    ''' </summary>
    Public Function CalcPerNoW(PP As String, Dt As Date) As Integer
        Dim Mul As Integer
        If PP <> "MA" Then
            Dim RtnVal As Integer
            Dim UnitPP = Mid(PP, 1, 1)
            Mul = Val(Mid(PP, 2, 1))
            If Mul = 0 Then Mul = 1
            If UnitPP = "M" Then
                RtnVal = CalcWeekNo(Dt, Mul)
            Else
                RtnVal = CalcWeekNo(Dt, 1)
            End If
            Return RtnVal
        Else
            Return 52
        End If
    End Function
    ''' <summary>
    ''' Month version of CalcPerNoW: "M3" in month 4 gives 6, any non-M code gives the plain month,
    ''' and "MA" gives 12.
    ''' </summary>
    Public Function CalcPerNoM(PP As String, Dt As Date) As Integer
        Dim Mul As Integer
        If PP <> "MA" Then
            Dim RtnVal As Integer
            Dim UnitPP = Mid(PP, 1, 1)
            Mul = Val(Mid(PP, 2, 1))
            If Mul = 0 Then Mul = 1
            If UnitPP = "M" Then
                RtnVal = CalcMonthNo(Dt, Mul)
            Else
                RtnVal = CalcMonthNo(Dt, 1)
            End If
            Return RtnVal
        Else
            Return 12
        End If
    End Function
    ''' <summary>
    ''' Irregular codes get the plain tax month of Dt. Other codes round the month (M) or the week
    ''' (any other letter) up to a multiple of their digit, so "W2" in week 3 gives 4.
    ''' </summary>
    Public Function CalcPerNoPP(DataCon As DataConnection, PP As String, Dt As Date, w1m1 As Boolean, pr As Integer, pe As Integer, PC As Integer, RI As Integer) As Integer
        Dim Mul As Integer
        If PP <> "MA" Then
            If PP = "IR" Or PP = "IO" Then
                Return CalcMonthNo(Dt, 1)
            Else
                Dim RtnVal As Integer
                Dim UnitPP = Mid(PP, 1, 1)
                Mul = Val(Mid(PP, 2, 1))
                If Mul = 0 Then Mul = 1
                If UnitPP = "M" Then
                    RtnVal = CalcMonthNo(Dt, Mul)
                Else
                    RtnVal = CalcWeekNo(Dt, Mul)
                End If
                Return RtnVal
            End If
        Else
            Return 12
        End If
    End Function
    ''' <summary>
    ''' Matches CalcPerNoPP except that "IR" and "IO" go through CalcIWeeNo, so they get a week
    ''' count, possibly derived from the fetched dates.
    ''' </summary>
    Public Function CalcPerNo(DataCon As DataConnection, PP As String, Dt As Date, w1m1 As Boolean, pr As Integer, pe As Integer, PC As Integer, RI As Integer) As Integer
        Dim Mul As Integer
        If PP <> "MA" Then
            If PP = "IR" Or PP = "IO" Then
                Return CalcIWeeNo(DataCon, PP, Dt, w1m1, pr, pe, PC, RI)
            Else
                Dim RtnVal As Integer
                Dim UnitPP = Mid(PP, 1, 1)
                Mul = Val(Mid(PP, 2, 1))
                If Mul = 0 Then Mul = 1
                If UnitPP = "M" Then
                    RtnVal = CalcMonthNo(Dt, Mul)
                Else
                    RtnVal = CalcWeekNo(Dt, Mul)
                End If
                Return RtnVal
            End If
        Else
            Return 12
        End If
    End Function

    ''' <summary>
    ''' For "IR" and "IO" only, writes the inclusive day count from a start date to an end date;
    ''' other codes leave PerCov untouched. The end is the payment date, or for "IO" the leaving
    ''' date when EmpLvDt parses. The start is the tax-year start of that end, moved later by PPD
    ''' (IR only) or ESD when they are non-empty and later. Example: start 6 April and end 15 April
    ''' give 9 + 1 = 10; an end before the start is lifted to 1.
    ''' </summary>
    Public Sub CalcNoDays(Datacon As DataConnection, ByRef PerCov As String, PayPerType As String, PaytDt As Date, EmpLvDt As String, PayRollNo As Integer, EmpNo As Integer, RI As Integer)
        If PayPerType = "IR" Or PayPerType = "IO" Then
            Dim PPD = ""
            Dim ESD = ""
            ' EED is passed as a literal because only the start-side dates ESD and PPD feed this
            ' count. A non-empty ESD or PPD that is not a date makes the CDate calls below throw.
            Datacon.GetTCData(PayRollNo, EmpNo, RI, Format(PaytDt, "yyyy-MM-dd"), ESD, EED:="", PPD:=PPD)
            Dim EEDate As Date = PaytDt
            If PayPerType = "IO" Then
                If IsDate(EmpLvDt) Then
                    EEDate = CDate(EmpLvDt)
                End If
            End If
            Dim SD As Date = GetTaxYrStartDate(EEDate)
            If PayPerType = "IR" Then
                Select Case PPD
                    Case "" : 'Do nothing
                    Case Else
                        If CDate(PPD) > SD Then SD = CDate(PPD)
                End Select
            End If
            Select Case ESD
                Case "" : 'Do nothing
                Case Else
                    If CDate(ESD) > SD Then SD = CDate(ESD)
            End Select
            Dim DaysCov As Integer = CInt(DateDiff(DateInterval.Day, SD, EEDate)) + 1
            If DaysCov < 1 Then DaysCov = 1
            PerCov = DaysCov
        End If
    End Sub
    ''' <summary>
    ''' Same calculation as the string overload, but the count is shown in the given text box.
    ''' </summary>
    Public Sub CalcNoDays(Datacon As DataConnection, ByRef PerCovTB As TextBox, PayPerType As String, PaytDt As Date, EmpLvDt As String, PayRollNo As Integer, EmpNo As Integer, RI As Integer)
        If PayPerType = "IR" Or PayPerType = "IO" Then
            Dim PPD = ""
            Dim ESD = ""
            Datacon.GetTCData(PayRollNo, EmpNo, RI, Format(PaytDt, "yyyy-MM-dd"), ESD, EED:="", PPD:=PPD)
            Dim EEDate As Date = PaytDt
            If PayPerType = "IO" Then
                If IsDate(EmpLvDt) Then
                    EEDate = CDate(EmpLvDt)
                End If
            End If
            Dim SD As Date = GetTaxYrStartDate(EEDate)
            If PayPerType = "IR" Then
                Select Case PPD
                    Case "" : 'Do nothing
                    Case Else
                        If CDate(PPD) > SD Then SD = CDate(PPD)
                End Select
            End If
            Select Case ESD
                Case "" : 'Do nothing
                Case Else
                    If CDate(ESD) > SD Then SD = CDate(ESD)
            End Select
            Dim DaysCov As Integer = CInt(DateDiff(DateInterval.Day, SD, EEDate)) + 1
            If DaysCov < 1 Then DaysCov = 1
            PerCovTB.Text = DaysCov
        End If
    End Sub
    ''' <summary>
    ''' Entry point for a text payment date; an unparseable date leaves the text box unchanged.
    ''' </summary>
    Public Sub CalcNoDays(DataCon As DataConnection, ByRef PerCovTB As TextBox, PayPerType As String, PaytDt As String, EmpLvDt As String, PayRollNo As Integer, EmpNo As Integer, RI As Integer)
        If IsDate(PaytDt) Then
            CalcNoDays(DataCon, PerCovTB, PayPerType, CDate(PaytDt), EmpLvDt, PayRollNo, EmpNo, RI)
        End If
    End Sub
    ''' <summary>
    ''' Treats "I" codes as weekly. Because "R" and "O" are not digits, "IR" and "IO" get multiplier
    ''' 1 and the plain week. The override properties call it with "W1" and "M1" to get unrounded
    ''' week and month numbers.
    ''' </summary>
    Public Function CalcPerNoOld(PP As String, Dt As Date) As Integer
        Dim Mul As Integer
        If PP <> "MA" Then
            Dim RtnVal As Integer
            Dim UnitPP = Mid(PP, 1, 1)
            Mul = Val(Mid(PP, 2, 1))
            If Mul = 0 Then Mul = 1
            If UnitPP = "I" Then
                UnitPP = "W"
            End If
            If UnitPP = "M" Then
                RtnVal = CalcMonthNo(Dt, Mul)
            Else
                RtnVal = CalcWeekNo(Dt, Mul)
            End If
            Return RtnVal
        Else
            Return 12
        End If
    End Function
    ''' <summary>
    ''' Derives the tax month from the calendar, with months stepping on the 6th. 10 May gives 5 − 3
    ''' = 2, 3 May gives 5 − 4 = 1, 5 April gives 0, which wraps to 12, and 2 January gives −3 + 12
    ''' = 9.
    ''' </summary>
    Private Function CalcMonthNo(Dt As Date, P As Integer) As Integer
        Dim StartDate = GetTaxYrStartDate(Dt)
        Dim RtnVal = Dt.Month
        If Dt.Day < 6 Then
            RtnVal = RtnVal - 4
        Else
            RtnVal = RtnVal - 3
        End If
        If RtnVal < 1 Then RtnVal += 12
        ' Rounds up to a multiple of P: with P = 3, month 2 gives 3 × (4 \ 3) = 3 and month 4
        ' gives 3 × (6 \ 3) = 6. P = 1 leaves the value unchanged.
        RtnVal = P * ((RtnVal + P - 1) \ P)
        Return RtnVal
    End Function
    ''' <summary>
    ''' Week 1 is the first seven days from the tax-year start. Offsets 0 to 6 give (offset + 7) \ 7
    ''' = 1, offset 7 gives 2, and offset 364 reaches 53. The result then gets the same round-up as
    ''' in CalcMonthNo.
    ''' </summary>
    Private Function CalcWeekNo(Dt As Date, P As Integer) As Integer
        Dim StartDate = GetTaxYrStartDate(Dt)
        Dim RtnVal As Integer = (CInt(DateDiff(DateInterval.Day, StartDate, Dt)) + 7) \ 7
        RtnVal = P * ((RtnVal + P - 1) \ P)
        Return RtnVal
    End Function
    ''' <summary>
    ''' Returns periods per year for codes or long names, case-insensitively. The irregular codes
    ''' count as 12, while "MA" and any unknown text fall to 1.
    ''' </summary>
    Public Function GetPeriodPerYear(PP As String) As Long
        Select Case UCase(PP)
            Case "W1", "WEEKLY" : Return 52
            Case "W2", "TWO WEEKLY" : Return 26
            Case "W4", "FOUR WEEKLY" : Return 13
            Case "M1", "MONTHLY" : Return 12
            Case "M3", "THREE MONTHLY", "QUARTERLY" : Return 4
            Case "M6", "SIX MONTHLY" : Return 2
            Case "IR", "IRREGULAR" : Return 12
            Case "IO", "ONE-OFF" : Return 12
            Case Else : Return 1 'Annually
        End Select
    End Function
    ''' <summary>
    ''' Display name for the same codes and names as GetPeriodPerYear; unknown text shows as
    ''' "Annually".
    ''' </summary>
    Public Function GetPeriod(PP As String) As String
        Select Case UCase(PP)
            Case "W1", "WEEKLY" : Return "Weekly"
            Case "W2", "TWO WEEKLY" : Return "Two Weekly"
            Case "W4", "FOUR WEEKLY" : Return "Four Weekly"
            Case "M1", "MONTHLY" : Return "Monthly"
            Case "M3", "THREE MONTHLY", "QUARTERLY" : Return "Three Monthly"
            Case "M6", "SIX MONTHLY" : Return "Six Monthly"
            Case "IR", "IRREGULAR" : Return "Irregular"
            Case "IO", "ONE-OFF" : Return "One-off"
            Case Else : Return "Annually"
        End Select
    End Function
    ''' <summary>
    ''' Maps only the two-character regular codes to short labels. Anything else, including "IR",
    ''' "IO" and long names, is returned unchanged and in its original case.
    ''' </summary>
    Public Function GetPeriodForTaxCalc(PP As String) As String
        Select Case UCase(PP)
            Case "W1" : Return "W"
            Case "W2" : Return "TW"
            Case "W4" : Return "FW"
            Case "M1" : Return "M"
            Case "M3" : Return "Q"
            Case "M6" : Return "S"
            Case "MA" : Return "A"
            Case Else : Return PP
        End Select
    End Function

    ''' <summary>
    ''' The week number of the period end (EED if given, otherwise the payment date) minus the week
    ''' number of ESD, when ESD lies in that end's tax year. Example: end in week 10 and ESD in week
    ''' 4 give 6; an ESD from an earlier tax year counts as 0, giving 10. A difference of zero or
    ''' less becomes 1. The integer is returned as text.
    ''' </summary>
    Private ReadOnly Property WeekNoOverride(pr As Integer, pe As Integer, PymtDate As Date, EED As String, ESD As String) As String
        Get
            Dim PperEndDate = PymtDate
            If EED <> "" Then PperEndDate = CDate(EED)
            Dim OldPeriodNo As Integer = 0
            Dim NoPers As Integer = CalcPerNoOld("W1", PperEndDate)
            If ESD <> "" Then
                Dim OrigDate As Date = CDate(ESD)
                Dim SY, EY As Date
                GetTaxYrDate(PperEndDate, SY, EY)
                'Check date within same tax year
                If OrigDate >= SY And OrigDate <= EY Then
                    OldPeriodNo = CalcPerNoOld("W1", OrigDate)
                End If
            End If
            If NoPers > OldPeriodNo Then
                WeekNoOverride = NoPers - OldPeriodNo
            Else
                WeekNoOverride = "1"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Like WeekNoOverride, but always measured to PD, and the earlier date is PPD when present,
    ''' otherwise ESD. A date outside PD's tax year counts as week 0.
    ''' </summary>
    Private ReadOnly Property WeekNoOverridePP(pr As Integer, pe As Integer, PD As Date, RI As Integer, ESD As String, PPD As String) As String
        Get
            Dim OldPeriodNo As Integer = 0
            Dim NoPers As Integer = CalcPerNoOld("W1", PD)
            Dim OrigDate = ESD : If PPD <> "" Then OrigDate = PPD
            If OrigDate <> "" Then
                Dim OD As Date = CDate(OrigDate)
                Dim SY, EY As Date
                GetTaxYrDate(PD, SY, EY)
                'Check date within same tax year
                If OD >= SY And OD <= EY Then
                    OldPeriodNo = CalcPerNoOld("W1", OD)
                End If
            End If
            If NoPers > OldPeriodNo Then
                WeekNoOverridePP = NoPers - OldPeriodNo
            Else
                WeekNoOverridePP = "1"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Month version of WeekNoOverride: with the end in month 7 and ESD in month 3 the result is 4,
    ''' and differences of zero or less give 1.
    ''' </summary>
    Private ReadOnly Property MonthNoOverride(pr As Integer, pe As Integer, PymtDate As Date, EED As String, ESD As String) As String
        Get
            Dim PperEndDate = PymtDate
            If EED <> "" Then PperEndDate = CDate(EED)
            Dim OldPeriodNo As Integer = 0
            Dim NoPers As Integer = CalcPerNoOld("M1", PperEndDate)
            If ESD <> "" Then
                Dim OrigDate As Date = CDate(ESD)
                Dim SY, EY As Date
                GetTaxYrDate(PperEndDate, SY, EY)
                'Check date within same tax year
                If OrigDate >= SY And OrigDate <= EY Then
                    OldPeriodNo = CalcPerNoOld("M1", OrigDate)
                End If
            End If
            If NoPers > OldPeriodNo Then
                MonthNoOverride = NoPers - OldPeriodNo
            Else
                MonthNoOverride = "1"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Month version of WeekNoOverridePP, measuring from PPD, or else ESD, to PD.
    ''' </summary>
    Private ReadOnly Property MonthNoOverridePP(pr As Integer, pe As Integer, PD As Date, RI As Integer, ESD As String, PPD As String) As String
        Get
            Dim OldPeriodNo As Integer = 0
            Dim NoPers As Integer = CalcPerNoOld("M1", PD)
            Dim OrigDate = ESD : If PPD <> "" Then OrigDate = PPD
            If OrigDate <> "" Then
                Dim OD As Date = CDate(OrigDate)
                Dim SY, EY As Date
                GetTaxYrDate(PD, SY, EY)
                'Check date within same tax year
                If OD >= SY And OD <= EY Then
                    OldPeriodNo = CalcPerNoOld("M1", OD)
                End If
            End If
            If NoPers > OldPeriodNo Then
                MonthNoOverridePP = NoPers - OldPeriodNo
            Else
                MonthNoOverridePP = "1"
            End If
        End Get
    End Property

    'UK Dependent Function
    Public Function CalcTaxWk(sDt As String) As String
        ' A parseable date gives its tax week as text; anything else gives an empty string rather
        ' than an error.
        If IsDate(sDt) Then
            Return CalcTaxWk(CDate(sDt))
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Numbers weeks the same way as CalcWeekNo with P = 1: whole days since 6 April divided by 7,
    ''' plus 1. So offsets 0–6 are week 1 and the last day of the year reaches week 53.
    ''' </summary>
    Public Function CalcTaxWk(Dt As Date) As UShort
        Dim StartDate As Date = New Date(Dt.Year, 4, 6)
        If StartDate > Dt Then StartDate = StartDate.AddYears(-1)
        CalcTaxWk = CUShort(DateDiff(DateInterval.Day, StartDate, Dt)) \ 7 + 1
    End Function
    ''' <summary>
    ''' Money as text with two decimals, e.g. 7.5 gives "7.50"; text is read through CDecS.
    ''' </summary>
    Public Function FormatCS(D As Decimal) As String
        Return Format(D, "0.00")
    End Function
    Public Function FormatCS(D As String) As String
        Return Format(CDecS(D), "0.00")
    End Function
    ''' <summary>
    ''' Up to four decimals without trailing zeros: 1.25000 gives "1.25", 5 gives "5". Blank stays blank.
    ''' </summary>
    Public Function FormatCP(D As Decimal) As String
        ' The custom format rounds to at most four decimals and drops trailing zeros. The next
        ' line removes a trailing "." if the formatted text ends with one.
        Dim R As String = Format(D, "0.####")
        If R.EndsWith(".") Then R = Mid(R, 1, R.Length - 1)
        Return R
    End Function
    Public Function FormatCP(D As String) As String
        ' The blank check comes first so empty text never reaches CDecS.
        If D = "" Then Return ""
        Return FormatCP(CDecS(D))
    End Function
    ''' <summary>
    ''' A date as the database stores it, yyyy-MM-dd; blank or unreadable text gives "".
    ''' </summary>
    Public Function toDBDt(D As Date) As String
        ' Same yyyy-MM-dd layout as the dates passed to GetTCData earlier in this module.
        Return Format(D, "yyyy-MM-dd")
    End Function
    Public Function toDBDt(D As String) As String
        ' OrElse skips IsDate for empty text. Both empty and unreadable text return "" instead of
        ' letting CDate throw.
        If D = "" OrElse Not IsDate(D) Then Return ""
        Return toDBDt(CDate(D))
    End Function
End Module
