Public Class ValidationTests

    <Fact>
    Public Sub ASortCodeIsSixDigitsWithoutDashes()
        Assert.True(RTIPayroll.Validation.ValidSortCode("123456"))
        Assert.False(RTIPayroll.Validation.ValidSortCode("12-34-56"))
        Assert.False(RTIPayroll.Validation.ValidSortCode("12345"))
        Assert.False(RTIPayroll.Validation.ValidSortCode("1234567"))
        Assert.False(RTIPayroll.Validation.ValidSortCode(""))
    End Sub
End Class
