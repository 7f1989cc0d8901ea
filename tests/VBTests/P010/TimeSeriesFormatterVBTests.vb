Imports Brilavel.SmartSite.LibLayout
Imports Xunit

Namespace P010
    ' The line graph's CSV log formats its values through TimeSeriesFormatterVB (ControlGraphicGraph).
    Public Class TimeSeriesFormatterVBTests
        <Fact>
        Public Sub CsvFormattersScaleToTheSubUnitAndUseTheirDecimalMark()
            Dim period = TimeSeriesFormatterVB.CsvDecimalPeriod
            Dim comma = TimeSeriesFormatterVB.CsvDecimalComma
            ' The G-6m specifier turns 0.012345 into 12.345, three decimal places up; the two
            ' providers differ only in the decimal mark they emit.
            Assert.Equal("12.345", String.Format(period, "{0:G-6m}", 0.012345))
            Assert.Equal("12,345", String.Format(comma, "{0:G-6m}", 0.012345))
            ' G0 rounds the midpoint 12.5 away from zero to 13 rather than to the even 12.
            Assert.Equal("13", String.Format(period, "{0:G0}", 12.5))
            ' A non-numeric argument makes formatting throw instead of printing the text.
            Assert.Throws(Of ArgumentException)(Function() String.Format(period, "{0:G0}", "text"))
        End Sub
    End Class
End Namespace
