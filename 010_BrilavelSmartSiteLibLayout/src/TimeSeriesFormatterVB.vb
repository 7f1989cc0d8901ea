' Formats Double and Single values as text for time-series output through the .NET custom-format
' mechanism. Passing one of the three shared instances as the provider makes String.Format route a
' format such as "G-3m" or "E3" to Format. Format parses the mode letter, an integer and an
' optional SI sub unit, then GetFormattedValue scales the value by the sub unit. It then prints
' either fixed-point text rounded to a power of ten or engineering notation whose exponent is a
' multiple of three. Each instance holds a culture and a matching exponent regex, set once by the
' private constructor.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Public Class TimeSeriesFormatterVB
    Implements System.IFormatProvider, System.ICustomFormatter

#Region ";単位系"
    ''' <summary>
    ''' Factor multiplied into the value so it reads in the chosen sub unit, e.g. 0.0125 with "m"
    ''' becomes 12.5; the keys are exactly the characters the format regex accepts, plus the empty
    ''' string for no sub unit.
    ''' </summary>
    Private ReadOnly subUnitMagunitude As New Dictionary(Of String, Double) From {
            {"T", 1.0E-12},          ' T
            {"G", 1.0E-9},         ' G
            {"M", 1.0E-6},         ' M
            {"k", 0.001},          ' k
        {String.Empty, 1.0R},      ' 無し，V等
            {"m", 1000.0R},        ' m
            {"u", 1000000.0R},     ' u
            {"μ", 1000000.0R},     ' μ
            {"n", 1.0E+9},         ' n
            {"p", 1.0E+12},        ' p
            {"f", 1.0E+15}        ' f
            }

    ''' <summary>
    ''' Power-of-ten shift added to the resolution in G mode, equal to log10 of the matching factor
    ''' above, so a resolution given in base units becomes a digit count in the sub unit.
    ''' </summary>
    Private ReadOnly subUnitDigit As New Dictionary(Of String, Int32) From {
            {"T", -12},          ' T
            {"G", -9},         ' G
            {"M", -6},         ' M
            {"k", -3},         ' k
        {String.Empty, 0},     ' 無し，V等
            {"m", +3},         ' m
            {"u", +6},         ' u
            {"μ", +6},         ' μ
            {"n", +9},         ' n
            {"p", +12},        ' p
            {"f", +15}        ' f
            }
#End Region

#Region ";Formatter種類"
    ''' <summary>
    '''ほかのPJと合わせて
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum FormatterType
        _Default = 0
        CsvDecimalPeriod
        ''' <summary>
        ''' Only this value changes the culture and pattern; the other two keep the invariant
        ''' culture with a period.
        ''' </summary>
        CsvDecimalComma
    End Enum

#End Region

#Region "Property"
#Region ";protected property"
    Private _CultureInformation As CultureInfo = CultureInfo.InvariantCulture
    Public Property CultureInformation As CultureInfo
        Private Set(ByVal value As CultureInfo)
            _CultureInformation = value
        End Set
        Get
            Return _CultureInformation
        End Get
    End Property
    ''' <summary>
    ''' Group 1 captures the signed mantissa and group 2 the signed exponent of text produced by the
    ''' "E12" format.
    ''' </summary>
    Private _ExpPatternStr As String = "^([+-]*[0-9]+[.]*[0-9]*)[Ee]([+-][0-9]+)"
    Public Property ExpPatternStr As String
        Private Set(ByVal value As String)
            _ExpPatternStr = value
        End Set
        Get
            Return _ExpPatternStr
        End Get
    End Property
#End Region

#End Region

#Region ";コンストラクタ"
    ''' <summary>
    ''' Private, so the three shared instances at the end are the only formatters.
    ''' </summary>
    Private Sub New(Optional ByVal format As TimeSeriesFormatterVB.FormatterType = FormatterType._Default)
        Me.CultureInformation = CultureInfo.InvariantCulture
        Me.ExpPatternStr = "^([+-]*[0-9]+[.]*[0-9]*)[Ee]([+-][0-9]+)"

        If format = FormatterType.CsvDecimalComma Then
            '小数点区切りがカンマであるカルチャ情報取得
            Me.CultureInformation = New CultureInfo(String.Empty)
            ' New CultureInfo(String.Empty) gives a writable invariant culture;
            ' CultureInfo.InvariantCulture itself is read-only and would reject this assignment.
            Me.CultureInformation.NumberFormat.NumberDecimalSeparator = ","
            ' "E12" output in this culture uses a comma, so the mantissa pattern must accept one.
            Me.ExpPatternStr = "^([+-]*[0-9]+[,]*[0-9]*)[Ee]([+-][0-9]+)"
        End If

    End Sub
