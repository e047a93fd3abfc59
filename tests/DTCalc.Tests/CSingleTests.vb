Imports Xunit

Public Class CSingleTests
    <Fact>
    Public Sub ParsesIgnoringRegionalSettings()
        Dim calc As New DTCalc.DTCalc()
        Assert.Equal(1.5!, calc.CSingle("1,5"))
        Assert.Equal(1234.5!, calc.CSingle("1.234,5"))
        Assert.Equal(12.0!, calc.CSingle("12abc"))
        Assert.Equal(0.0!, calc.CSingle(""))
        Assert.Equal(0.0!, calc.CSingle(Nothing))
    End Sub
End Class
