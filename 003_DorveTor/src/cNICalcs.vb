''' <summary>
''' Class 1 NI and loan recoveries for one payment from the NI and student loan rates in the rates
''' file. Thresholds are stored as annual figures and scaled to the pay period, or pro-rated over TW2
''' weeks when ProRata is set (a director appointed in the year).
''' </summary>
Partial Public Class CNICalcs
    Public Function InitXML(ByVal P As String) As Boolean
        Return LoadData(P)
    End Function

    Public Property TW2 As Short
        Get
            Return WeeksInPeriod
        End Get
        Set(value As Short)
            WeeksInPeriod = value
        End Set
    End Property

    ''' <summary>
    ''' Weeks (W) or months (M) a period covers and how many of them: weekly thresholds are the annual
    ''' figure over 52 rounded to the pound, monthly over 12; irregular pay counts in weeks.
    ''' </summary>
    Private Shared Sub PeriodUnits(ByVal Period As String, ByRef Unit As String, ByRef Count As Integer)
        Select Case UCase(Trim(Period))
            Case "W1", "W", "WEEKLY", "IR", "IRREGULAR", "IO", "ONE-OFF" : Unit = "W" : Count = 1
            Case "W2", "TW", "TWO WEEKLY", "FORTNIGHTLY" : Unit = "W" : Count = 2
            Case "W4", "FW", "FOUR WEEKLY" : Unit = "W" : Count = 4
            Case "M1", "M", "MONTHLY" : Unit = "M" : Count = 1
            Case "M3", "Q", "THREE MONTHLY", "QUARTERLY" : Unit = "M" : Count = 3
            Case "M6", "S", "SIX MONTHLY" : Unit = "M" : Count = 6
            Case Else : Unit = "A" : Count = 1
        End Select
    End Sub

    Private Function PeriodBand(ByVal Annual As Decimal, ByVal Period As String, ByVal PC As Integer) As Decimal
        If ProRata Then Return Annual
        Dim Unit As String = "", Count As Integer
        PeriodUnits(Period, Unit, Count)
        If PC < 1 Then PC = 1
        Select Case Unit
            Case "W" : Return Math.Round(Annual / 52, MidpointRounding.AwayFromZero) * Count * PC
            Case "M" : Return Math.Round(Annual / 12, MidpointRounding.AwayFromZero) * Count * PC
            Case Else : Return Annual
        End Select
    End Function

    ''' <summary>
    ''' To the nearest penny, an exact half penny going down.
    ''' </summary>
    Private Shared Function RoundNI(ByVal V As Decimal) As Decimal
        Return Math.Ceiling(V * 100 - 0.5D) / 100
    End Function

    Private Shared Function Slice(ByVal G As Decimal, ByVal Lo As Decimal, ByVal Hi As Decimal) As Decimal
        Return Math.Max(0, Math.Min(G, Hi) - Lo)
    End Function

    ''' <summary>
    ''' Earnings in each band for this period and the employee's and employer's contributions on
    ''' Gross for letter Ltr. The letter's rates BandA to BandE apply to earnings up to ST, ST to PT,
    ''' PT to FUST, FUST to UEL and over UEL. Nothing is reported at or above the LEL unless Gross
    ''' reaches it; UEL returns the earnings from PT to UEL.
    ''' </summary>
    Public Sub NICalcs(ByVal Dt As Date, ByVal Gross As Decimal, ByVal Ltr As String, ByVal Period As String,
                       ByRef LEL As Decimal, ByRef LELtoST As Decimal, ByRef LELtoPT As Decimal, ByRef UEL As Decimal,
                       ByRef PTtoFUST As Decimal, ByRef FUSTtoUEL As Decimal, ByRef OverUEL As Decimal,
                       ByRef EmrConts As Decimal, ByRef EmeConts As Decimal, ByVal PC As Integer, ByVal IsDirCum As Boolean,
                       ByRef ST As Decimal, ByRef STtoLEL As Decimal)
        If Not HasNIRates(Dt) Then NoXMLErr(CalcSource.NationalInsurance)
        Dim tLEL As Decimal = PeriodBand(BandLEL(Dt), Period, PC)
        Dim tST As Decimal = PeriodBand(BandST(Dt), Period, PC)
        Dim tPT As Decimal = PeriodBand(BandPT(Dt, IsDirCum), Period, PC)
        Dim tFUST As Decimal = PeriodBand(BandFUST(Dt), Period, PC)
        Dim tUEL As Decimal = PeriodBand(BandUEL(Dt), Period, PC)
        Dim G As Decimal = Gross
        Dim AtLEL As Boolean = G >= tLEL

        LEL = If(AtLEL, tLEL, 0)
        LELtoST = If(AtLEL, Slice(G, tLEL, tST), 0)
        LELtoPT = If(AtLEL, Slice(G, tLEL, tPT), 0)
        ST = If(G >= tST, tST, 0)
        STtoLEL = Slice(G, tST, tLEL)
        UEL = Slice(G, tPT, tUEL)
        PTtoFUST = Slice(G, tPT, tFUST)
        FUSTtoUEL = Slice(G, tFUST, tUEL)
        OverUEL = Slice(G, tUEL, Decimal.MaxValue)

        Dim Seg() As Decimal = {Slice(G, 0, tST), Slice(G, tST, tPT), Slice(G, tPT, tFUST), FUSTtoUEL, OverUEL}
        EmeConts = RoundNI((Seg(0) * emeBandA(Dt, Ltr, IsDirCum) + Seg(1) * emeBandB(Dt, Ltr, IsDirCum) + Seg(2) * emeBandC(Dt, Ltr, IsDirCum) _
                            + Seg(3) * emeBandD(Dt, Ltr, IsDirCum) + Seg(4) * emeBandE(Dt, Ltr, IsDirCum)) / 100)
        EmrConts = RoundNI((Seg(0) * emrBandA(Dt, Ltr) + Seg(1) * emrBandB(Dt, Ltr) + Seg(2) * emrBandC(Dt, Ltr) _
                            + Seg(3) * emrBandD(Dt, Ltr) + Seg(4) * emrBandE(Dt, Ltr)) / 100)
    End Sub

    ''' <summary>
    ''' Earlier gross of the year reworked on the annual thresholds for the letter now in force
    ''' (after a deferment letter J or L): the band figures and contributions are replaced.
    ''' </summary>
    Public Sub NICalcsPostDeferment(ByVal Dt As Date, ByVal Gross As Decimal, ByVal Ltr As String,
                                    ByRef LEL As Decimal, ByRef LELtoPT As Decimal, ByRef STtoPT As Decimal, ByRef UEL As Decimal,
                                    ByRef PTtoFUST As Decimal, ByRef FUSTtoUEL As Decimal, ByRef OverUEL As Decimal,
                                    ByRef EmrConts As Decimal, ByRef EmeConts As Decimal, ByVal IsDirCum As Boolean,
                                    ByRef ST As Decimal, ByRef STtoLEL As Decimal)
        Dim LELtoST As Decimal
        NICalcs(Dt, Gross, Ltr, "Annually", LEL, LELtoST, LELtoPT, UEL, PTtoFUST, FUSTtoUEL, OverUEL, EmrConts, EmeConts, 1, IsDirCum, ST, STtoLEL)
        STtoPT = Slice(Gross, PeriodBand(BandST(Dt), "Annually", 1), PeriodBand(BandPT(Dt, IsDirCum), "Annually", 1))
    End Sub

    ''' <summary>
    ''' Student loan (plan 1, 2 or 4) or, with PlanType "PGL", postgraduate loan recovery on Amount:
    ''' the rate on pay above the annual threshold divided over the period, rounded down to whole
    ''' pounds.
    ''' </summary>
    Public Function SLCalcs(ByVal Dt As Date, ByVal Amount As Decimal, ByVal Period As String, ByVal PC As Integer, ByVal PlanType As String) As Decimal
        If Not HasSLRates(Dt) Then NoXMLErr(CalcSource.StudentLoan)
        Dim Band, Rate As Decimal
        If PlanType = "PGL" Then
            Band = PGLBand(Dt) : Rate = PGLRate(Dt)
        Else
            Band = SLBand(Dt, PlanType) : Rate = SLRate(Dt, PlanType)
        End If
        Dim Unit As String = "", Count As Integer
        PeriodUnits(Period, Unit, Count)
        If PC < 1 Then PC = 1
        Select Case Unit
            Case "W" : Band = Band / 52 * Count * PC
            Case "M" : Band = Band / 12 * Count * PC
        End Select
        Band = Math.Truncate(Band * 100) / 100
        If Amount <= Band Then Return 0
        Return Math.Truncate((Amount - Band) * Rate / 100)
    End Function
End Class
