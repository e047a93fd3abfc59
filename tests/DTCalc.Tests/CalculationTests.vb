Imports Xunit

''' <summary>
''' Checks axExecuteCalc for calculation types 0 to 15 and for types outside that range. Most tests
''' start from Initialized(fresh:=True), which empties the Calculations table so each type runs on
''' its default settings, and fill the inputs through Readings, one row per minute. Each case runs
''' one type and compares the return code, FinalValue, the per-row sngOutVal and the minimum,
''' maximum and average with fixed expected values.
''' </summary>
Public Class CalculationTests
    Private ReadOnly NaN As Single = Single.NaN

    <Fact>
    Public Sub LethalityOfEachTypeOnItsDefaults()
        Dim calc = Initialized(fresh:=True)
        ' One minute at Tx + Z gives 10 for the minute-based types, and Ao counts seconds.
        Dim hot = {131.1!, 70.0!, 81.1!, 90.0!, 145.0!}
        ' 60 seconds at 10 each give the 600 expected for Ao.
        Dim expected = {10.0!, 10.0!, 10.0!, 600.0!, 10.0!}
        Dim units = {"Fo", "Pu", "CV", "Ao", "FH"}
        For calcType As Integer = 0 To 4
            ' The row at 20 adds less than the two-decimal precision, so each result comes from
            ' the minute ending at the hot row.
            Readings(calc, {20.0!, hot(calcType)})
            Assert.Equal(0, calc.axExecuteCalc(calcType))
            Assert.Equal(expected(calcType), calc.FinalValue, 2)
            Assert.Equal(units(calcType), calc.strUnitOfMeasure)
        Next
        ' A calculation that fails on its input, here no readings, says so.
        Readings(calc, {})
        ' With no readings, types 0 and 14 both return 1 instead of 0.
        Assert.Equal(1, calc.axExecuteCalc(0))
        Assert.Equal(1, calc.axExecuteCalc(14))
    End Sub

    <Fact>
    Public Sub FoIsCumulativeWithStatistics()
        Dim calc = Initialized(fresh:=True)
        Readings(calc, {100.0!, 121.1!, NaN, 131.1!, 111.1!})
        Assert.Equal(0, calc.axExecuteCalc(0))
        ' The NaN row is folded into the next interval: two minutes at 131.1.
        Assert.Equal(21.1!, calc.FinalValue, 3)
        ' The first row is 0, 121.1 adds 1 for its minute and the NaN row adds nothing. 131.1 then
        ' adds 10 for each of the two minutes since 121.1, and 111.1 adds 0.1, giving 0, 1, 1, 21
        ' and 21.1.
        Assert.Equal({0.0!, 1.0!, 1.0!, 21.0!, 21.1!}, calc.sngOutVal.Select(Function(v) CSng(Math.Round(v, 3))))
        Assert.Equal(100.0!, calc.sngValMinimum)
        Assert.Equal(calc.dtDate(0), calc.dtMinimumAt)
        Assert.Equal(131.1!, calc.sngValMaximum)
        Assert.Equal(calc.dtDate(3), calc.dtMaximumAt)
        ' The average skips the NaN row: (100 + 121.1 + 131.1 + 111.1) / 4 = 115.825.
        Assert.Equal(115.825!, calc.sngValAverage, 3)
    End Sub

    <Fact>
    Public Sub LethalityTrapezoidalAndAbortFlag()
        Dim calc = Initialized(fresh:=True)
        calc.CalcTypes(0).sngValSettings(5) = 1
        Readings(calc, {100.0!, 121.1!, 131.1!, 111.1!})
        calc.axExecuteCalc(0)
        ' With setting 5 at 1 the four readings give 11.55, not the 1 + 10 + 0.1 = 11.1 that one
        ' minute per row at its end temperature adds up to.
        Assert.Equal(11.55!, calc.FinalValue, 3)

        calc.CalcTypes(0).sngValSettings(5) = 0
        ' Setting 5 is put back to 0 because calc keeps it for this run. A -1 in the second values
        ' at row 2 sets that row's total to 0, so only the last minute at 111.1 (0.1) remains.
        Readings(calc, {100.0!, 121.1!, 131.1!, 111.1!}, {0, 0, -1, 0})
        calc.axExecuteCalc(0)
        Assert.Equal(0.0!, calc.sngOutVal(2))
        Assert.Equal(0.1!, calc.FinalValue, 3)
    End Sub

    <Fact>
    Public Sub LethalityUpdateAddsOneInterval()
        Dim calc = Initialized(fresh:=True)
        Readings(calc, {100.0!, 121.1!})
        calc.axExecuteCalc(0)
        ' Starting from 5, a 60-second interval at 131.1 adds 10, giving 15, while at 90 the
        ' running 5 comes back unchanged.
        Assert.Equal(15.0!, calc.LethalityUpdate(131.1!, 5.0!, 60), 3)
        Assert.Equal(5.0!, calc.LethalityUpdate(90.0!, 5.0!, 60))
    End Sub

    <Fact>
    Public Sub MeanKineticTemperatureNeedsTwoRows()
        Dim calc = Initialized(fresh:=True)
        Readings(calc, {20.0!, 30.0!})
        Assert.Equal(0, calc.axExecuteCalc(5))
        Assert.Equal(26.259!, calc.FinalValue, 2)
        Readings(calc, {20.0!, NaN})
        ' With only one valid row the type returns 1 and the average stays NaN, not 20.
        Assert.Equal(1, calc.axExecuteCalc(5))
        Assert.True(Single.IsNaN(calc.sngValAverage))
    End Sub

    <Fact>
    Public Sub DewPointFromTemperatureAndHumidity()
        Dim calc = Initialized(fresh:=True)
        Readings(calc, {20.0!, 20.0!, NaN}, {50.0!, 0.0!, 50.0!})
        Assert.Equal(0, calc.axExecuteCalc(6))
        Assert.Equal(9.2535!, calc.sngOutVal(0), 2)
        ' Zero humidity and a NaN temperature both give -100.
        Assert.Equal(-100.0!, calc.sngOutVal(1))
        Assert.Equal(-100.0!, calc.sngOutVal(2))
    End Sub

    <Fact>
    Public Sub SteamTablesAndSaturation()
        Dim calc = Initialized(fresh:=True)
        Readings(calc, {14.696!, 0.5!})
        Assert.Equal(0, calc.axExecuteCalc(7))
        ' 14.696 gives 99.97. FinalValue is the last row's output.
        Assert.Equal(99.97!, calc.sngOutVal(0), 2)
        Assert.Equal(calc.sngOutVal(1), calc.FinalValue)

        Readings(calc, {121.0!, 20.0!, 50.0!})
        Assert.Equal(0, calc.axExecuteCalc(12))
        Assert.Equal(29.723!, calc.sngOutVal(0), 2)
        Assert.Equal(calc.sngOutVal(2), calc.sngOutVal(1))

        Readings(calc, {27.0!, 27.0!, 35.0!}, references:={121.0!, 80.0!, 121.0!})
        Assert.Equal(0, calc.axExecuteCalc(13))
        Assert.Equal(90.84!, calc.sngOutVal(0), 1)
        ' Only the row whose reference is 80 gives NaN.
        Assert.True(Single.IsNaN(calc.sngOutVal(1)))
        Assert.Equal(110.0!, calc.sngOutVal(2))
    End Sub

    <Fact>
    Public Sub DifferencesAgainstReferenceSetpointAndAtmosphere()
        Dim calc = Initialized(fresh:=True)
        Readings(calc, {121.5!, NaN, 120.0!}, references:={121.1!, 121.0!, NaN})
        For Each calcType In {9, 10}
            Assert.Equal(0, calc.axExecuteCalc(calcType))
            ' 121.5 − 121.1 = 0.4. A NaN value or a NaN reference gives NaN for that row.
            Assert.Equal(0.4!, calc.sngOutVal(0), 3)
            Assert.True(Single.IsNaN(calc.sngOutVal(1)) AndAlso Single.IsNaN(calc.sngOutVal(2)))
        Next
        ' Statistics skip the NaN row.
        Assert.Equal(120.75!, calc.sngValAverage, 3)
        ' The minimum is row 2 (120.0), since the NaN row 1 is skipped.
        Assert.Equal(calc.dtDate(2), calc.dtMinimumAt)

        Readings(calc, {122.0!})
        calc.axExecuteCalc(8)
        ' 122 gives 0.9, a difference of 121.1; 29.69 gives 15.0, a difference of 14.69.
        Assert.Equal(0.9!, calc.sngOutVal(0), 3)
        Readings(calc, {29.69!})
        calc.axExecuteCalc(11)
        Assert.Equal(15.0!, calc.sngOutVal(0), 3)
    End Sub

    <Fact>
    Public Sub ConveyorSpeedUsesTheTypeAsked()
        Dim calc = Initialized(fresh:=True)
        calc.CalcTypes(14).sngValSettings(0) = 80
        Readings(calc, {1, 1, 1})
        ' Only type 14's setting 0 was changed, so type 15 keeps its own result of 25.
        Assert.Equal(0, calc.axExecuteCalc(15))
        Assert.Equal(25.0!, calc.FinalValue, 3)
        Assert.Equal(0, calc.axExecuteCalc(14))
        Assert.Equal(40.0!, calc.FinalValue, 3)
        calc.CalcTypes(14).sngValSettings(2) = 1
        calc.axExecuteCalc(14)
        ' Setting 2 at 1 turns 40 into 0.667, that is 40 / 60.
        Assert.Equal(0.667!, calc.FinalValue, 3)
    End Sub

    <Fact>
    Public Sub TypeOutsideRangeOnlyTakesStatistics()
        Dim calc = Initialized(fresh:=True)
        Readings(calc, {10.0!, NaN, 20.0!})
        calc.FinalValue = 7
        Assert.Equal(0, calc.axExecuteCalc(16))
        ' A type outside 0 to 15 returns 0 and leaves FinalValue at 7, but still computes
        ' statistics: (10 + 20) / 2 = 15.
        Assert.Equal(7.0!, calc.FinalValue)
        Assert.Equal(15.0!, calc.sngValAverage)
        Readings(calc, {NaN, NaN})
        Assert.Equal(0, calc.axExecuteCalc(-1))
        Assert.True(Single.IsNaN(calc.sngValAverage) AndAlso Single.IsNaN(calc.sngValMinimum) AndAlso Single.IsNaN(calc.sngValMaximum))
        ' With no valid row, dtMaximumAt holds a fixed date rather than a reading's time.
        Assert.Equal(#1/1/2006#, calc.dtMaximumAt)
    End Sub

    <Fact>
    Public Sub CSingleIgnoresRegionalSettings()
        Dim calc As New DTCalc.DTCalc()
        Assert.Equal(1.5!, calc.CSingle("1,5"))
        ' A comma is the decimal mark and a dot before it is a thousands separator; reading stops
        ' at the first non-numeric character, and blank or Nothing gives 0.
        Assert.Equal(1234.5!, calc.CSingle("1.234,5"))
        Assert.Equal(12.0!, calc.CSingle("12abc"))
        Assert.Equal(0.0!, calc.CSingle(" "))
        Assert.Equal(0.0!, calc.CSingle(Nothing))
    End Sub
End Class
