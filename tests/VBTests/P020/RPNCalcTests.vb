Imports Brilavel.SmartSite.LibRPN
Imports Xunit

Namespace P020
    ' A calculation module (002 ClassVirtualCalcModule) holds an RPNCalc and computes its channels from other members.
    Public Class RPNCalcTests
        <Fact>
        Public Sub ComputesChannelsAndRefusesMalformedExpressions()
            Dim calc As New RPNCalc
            Dim values As New Dictionary(Of String, Double) From {{"CH1", 3.0}, {"CH2", 5.0}}
            Dim result As Double

            ' Channel names match regardless of case. The trace is 3 5 + gives 8, then 2 / gives
            ' 4, then 1.5 * gives 6.
            Assert.True(calc.Calc("CH1 ch2 + 2 / 1.5 *", values, result))
            Assert.Equal(6.0, result)
            ' The trace is 3 NEG ABS gives 3, then 2 ^ gives 9, and 1E1 is read as 10, so 9 - 10
            ' gives -1.
            Assert.True(calc.Calc("CH1 NEG ABS 2 ^ 1E1 -", values, result))
            Assert.Equal(-1.0, result)

            ' Each of these fails for its own reason: too few operands, two values left over, no
            ' tokens, or a channel missing from the dictionary.
            Assert.False(calc.Calc("CH1 +", values, result))
            Assert.False(calc.Calc("CH1 CH2", values, result))
            Assert.False(calc.Calc("", values, result))
            Assert.False(calc.Calc("CH1 CH3 *", values, result))
            ' The failed calls leave the result at 0.0, not at the earlier -1.
            Assert.Equal(0.0, result)
        End Sub
    End Class
End Namespace