#End Region

    Public Function GetFormat(ByVal formatType As System.Type) As Object Implements System.IFormatProvider.GetFormat
        If formatType Is GetType(System.ICustomFormatter) Then Return Me
        Return Nothing
    End Function

    Public Function Format(ByVal _format As String, ByVal _arg As Object, _formatProvider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
        ' Works only when called with this same instance as the provider; any other provider
        ' yields an empty string.
        If Not Me.Equals(_formatProvider) Then Return String.Empty
        Dim rtnTxt As String = String.Empty

        Dim value As Double = Double.NaN
        ' Single is widened to Double; any other type, including Nothing, throws.
        If TypeOf _arg Is Double Then
            value = CDbl(_arg)
        ElseIf TypeOf _arg Is Single Then
            value = CSng(_arg)
        Else
            Throw New ArgumentException("This formatter can be used for double/float only")
        End If

        ' The grammar is mode letter, signed integer, optional one-character sub unit, e.g. "G-3m"
        ' or "E4"; a number too large for Int32 makes the parse below throw.
        Dim regex As Regex = New Regex("^([GE])([-+]?[0-9]+)([TGMkmuμnpf]?)$")
        Dim mat As Match = regex.Match(_format)
        If Not mat.Success Then
            Throw New ArgumentException("Format patern should be <G or E><resolution (numeric number)><sub unit>.")
        End If

        Dim geType As String = mat.Groups(1).ToString
        Dim resolution As Int32 = Int32.Parse(mat.Groups(2).ToString)
        Dim subUnit As String = mat.Groups(3).ToString

        Return GetFormattedValue(value, subUnit, resolution, geType)
    End Function


    ''' <summary>
    ''' Formatterの種類，設定に応じて数値を文字列に変換する
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="subUnit"></param>
    ''' <param name="resolution"></param>
    ''' <param name="geType">Gの時とEの時</param>
    ''' <returns></returns>
    Private Function GetFormattedValue(ByVal value As Double, ByVal subUnit As String, ByVal resolution As Int32, ByVal geType As String) As String
        ' Scaling happens before either mode, so E mode also shows the value in the sub unit.
        value *= subUnitMagunitude.Item(subUnit)

        If geType = "G" Then
            ' Example "G-4m" on 0.0123456: value becomes 12.3456, resolution -4+3 = -1,
            ' decimalDigit 1, format "0.0", result "12.3".
            resolution += subUnitDigit.Item(subUnit)
            Dim decimalDigit As Int32 = -1 * resolution

            If decimalDigit > 0 Then
                Dim fomatStr As String = Me.GetFormatStr(decimalDigit) ' >1
                Return value.ToString(fomatStr, Me.CultureInformation)
            Else
                ' 0以下
                value = Me.AdjustRound(value, decimalDigit)
                Return value.ToString("F0", Me.CultureInformation)
            End If
        ElseIf geType = "E" Then
            ' In E mode the number is used unchanged as the count of mantissa decimals, not as a
            ' power of ten.
            Return Me.GetExpValue03N(value, resolution)
        Else
            resolution += subUnitDigit.Item(subUnit)
            Dim decimalDigit As Int32 = -1 * resolution

            If decimalDigit > 0 Then
                Dim fomatStr As String = Me.GetFormatStr(decimalDigit) ' >1
                Return value.ToString(fomatStr, Me.CultureInformation)
            Else
                ' 0以下
                value = Me.AdjustRound(value, decimalDigit)
                Return value.ToString("F0", Me.CultureInformation)
            End If
        End If
    End Function

    ''' <summary>
    ''' スターンに合わせて数値をラウンドド
    ''' </summary>
    ''' <param name="dVal"></param>
    ''' <param name="decimalDigit"></param>
    ''' <returns></returns>
    Private Function AdjustRound(ByVal dVal As Double, ByVal decimalDigit As Int32) As Double
        Dim decCoeff As Double = Math.Pow(10, decimalDigit)
        If dVal > 0 Then
            ' Rounds half away from zero at 10^-decimalDigit; e.g. with decimalDigit -3, 12345
            ' becomes Floor(12.345+0.5)/0.001 = 12000.
            Return Math.Floor(dVal * decCoeff + 0.5) / decCoeff
        Else
            Return Math.Ceiling(dVal * decCoeff - 0.5) / decCoeff
        End If
    End Function

    Private Function GetExpValue03N(ByVal dVal As Double, ByVal decimalDigit As Int32) As String
        Dim tmpStr As String = dVal.ToString("E12", Me.CultureInformation)
        Dim regex As Regex = New Regex(Me.ExpPatternStr)
        Dim mat As Match = regex.Match(tmpStr)
        ' Text that the pattern does not match, such as "NaN", is returned as produced by "E12".
        If Not mat.Success Or mat.Groups.Count < 3 Then
            Return tmpStr
        End If

        Dim mantissa As Double = Double.Parse(mat.Groups(1).ToString, NumberStyles.Float, Me.CultureInformation)
        Dim exponent As Int32 = Int32.Parse(mat.Groups(2).ToString, NumberStyles.Number, Me.CultureInformation)

        ' An exponent already a multiple of three, including zero, keeps its mantissa; "+" is
        ' added for non-negative parts since a minus sign is already in the text.
        If exponent Mod 3 = 0 Then
            Dim formatStr As String = Me.GetFormatStr(decimalDigit) ' >1
            Return _
                String.Format("{0}{1}", (If(mantissa >= 0.0R, "+", String.Empty)), mantissa.ToString(formatStr, Me.CultureInformation)) _
                    & "E" _
                    & String.Format("{0}{1}", (If(exponent >= 0, "+", String.Empty)), exponent.ToString("00"))
        Else
            ' VB Mod keeps the dividend's sign, so 4 gives 3 but -4 gives -4-(-1)-3 = -6; the
            ' mantissa then grows by 10^(exponent-expTmp), e.g. 1.5E-04 becomes 150E-06.
            Dim expTmp As Int32 = If(exponent > 0, exponent - (exponent Mod 3), exponent - (exponent Mod 3) - 3)
            mantissa *= Math.Pow(10, exponent - expTmp)

            Dim formatStr As String = Me.GetFormatStr(decimalDigit) ' >1
            Return _
                String.Format("{0}{1}", (If(mantissa >= 0.0R, "+", String.Empty)), mantissa.ToString(formatStr, Me.CultureInformation)) _
                    & "E" _
                    & String.Format("{0}{1}", (If(expTmp >= 0, "+", String.Empty)), expTmp.ToString("00"))
        End If

    End Function

    ''' <summary>
    ''' Builds a custom numeric format with that many fixed decimals, e.g. 3 gives "0.000"; zero or
    ''' less gives "0".
    ''' </summary>
    Private Function GetFormatStr(ByVal decimalDigit As Int32) As String
        Dim strb As New Text.StringBuilder()
        strb.Append("0")
        If decimalDigit <= 0 Then Return strb.ToString

        strb.Append(".")
        For idx As Int32 = 0 To decimalDigit - 1
            strb.Append("0")
        Next

        Return strb.ToString
    End Function

    ''' <summary>
    ''' _Default and CsvDecimalPeriod are built with the same settings and format identically.
    ''' </summary>
    Public Shared ReadOnly _Default As New TimeSeriesFormatterVB(FormatterType._Default)
    Public Shared ReadOnly CsvDecimalPeriod As New TimeSeriesFormatterVB(FormatterType.CsvDecimalPeriod)
    Public Shared ReadOnly CsvDecimalComma As New TimeSeriesFormatterVB(FormatterType.CsvDecimalComma)
End Class
