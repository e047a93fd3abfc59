Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives the settings dialog opened by axConfigureType, finding its controls by name, editing them
''' and pressing OK or Cancel. A second Initialized() object then reads back what the Calculations
''' table holds. Translation is checked through axGetTranslateTextArray and axSetTranslation.
''' </summary>
Public Class DialogTests
    Private Shared Function Find(Of T As Control)(ByVal calc As DTCalc.DTCalc, ByVal name As String) As T
        ' Searches all nested controls. A name no control has throws IndexOutOfRangeException, and
        ' a control of another type throws InvalidCastException.
        Return DirectCast(calc.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub OkSavesEntriesInDegreesFahrenheitAsCelsius()
        Dim calc = Initialized(fresh:=True)
        calc.axConfigureType(0, "°F", True)
        ' The default 121.1 °C shows as 121.1 × 1.8 + 32 = 249.98 °F.
        Assert.Equal("249.98", Find(Of TextBox)(calc, "txtL_TX").Text)
        Find(Of TextBox)(calc, "txtL_TX").Text = "250"
        Find(Of TextBox)(calc, "txtL_Z").Text = "18"
        Find(Of TextBox)(calc, "txtL_Thresh").Text = "212"
        Find(Of RadioButton)(calc, "rbL_TimeBaseSec").Checked = True
        Find(Of Button)(calc, "ButAccept").PerformClick()
        Assert.False(calc.Visible)

        Dim saved = Initialized().CalcTypes(0).sngValSettings
        ' Entries are stored in Celsius: (250 − 32) / 1.8 = 121.11, while Z is a difference with
        ' no offset, so 18 / 1.8 = 10. The threshold 212 becomes 100, and the seconds button
        ' stores 1.
        Assert.Equal(121.11!, saved(0), 2)
        Assert.Equal(10.0!, saved(1), 3)
        Assert.Equal(100.0!, saved(2), 3)
        Assert.Equal(1.0!, saved(3))
        calc.Dispose()
    End Sub

    <Fact>
    Public Sub CancelSavesNothing()
        Dim calc = Initialized(fresh:=True)
        calc.axConfigureType(8, "°C", False)
        Find(Of TextBox)(calc, "txtTSetpoint").Text = "134"
        Find(Of Button)(calc, "butCancel").PerformClick()
        Assert.False(calc.Visible)
        Assert.Equal(121.1!, Initialized().CalcTypes(8).sngRefVal, 3)
        calc.Dispose()
    End Sub

    <Fact>
    Public Sub DewPointSummaryFlagIsKept()
        Dim calc = Initialized(fresh:=True)
        calc.axConfigureType(6, "°C", False)
        Find(Of CheckBox)(calc, "chkDewPointIncludeInSummary").Checked = True
        Find(Of Button)(calc, "ButAccept").PerformClick()
        calc.axConfigureType(6, "°C", False)
        Assert.True(Find(Of CheckBox)(calc, "chkDewPointIncludeInSummary").Checked)
        Assert.True(Initialized().CalcTypes(6).blnSummaryIsValid)
        calc.Dispose()
    End Sub

    <Fact>
    Public Sub TranslationReplacesCaptions()
        Dim calc As New DTCalc.DTCalc()
        Dim texts = calc.axGetTranslateTextArray()
        Assert.Equal(18, texts.Length)
        Assert.Equal("OK", texts(0))
        ' A list of 17 texts rather than 18 is ignored, so the caption stays OK.
        calc.axSetTranslation(texts.Take(17).Select(Function(t) "x").ToArray())
        Assert.Equal("OK", Find(Of Button)(calc, "ButAccept").Text)
        texts(0) = "Annehmen"
        texts(7) = "Zusammenfassung"
        calc.axSetTranslation(texts)
        Assert.Equal("Annehmen", Find(Of Button)(calc, "ButAccept").Text)
        Assert.Equal("Zusammenfassung", Find(Of CheckBox)(calc, "chkTSetpointSummary").Text)
        ' The array returned afterwards still holds the default texts, not the applied ones.
        Assert.Equal("OK", calc.axGetTranslateTextArray()(0))
    End Sub
End Class
