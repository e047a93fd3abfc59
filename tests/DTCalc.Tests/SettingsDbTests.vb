Imports Xunit

''' <summary>
''' Checks that the first initialization fills the Calculations table with sixteen default rows, and
''' that a later initialization builds its calculation objects from the stored pipe-separated
''' values, including the enabled flag written by EnableCalc.
''' </summary>
Public Class SettingsDbTests
    <Fact>
    Public Sub InitializeInsertsDefaultsThenReadsBackWhatIsSaved()
        Initialized(fresh:=True)
        Assert.Equal(16, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM Calculations")))
        Assert.Equal("121.1|10|100|60|0|0", Scalar("SELECT Settings FROM Calculations WHERE CalcType = 0"))
        Assert.Equal("14.69||1", Scalar("SELECT Control FROM Calculations WHERE CalcType = 11"))

        ' Editing row 0 directly shows that re-initializing reads the stored values instead of
        ' restoring defaults, and the unchanged count of 16 shows that no rows are duplicated.
        Scalar("UPDATE Calculations SET Settings = '115|12|90|1|0|1', Units = 'F115', Control = '0|Run A|1' WHERE CalcType = 0")
        Dim calc = Initialized()
        Assert.Equal(16, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM Calculations")))
        Assert.Equal({115.0!, 12.0!, 90.0!, 1.0!, 0.0!, 1.0!}, calc.CalcTypes(0).sngValSettings.Take(6))
        Assert.Equal("F115", calc.CalcTypes(0).strUnits)
        Assert.Equal("Run A", calc.CalcTypes(0).strReportComment)
        Assert.True(calc.CalcTypes(0).blnShowOutputCols)
    End Sub

    <Fact>
    Public Sub EnableCalcPersists()
        Dim calc = Initialized(fresh:=True)
        calc.EnableCalc(9, True)
        Assert.True(CBool(Scalar("SELECT IsEnabled FROM Calculations WHERE CalcType = 9")))
        Assert.True(Initialized().CalcTypes(9).blnIsEnabled)
        ' Row 8 is untouched, so it stays disabled, which shows EnableCalc changes only the
        ' requested type.
        Assert.False(Initialized().CalcTypes(8).blnIsEnabled)
    End Sub
End Class
