Imports SolveTo

Public Class PayPeriodTests
    ' The pay run numbers each payment by tax month or week from 6 April.
    <Fact>
    Public Sub TaxMonthAndWeekCountFromTheSixthOfApril()
        Assert.Equal(1, GlobalProcs.CalcMonthNo(#5/5/2026#, 1))
        Assert.Equal(2, GlobalProcs.CalcMonthNo(#5/6/2026#, 1))
        Assert.Equal(10, GlobalProcs.CalcMonthNo(#1/6/2027#, 1))
        Assert.Equal(6, GlobalProcs.CalcMonthNo(#7/6/2026#, 3))
        Assert.Equal(1, GlobalProcs.CalcWeekNo(#4/12/2026#, 1))
        Assert.Equal(2, GlobalProcs.CalcWeekNo(#4/13/2026#, 1))
        Assert.Equal(12, GlobalProcs.CalcPerNoOld("MA", #7/1/2026#))
    End Sub
End Class
