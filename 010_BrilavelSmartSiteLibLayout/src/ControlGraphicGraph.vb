' Draws a scrolling trend or bar graph of up to nine measurement items into two picture boxes and
' can log each plotted point to a CSV file. MonitorStarted resets state, opens the CSV and draws
' empty axes. UpdateMeasValue is then called once per measurement-module update and waits until
' every watched module has reported. Each complete round either becomes a point at once or is fed
' to CalcValue accumulators that reduce stepNum rounds to one instantaneous, min, max or average
' point. Each new point goes to graphValues and WriteCSVValues, then DrawGraph repaints the plot
' bitmap while SetVerticalAxisDisplay and SetHorizontalAxisDisplay paint scales on the back bitmap
' around it. SetPanelSize and SetGraphSize keep the plot box and the control's outer size
' consistent, and MonitorStopped waits for any background aggregation before closing the CSV.
Imports Brilavel.SmartSite.Lib

Friend Class ControlGraphicGraph

    ''' <summary>
    ''' Re-raised versions of the mouse events of this control and both picture boxes; the handlers
    ''' below rewrite X and Y into this control's client coordinates, so listeners see one
    ''' coordinate space.
    ''' </summary>
    Public Event MouseMove2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseUp2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseDown2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseLeave2(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Font for every scale label and for text-height measurements; SetGraphSize and SetPanelSize
    ''' dispose it and recreate it at 8, 10 or 12 points from graphConfig.TextSize, so measurements
    ''' taken before them use the default size.
    ''' </summary>
    Private GaugeFont As Font = New Font("MS Gothic", 8)
    ''' <summary>
    ''' Cleared by SetGraphSize while it changes Width and Height, so the Resize handler does not
    ''' run SetPanelSize on an intermediate size.
    ''' </summary>
    Private resizeFlag As Boolean = True

    ''' <summary>
    ''' Scale label used when an item has no MeasMember; its length then also serves as the padding
    ''' width.
    ''' </summary>
    Private Const DEF_FORMAT_MEAS As String = "0.000"
    ''' <summary>
    ''' Magnitude at which ToCutInt clamps pixel coordinates.
    ''' </summary>
    Private Const LimitInt As Integer = 32767

    ''' <summary>
    ''' Row height for scale text: the measured height of "0" in GaugeFont plus 20 percent, e.g. a
    ''' 12 px glyph gives CInt(14.4) = 14. Every read creates and disposes a new Graphics.
    ''' </summary>
    Private ReadOnly Property GaugeHeight As Integer
        Get
            Dim sf As StringFormat = New StringFormat
            Dim g As Graphics
            Dim size As SizeF

            g = CreateGraphics()
            size = g.MeasureString("0", GaugeFont, 1000, sf)
            sf.Dispose()
            g.Dispose()

            Return CInt(size.Height * 1.2)
        End Get
    End Property

#Region "プロパティ"
    ''' <summary>
    ''' Time of the first plotted point; axis labels and CSV timestamps are computed as startDate
    ''' plus stepTime times the point index rather than taken from each sample.
    ''' </summary>
    Private startDate As Date = DateTime.Now
    ''' <summary>
    ''' Time covered by one graph point, set from GetStepTime.
    ''' </summary>
    Private stepTime As TimeSpan = New TimeSpan(0, 0, 1)
    ''' <summary>
    ''' Number of points produced since MonitorStarted; unlike graphValues it is never trimmed, so
    ''' GetAbsolutePos can label the time axis with absolute positions.
    ''' </summary>
    Private curPos As Integer = 0
    ''' <summary>
    ''' Most points kept per item in the aggregated path; MonitorStarted sets it to the widest
    ''' screen width plus one.
    ''' </summary>
    Private maxPos As Integer = -1
    ''' <summary>
    ''' Number of monitoring updates folded into one point: stepTime divided by the monitoring
    ''' interval, so 1 means every update becomes a point.
    ''' </summary>
    Private stepNum As Integer = 1
    ''' <summary>
    ''' Countdown of updates left in the current aggregation period; a point is produced when it
    ''' reaches 1, and then it is reloaded with stepNum.
    ''' </summary>
    Private stepPoint As Integer = 1
    ''' <summary>
    ''' One series per GraphItem, indexed like graphConfig.aa, so at most nine items can be plotted.
    ''' Values with a magnitude of 1.0E+15 or more mark gaps that DrawGraph skips.
    ''' </summary>
    Private graphValues(8) As List(Of Single)
    ''' <summary>
    ''' Per-item accumulators used when stepNum is greater than 1; created in MonitorStarted.
    ''' </summary>
    Private calcValues(8) As CalcValue
    Private monitoring As Boolean = False
    ''' <summary>
    ''' Measurement modules that must report before a round is processed; only the keys matter, the
    ''' Boolean value is always True.
    ''' </summary>
    Private channels As New Dictionary(Of Brilavel.SmartSite.MainObject.ClassMeasModule, Boolean)()
    ''' <summary>
    ''' Count of watched-module updates received in the current round; reset to 0 whenever a round
    ''' is handled or discarded.
    ''' </summary>
    Private channelCounts As Integer = 0
    Private monitorIntervalMs As Integer = 1000
    ''' <summary>
    ''' True until the first accepted round, which then fixes startDate and rebuilds layout and
    ''' bitmaps.
    ''' </summary>
    Private reLayout As Boolean = True
    Private csvFilePath As String
    Private csvBackupFilePath As String
    Private csvBackupDateTime As String
    ''' <summary>
    ''' CSV writer; Nothing when no CSV path was given or opening failed, which turns WriteCSVValues
    ''' into a no-op.
    ''' </summary>
    Private csvWrite As AsnycFileWriting = Nothing
    ''' <summary>
    ''' Zero-based index of the next CSV data row; it also drives the row timestamp.
    ''' </summary>
    Private csvLineNo As Integer = 0
    Private csvSep As String = ","
    Private decimalPointNumberCsv As Integer = 6
    ''' <summary>
    ''' Format provider choosing period or comma as the decimal separator for CSV numbers.
    ''' </summary>
    Private csvFormatter As TimeSeriesFormatterVB
    Private graphConfig As GraphItems

    ''' <summary>
    ''' Nothing until the first complete round after MonitorStarted, which is discarded; afterwards
    ''' it holds the measurement time of the first item.
    ''' </summary>
    Private prevDate As DateTime
    ''' <summary>
    ''' When set, rounds are skipped until the measurement time of day falls on a multiple of
    ''' stepTime; cleared after the first aligned round.
    ''' </summary>
    Private graphExactly As Boolean

    ''' <summary>
    ''' Stores the configuration and sizes the plot box from its saved Width and Height;
    ''' SetPanelSize writes the box size back into the same object, so the two stay in step.
    ''' </summary>
    Public WriteOnly Property Items As GraphItems
        Set(ByVal value As GraphItems)
            graphConfig = value

            Me.PictureGraph.Width = value.Width
            Me.PictureGraph.Height = value.Height
        End Set
    End Property

    ''' <summary>
    ''' True when the vertical axis is shown and bit 1 of GraphVerticalDisplay is set; then a
    ''' bracketed unit label is drawn above the scale.
    ''' </summary>
    Private ReadOnly Property IsVerticalUnit As Boolean
        Get
            If graphConfig Is Nothing Then Return False
            If graphConfig.VerticalAxisDisplay AndAlso (graphConfig.GraphVerticalDisplay And 1) Then
                Return True
            End If

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Bit 2 of GraphVerticalDisplay requests the item name label above the plot; unlike the other
    ''' two flags it does not require the vertical axis.
    ''' </summary>
    Private ReadOnly Property IsVerticalItem As Boolean
        Get
            If graphConfig Is Nothing Then Return False
            If (graphConfig.GraphVerticalDisplay And 2) Then
                Return True
            End If

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Bit 4 reserves RIGHT_MARGIN pixels to the right of the plot, again only with the vertical
    ''' axis shown.
    ''' </summary>
    Private ReadOnly Property IsVerticalRightMargin As Boolean
        Get
            If graphConfig Is Nothing Then Return False
            If graphConfig.VerticalAxisDisplay AndAlso (graphConfig.GraphVerticalDisplay And 4) Then
                Return True
            End If

            Return False
        End Get
    End Property
    ''' <summary>
    ''' Right margin width: one label row from GetTextHeight when a label is shown above the plot,
    ''' otherwise 10 px.
    ''' </summary>
    Private ReadOnly Property RIGHT_MARGIN As Integer
        Get
            If (IsVerticalUnit Or IsVerticalItem) Then
                Return GetTextHeight()
            End If

            Return 10
        End Get
    End Property

#End Region

    Public Sub New()
        ' Each series list is created here, so UpdateMeasValue, DrawGraph and MonitorStarted can
        ' Add, Clear or read counts without null checks.
        For i As Integer = 0 To graphValues.Length - 1
            graphValues(i) = New List(Of Single)
        Next

        InitializeComponent()
    End Sub

#Region "依存関係プロパティ"


#End Region

#Region "イベント"
    Private Sub ControlGraphicGraph_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Stopping on dispose waits for a pending background aggregation and closes the CSV file.
        If monitoring Then MonitorStopped()
    End Sub


    ''' <summary>
    ''' Collects one item's readings over an aggregation period: SetValue is called once per update,
    ''' and GetValue reduces them to one result and clears the lists for the next period. Numeric
    ''' readings go to Values; overflow or placeholder readings go to ValuesText.
    ''' </summary>
    Private Class CalcValue
        Private Values As New List(Of Single)
        Private ValuesText As New List(Of String)

        ''' <summary>
        ''' Maps the dash placeholders of 2, 4 or 6 characters to "BAR"; any other text passes
        ''' through unchanged.
        ''' </summary>
        Private Function CheckBAR(ByVal text As String) As String
            If text = "--" Or text = "----" Or text = "------" Then Return "BAR"
            Return text
        End Function

        Public Sub SetValue(ByVal item As GraphItem)
            ' Whether a reading is numeric is decided by parsing StrMeasValue, but the stored
            ' number is MeasValueExp; NaN and infinite values are dropped.
            Dim value As Single = item.MeasMember.MeasValueExp
            Dim ret As Single
            Select Case item.DisplayType
                Case DISP_TYPE.INST
                    ' Instantaneous keeps the first numeric reading of the period, and later
                    ' readings are ignored once Values holds one. Text readings do not stop
                    ' recording, and GetValue prefers the first text.
                    If Me.Values.Count = 0 Then
                        If Single.TryParse(item.MeasMember.StrMeasValue, ret) Then
                            If Not Single.IsNaN(value) And Not Single.IsInfinity(value) Then
                                Me.Values.Add(value)
                            End If
                        Else
                            ' Text is normalised here (+OVER to OVER, -OVER to MINUSOVER, dashes
                            ' to BAR) because GetValue returns it unchanged for INST.
                            If (item.MeasMember.StrMeasValue = "+OVER") Then
                                Me.ValuesText.Add("OVER")
                            ElseIf (item.MeasMember.StrMeasValue = "-OVER") Then
                                Me.ValuesText.Add("MINUSOVER")
                            Else
                                Me.ValuesText.Add(Me.CheckBAR(item.MeasMember.StrMeasValue))
                            End If
                        End If
                    End If
                ' Min and max keep every numeric reading; only the raw "+OVER" and "-OVER" strings
                ' are kept as text, and other unparsable readings are dropped.
                Case DISP_TYPE.MIN, DISP_TYPE.MAX
                    If Single.TryParse(item.MeasMember.StrMeasValue, ret) Then
                        If Not Single.IsNaN(value) And Not Single.IsInfinity(value) Then
                            Me.Values.Add(value)
                        End If
                    Else
                        If (item.MeasMember.StrMeasValue = "+OVER" Or item.MeasMember.StrMeasValue = "-OVER") Then
                            Me.ValuesText.Add(item.MeasMember.StrMeasValue)
                        End If
                    End If
                ' Average collects readings the same way as min and max.
                Case DISP_TYPE.AVG
                    If Single.TryParse(item.MeasMember.StrMeasValue, ret) Then
                        If Not Single.IsNaN(value) And Not Single.IsInfinity(value) Then
                            Me.Values.Add(value)
                        End If
                    Else
                        If (item.MeasMember.StrMeasValue = "+OVER" Or item.MeasMember.StrMeasValue = "-OVER") Then
                            Me.ValuesText.Add(item.MeasMember.StrMeasValue)
                        End If
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Reduces the period to one result. Returns True with value set when a number results,
        ''' otherwise False with value_text set and value left untouched. Both lists are cleared in
        ''' every case, so each call starts a fresh period.
        ''' </summary>
        Public Function GetValue(ByVal item As GraphItem, ByRef value As Single, ByRef value_text As String) As Boolean
            Dim hasValue As Boolean = False
            Dim i As Integer

            value_text = String.Empty
            Select Case item.DisplayType
                Case DISP_TYPE.INST
                    ' For INST any text reading wins over numbers, and an empty period gives
                    ' "BAR".
                    If Me.ValuesText.Count Then
                        value_text = Me.ValuesText(0)
                    ElseIf Me.Values.Count Then
                        value = Me.Values(0)
                        hasValue = True
                    Else
                        value_text = "BAR"
                    End If
                Case DISP_TYPE.MIN
                    ' For MIN any overflow text overrides the numbers: "-OVER" anywhere gives
                    ' MINUSOVER, otherwise only +OVER was seen and the result is OVER.
                    If Me.ValuesText.Count Then
                        For i = 0 To Me.ValuesText.Count - 1
                            If Me.ValuesText(i) = "-OVER" Then
                                value_text = "MINUSOVER"
                                Exit For
                            End If
                        Next
                        If value_text = String.Empty Then value_text = "OVER"
                    ElseIf Me.Values.Count Then
                        value = Me.Values(0)
                        For i = 1 To Me.Values.Count - 1
                            If Me.Values(i) < value Then
                                value = Me.Values(i)
                            End If
                        Next
                        hasValue = True
                    Else
                        value_text = "BAR"
                    End If
                Case DISP_TYPE.MAX
                    ' MAX mirrors MIN: any "+OVER" gives OVER, otherwise only -OVER was seen and
                    ' the result is MINUSOVER.
                    If Me.ValuesText.Count Then
                        For i = 0 To Me.ValuesText.Count - 1
                            If Me.ValuesText(i) = "+OVER" Then
                                value_text = "OVER"
                                Exit For
                            End If
                        Next
                        If value_text = String.Empty Then value_text = "MINUSOVER"
                    ElseIf Me.Values.Count Then
                        value = Me.Values(0)
                        For i = 1 To Me.Values.Count - 1
                            If Me.Values(i) > value Then
                                value = Me.Values(i)
                            End If
                        Next
                        hasValue = True
                    Else
                        value_text = "BAR"
                    End If
                Case DISP_TYPE.AVG
                    ' For AVG numbers take precedence over overflow text, which is used only when
                    ' no number arrived in the period.
                    If Me.Values.Count = 0 Then
                        If Me.ValuesText.Count Then
                            Dim over_p As Integer = 0
                            Dim over_m As Integer = 0

                            For i = 0 To Me.ValuesText.Count - 1
                                If Me.ValuesText(i) = "-OVER" Then
                                    over_m += 1
                                ElseIf Me.ValuesText(i) = "+OVER" Then
                                    over_p += 1
                                End If
                            Next

                            ' Only +OVER gives OVER, only -OVER gives MINUSOVER, and a mix of both
                            ' also gives OVER.
                            If over_p <> 0 And over_m = 0 Then
                                value_text = "OVER"
                            ElseIf over_m <> 0 And over_p = 0 Then
                                value_text = "MINUSOVER"
                            Else
                                value_text = "OVER"
                            End If
                        Else
                            value_text = "BAR"
                        End If
                    Else
                        ' Arithmetic mean of the numeric readings, e.g. 1, 2 and 6 give 9 / 3 = 3.
                        If Me.Values.Count = 1 Then
                            value = Me.Values(0)
                        Else
                            value = Me.Values(0)

                            For i = 1 To Me.Values.Count - 1
                                value += Me.Values(i)
                            Next

                            value /= Me.Values.Count
                        End If

                        hasValue = True
                    End If
            End Select

            Me.Values.Clear()
            Me.ValuesText.Clear()

            Return hasValue
        End Function

    End Class

#End Region

#Region "メソッド"

    ''' <summary>
    ''' Registers the text on the control and both picture boxes, because the boxes cover the
    ''' control's surface and would otherwise show no tip.
    ''' </summary>
    Public Sub SetToolTip(ByVal tool As ToolTip, ByVal text As String)
        tool.SetToolTip(Me, text)
        tool.SetToolTip(Me.PictureBack, text)
        tool.SetToolTip(Me.PictureGraph, text)
    End Sub

    ''' <summary>
    ''' Height reserved for a label row above the plot: 1.5 times the height of "0" in GaugeFont,
    ''' converted to Integer on return, e.g. 12 px gives 18.
    ''' </summary>
    Private Function GetTextHeight() As Integer
        Dim sf As StringFormat = New StringFormat
        Dim g As Graphics
        Dim size As SizeF

        g = CreateGraphics()
        size = g.MeasureString("0", GaugeFont, 1000, sf)
        sf.Dispose()
        g.Dispose()

        Return size.Height * 1.5
    End Function

    ''' <summary>
    ''' Paints the left-hand scale of the selected item on the back bitmap. It clears the bands left
    ''' of and above the plot and draws the unit and item labels in the top band. It then draws
    ''' major ticks with value labels and minor ticks. When item.Gauge is set it also draws
    ''' horizontal gauge lines across the plot bitmap. Nothing is drawn when no item is selected.
    ''' </summary>
    Private Sub SetVerticalAxisDisplay()
        Dim item As GraphItem = GetSelectItem()

        If item IsNot Nothing Then
            Dim gb As Graphics = AutoGraphics(Me.PictureBack)
            Dim gg As Graphics = AutoGraphics(Me.PictureGraph)
            Dim myPen As Pen = New Pen(Color.FromArgb(item.GaugeLineColor))
            Dim mySolidBrush As SolidBrush = New SolidBrush(Color.FromArgb(item.GaugeTextColor))

            Dim myFont = GaugeFont
            Dim graphText As String = DEF_FORMAT_MEAS
            Dim textSize As SizeF
            Dim gaugeWidth As Integer
            Dim y As Integer
            Dim i As Integer

            Dim digit As Integer
            Dim out_value As Single

            Dim format As StringFormat = New StringFormat()

            ' ゲージの幅と桁数取得
            gaugeWidth = GetGaugeWidth(digit)

            textSize = gb.MeasureString("0", myFont, 1000, format)
            Dim gheight As Integer = Me.PictureGraph.Height
            Dim px As Integer
            Dim py As Integer
            Dim out_value2 As Single

            '' クリア
            Dim NumberOfDivision As Integer = item.DivisionNumber - 1
            ' DivisionNumber counts divisions, so NumberOfDivision + 2 major ticks are drawn; a
            ' DivisionNumber of 0 makes it negative and skips all ticks.
            Dim SubNumberOfDivision As Integer = item.SubDivisionNumber - 1
            Dim range_max As Single = item.RangeMax
            Dim range_min As Single = item.RangeMin

            ' Position of the selected item; the bar-graph range adjustment below applies only
            ' when it is the first item, which is the one drawn as bars.
            Dim index As Integer = graphConfig.aa.FindIndex(Function(xx) xx.ThisItem)

            ' 31矩形バックカラー部分 (縦縦線部分)
            Using bc As New SolidBrush(Me.PictureBack.BackColor)
                ' Only the bands left of and above the plot are cleared, so the time-scale area
                ' below, painted by SetHorizontalAxisDisplay, is left intact.
                gb.FillRectangle(bc, 0, 0, Me.PictureGraph.Left - 1, Me.PictureGraph.Top + Me.PictureGraph.Height + 10)
                gb.FillRectangle(bc, 0, 0, Me.Width, Me.PictureGraph.Top)
            End Using

            If IsVerticalUnit Or IsVerticalItem Then
                If IsVerticalUnit And graphConfig.VerticalAxisDisplay Then
                    ' The unit label is right-aligned 10 px left of the plot edge and vertically
                    ' centred in the band above the plot.
                    Dim measText As String = $"[{item.MeasMember.GetUnitString(item.ExpRealValue)}]"
                    Dim size As SizeF
                    size = gb.MeasureString(measText, myFont, 1000, format)

                    gb.DrawString(measText, myFont, mySolidBrush, Me.PictureGraph.Left - size.Width - 10, (Me.PictureGraph.Top - textSize.Height) / 2 - 1)
                End If

                If Me.IsVerticalItem Then
                    If graphConfig.VerticalAxisDisplay Then
                        ' With the vertical scale shown, the item name starts at the plot's left
                        ' edge so it stays clear of the unit label; otherwise it starts at x = 0.
                        px = Me.PictureGraph.Left
                    Else
                        px = 0
                    End If
                    gb.DrawString(item.MeasMember.HalfName & $" {GetCalcType(item)}", myFont, mySolidBrush, px, (Me.PictureGraph.Top - textSize.Height) / 2 - 1)
                End If
            End If
            ' Without the vertical axis only the labels above the plot are wanted, so resources
            ' are released and the scale is skipped.
            If Not graphConfig.VerticalAxisDisplay Then
                gg.Dispose()
                mySolidBrush.Dispose()
                myPen.Dispose()
                format.Dispose()
                gb.Dispose()
                Return
            End If

            ' For a bar graph the range is widened to include zero, so bars have a baseline inside
            ' the plot, e.g. 5 to 20 becomes 0 to 20 and -30 to -10 becomes -30 to 0. DrawGraph
            ' makes the same adjustment, so the scale and the bars agree.
            If (index < 0 Or index = 0) And graphConfig.GraphType = 1 Then
                If range_min < 0 And range_max < 0 Then
                    range_max = 0
                ElseIf range_min > 0 And range_max > 0 Then
                    range_min = 0
                End If
            End If
            out_value2 = range_min
            out_value = range_max

            If NumberOfDivision < 0 Then
                GoTo SET_VERT_LEAVE_FUNC2
            End If

            Dim ww As Single = (out_value - out_value2)   ' 与えられた範囲の幅
            Dim xs As Integer = Me.PictureGraph.Height - 1

            ' Major ticks run from the top value down: with DivisionNumber 4 and range 0 to 100, i
            ' = 0..4 gives 100, 75, 50, 25 and 0, each mapped with the same formula DrawGraph
            ' uses, so labels line up with plotted values.
            For i = 0 To NumberOfDivision + 1
                out_value = ww * (NumberOfDivision + 1 - i) / (NumberOfDivision + 1) + out_value2
                ' Maps a value to a pixel row: the range maximum lands on row 0 and the minimum on
                ' the last row xs.
                py = xs - ToCutInt((out_value - out_value2) * xs / ww)
                ' A major tick is 10 px long and ends at the gauge's right edge, just left of the
                ' plot.
                gb.DrawLine(myPen, gaugeWidth - 10, py + Me.PictureGraph.Top, gaugeWidth, py + Me.PictureGraph.Top)
                If item.Gauge Then
                    gg.DrawLine(myPen, 0, py, Me.PictureGraph.Width, py)
                End If

                If item.MeasMember IsNot Nothing Then
                    ' Labels use the item's exponent and digit settings and are left-padded to the
                    ' character count GetGaugeWidth measured, so they right-align in the gauge.
                    graphText = ModuleValue.FormatValueString(out_value, item.ExpRealValue - item.MeasMember.GetUnitSubExp(), item.DgtNumber)
                    graphText = graphText.PadLeft(digit)
                End If
                ' Labels are drawn at x = 0 and centred vertically on their tick.
                gb.DrawString(graphText, myFont, mySolidBrush, 0, py - textSize.Height / 2 + Me.PictureGraph.Top)
            Next

            If NumberOfDivision < 0 Then
                GoTo SET_VERT_LEAVE_FUNC2
            End If

            ' Minor ticks are 5 px long and split each division into SubDivisionNumber parts, e.g.
            ' height 200, DivisionNumber 4 and SubDivisionNumber 5 give ticks every 10 px between
            ' major ticks.
            For i = 0 To NumberOfDivision
                py = ((gheight) * i) / (NumberOfDivision + 1)
                For j As Integer = 1 To SubNumberOfDivision
                    y = py + CInt(gheight / (NumberOfDivision + 1) * j / (SubNumberOfDivision + 1)) + Me.PictureGraph.Top
                    gb.DrawLine(myPen, gaugeWidth - 5, y, gaugeWidth, y)
                Next j
            Next i
' Shared exit that releases the drawing resources created above.
SET_VERT_LEAVE_FUNC2:
            gg.Dispose()

            mySolidBrush.Dispose()
            myPen.Dispose()
            format.Dispose()
            gb.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Fills text(0), and for DATE_TIME also text(1), with the time-axis label for absolute point
    ''' pos. Times are startDate plus pos steps, e.g. start 10:00:00, step 5 s and pos 12 give
    ''' 10:01:00; SERIAL shows pos + 1. Formats not listed leave text(0) as it was.
    ''' </summary>
    Private Sub GetHorizontalGaugeText(ByVal pos As Integer, ByVal text() As String)
        Dim time As Date

        text(1) = String.Empty

        Select Case graphConfig.HorizontalFormat
            Case HORIZONTAL_FORMAT_FORMAT.DATE_TIME
                time = startDate
                time = time.AddMilliseconds(stepTime.TotalMilliseconds * pos)
                text(0) = time.ToString("yyyy/MM/dd")
                text(1) = time.ToString("HH:mm:ss")
            Case HORIZONTAL_FORMAT_FORMAT.TIME
                time = startDate
                time = time.AddMilliseconds(stepTime.TotalMilliseconds * pos)
                text(0) = time.ToString("HH:mm:ss")
            Case HORIZONTAL_FORMAT_FORMAT.SERIAL
                text(0) = (pos + 1).ToString()
            Case HORIZONTAL_FORMAT_FORMAT.NOTHING
                text(0) = ""
        End Select
    End Sub

    ''' <summary>
    ''' Returns True when check_rect overlaps any rectangle already in rects; otherwise it records
    ''' the rectangle and returns False, so the first label placed at a spot wins.
    ''' Rectangle.Intersect returns a zero-width but non-empty result for rectangles sharing an
    ''' edge, so touching labels also count as overlapping.
    ''' </summary>
    Private Function BoxIntersect(ByVal check_rect As Rectangle, ByRef rects As List(Of Rectangle)) As Boolean
        Dim i As Integer
        Dim or_rect As Rectangle

        For i = 0 To rects.Count - 1
            or_rect = Rectangle.Intersect(rects(i), check_rect)

            If or_rect <> Rectangle.Empty Then
                Return True
            End If
        Next

        rects.Add(check_rect)
        Return False
    End Function


    ''' <summary>
    ''' Gauge(罫線)表示処理
    ''' </summary>
    Private Sub SetHorizontalAxisDisplay()
        ' Labels placed so far on this pass, used by BoxIntersect to drop overlapping ones.
        Dim rects As New List(Of Rectangle)
        GetPixelStep()
        ' Last x offset for a tick; ticks start half a point in so they sit on point centres.
        Dim endStep As Integer = Me.PictureGraph.Width - CInt(graphConfig.PointNum / 2)
        Dim x As Integer
        Dim text(2) As String
        Dim gb As Graphics = AutoGraphics(Me.PictureBack)
        Dim gg As Graphics = AutoGraphics(Me.PictureGraph)       '
        Dim myPen As Pen = New Pen(Color.FromArgb(graphConfig.GridDisplayColor))   '罫線の色
        Dim myNewSolidBrush As SolidBrush = New SolidBrush(Color.FromArgb(graphConfig.ScaleColor))                     '文字の色
        Dim yr As Integer         ' 画面座標
        Dim offset_top As Integer = Me.PictureGraph.Top + Me.PictureGraph.Height
        Dim csize As SizeF
        Dim rct As Rectangle
        Dim myFont = GaugeFont
        Dim format As StringFormat = New StringFormat
        Dim scale_pos As Integer
        Dim start_pixel As Integer
        ' Absolute index of the leftmost visible point; it advances by Scale per major tick, so
        ' each label names the point under its tick.
        Dim scroll_start As Integer = GetAbsolutePos()
        ' With PointNum 4 and Scale 10, major ticks fall every 40 px, starting 2 px right of the
        ' plot's left edge.
        Dim scale_offset As Integer = Me.PictureGraph.Left + CInt(graphConfig.PointNum / 2)
        Dim grid_offset As Integer = CInt(graphConfig.PointNum / 2)
        Dim sub_pixel As Integer

        If True Then
            Using bc As New SolidBrush(Me.PictureBack.BackColor)
                ' Clears a 40 px band starting 10 px below the plot, where the tick labels go; the
                ' tick marks themselves are drawn over the old ones.
                gb.FillRectangle(bc, 0, Me.PictureGraph.Top + Me.PictureGraph.Height + 10, Me.PictureBack.Width, 40)
            End Using
        End If

        start_pixel = graphConfig.Scale * graphConfig.PointNum

        For x = 0 To endStep Step start_pixel
            yr = x + scale_offset
            ' メモリ
            gb.DrawLine(myPen, yr, offset_top, yr, offset_top + 10)
            ' Vertical grid lines go on the plot bitmap; DrawGraph draws the same lines after
            ' clearing it.
            If graphConfig.GridDisplay Then
                gg.DrawLine(myPen, x + grid_offset, 0, x + grid_offset, Me.PictureGraph.Height)
            End If
            ' 文字
            scale_pos = 10 + offset_top + 2
            ' The first label is always drawn and recorded. Without the vertical axis there is no
            ' space left of the plot, so the label stays left-aligned at the tick instead of
            ' centred.
            If x = 0 Then
                GetHorizontalGaugeText(scroll_start, text)
                csize = gb.MeasureString(text(0), GaugeFont, 1000, format)
                If graphConfig.VerticalAxisDisplay Then
                    yr = CInt(x - csize.Width / 2) + scale_offset
                End If
                rct = New Rectangle(yr, scale_pos, CInt(csize.Width), CInt(csize.Height))
                BoxIntersect(rct, rects)
                gb.DrawString(text(0), myFont, myNewSolidBrush, yr, scale_pos)
                gb.DrawString(text(1), myFont, myNewSolidBrush, yr, scale_pos + csize.Height + 2)

            Else
                GetHorizontalGaugeText(scroll_start, text)
                csize = gb.MeasureString(text(0), GaugeFont, 1000, format)
                ' Later labels are centred on their tick and skipped when they would overlap one
                ' already drawn.
                yr = CInt(x - csize.Width / 2) + scale_offset
                rct = New Rectangle(yr, scale_pos, CInt(csize.Width), CInt(csize.Height))
                If BoxIntersect(rct, rects) Then
                    ' ラベル重複
                Else
                    gb.DrawString(text(0), myFont, myNewSolidBrush, yr, scale_pos)
                    gb.DrawString(text(1), myFont, myNewSolidBrush, yr, scale_pos + csize.Height + 2)
                End If
            End If
            scroll_start += graphConfig.Scale
        Next

        ' Minor ticks every SubScale points, 5 px long, skipping positions that already have a
        ' major tick; drawn only when SubScale is nonzero and differs from Scale.
        If graphConfig.SubScale <> graphConfig.Scale And graphConfig.SubScale <> 0 Then
            sub_pixel = graphConfig.SubScale * graphConfig.PointNum

            For x = 0 To endStep Step sub_pixel
                If x Mod start_pixel <> 0 Then
                    yr = x + scale_offset
                    gb.DrawLine(myPen, yr, offset_top, yr, offset_top + 5)
                End If
            Next x
            ' メモリ終了
        End If

        ' 処理終了後の後始末
        myNewSolidBrush.Dispose()
        myPen.Dispose()
        format.Dispose()
        gg.Dispose()
        gb.Dispose()

        ' Invalidate(False) repaints the back box without its child controls, leaving the plot box
        ' alone.
        PictureBack.Invalidate(False)

    End Sub

    ''' <summary>
    ''' Converts a pixel coordinate to Integer, clamping magnitudes of LimitInt or more to 32767 or
    ''' -32767 (the hex literal), so values far outside the plot, such as a distant alarm limit,
    ''' convert without overflow. E.g. 50000.7 gives 32767, -1.0E+9 gives -32767, and 12.5 gives 12
    ''' by CInt's round-half-to-even.
    ''' </summary>
    Private Function ToCutInt(ByVal value As Single) As Integer
        If Math.Abs(value) >= LimitInt Then
            If value >= 0 Then
                Return LimitInt
            Else
                Return &HFFFF8001
            End If
        End If

        Return CInt(value)
    End Function

    '' グラフ表示
    Public Sub DrawGraph()
        ' Redraws the whole plot bitmap for the selected item. It clears the bitmap, then draws
        ' gauge lines, grid, alarm lines and every series. Nothing is drawn when no item is
        ' selected.
        Dim item As GraphItem = GetSelectItem()

        If item IsNot Nothing Then
            ' 内部変数宣言
            Dim endPos As Integer
            Dim s As Integer
            Dim t As Integer
            Dim offset_base As Integer
            Dim offset_pen, offset_sol As Integer
            Dim gb As Graphics = AutoGraphics(Me.PictureGraph)
            Dim myPen As Pen = New Pen(Color.FromArgb(graphConfig.GridDisplayColor))    ' 罫線の色
            Dim penBorder As Pen = New Pen(Color.FromArgb(item.GaugeLineColor))        ' ゲージ色
            Dim NumberOfDivision As Integer = item.DivisionNumber - 1
            Dim SubNumberOfDivision As Integer = item.SubDivisionNumber - 1
            Dim AlarmHi As Single = item.MeasMember.AlarmHiValue
            Dim AlarmLo As Single = item.MeasMember.AlarmLoValue
            Dim range_max As Single = item.RangeMax
            Dim range_min As Single = item.RangeMin
            Dim sy As Integer
            Dim py As Single
            Dim y As Integer
            Dim index As Integer = graphConfig.aa.FindIndex(Function(xx) xx.ThisItem)
            Dim length As Integer

            GetPixelStep()

            ' Data points are spaced PointNum pixels apart, starting half a point in; sy is the
            ' bottom pixel row.
            endPos = Me.PictureGraph.Width - 1  ' グラフ終端ポイント数
            sy = Me.PictureGraph.Height - 1

            length = graphConfig.Scale * graphConfig.PointNum

            ' 31 目盛り線(罫線)表示処理
            ' 
            offset_base = CInt(graphConfig.PointNum / 2)     ' 目盛り線のオフセット

            ' Bar graphs share the first item's range widened to include zero, the same rule
            ' SetVerticalAxisDisplay applies, so the gauge lines below match the scale.
            If graphConfig.aa.Count <> 0 And graphConfig.GraphType = 1 Then
                range_min = graphConfig.aa(0).RangeMin
                range_max = graphConfig.aa(0).RangeMax
                If range_min < 0 And range_max < 0 Then
                    range_max = 0
                ElseIf range_min > 0 And range_max > 0 Then
                    range_min = 0
                End If
            End If

            ' Clips to the bitmap, so points outside the range, which the line branch does not
            ' clamp, are cut at the edges.
            gb.SetClip(New Rectangle(0, 0, Me.PictureGraph.Width, Me.PictureGraph.Height))
            gb.Clear(Color.FromArgb(graphConfig.BackColor)) ' グラフ領域をクリア 

            '' 32 単独グラフの縦軸の割り出し
            If item.Gauge And NumberOfDivision >= 0 Then
                Dim range_w As Single = (range_max - range_min)   ' 与えられた範囲の幅
                For s = 0 To NumberOfDivision + 1
                    Dim o As Single = range_w * (NumberOfDivision + 1 - s) / (NumberOfDivision + 1) + range_min   '
                    '' 目盛り線表示
                    y = sy - ToCutInt((o - range_min) * sy / range_w)

                    gb.DrawLine(penBorder, 0, y, endPos, y)

                Next s
            End If

            ' 罫線
            If graphConfig.GridDisplay Then
                ' Grid spacing matches the major time ticks of SetHorizontalAxisDisplay.
                For s = 0 To endPos Step length
                    gb.DrawLine(myPen, s + offset_base, 0, s + offset_base, sy)
                Next
            End If

            penBorder.Dispose()
            myPen.Dispose()

            ' 32 始点インデックスの割り出し
            index = GetDataStartPos()

            ' 33 目盛り線(罫線)表示処理
            If index <> 0 And graphConfig.HorizontalAxisDisplay Then
                ' The time labels are repainted only once the view has scrolled; while index is 0
                ' the whole series fits and the labels drawn by SetGaugeImage still apply.
                SetHorizontalAxisDisplay()
            End If

            ' メモリ終了
            Dim ary As List(Of Point) = New List(Of Point)()
            Dim penLine As Pen = New Pen(Color.Black) 'ラインの色
            Dim solLine As SolidBrush = New SolidBrush(Color.Black) 'データ点の色

            'ALARM表示
            Dim k As Integer
            Dim h As Integer
            Dim gi As GraphItem
            Dim mm As Single
            Dim ww As Single

            ' Limit lines are drawn only for the selected item with Limit set, and alarm values
            ' with a magnitude of 1.0E+15 or more count as unset. E.g. range 0 to 100 with sy 199
            ' puts AlarmHi 75 at row 199 - ToCutInt(149.25) = 50.
            For k = 0 To graphConfig.aa.Count - 1
                gi = graphConfig.aa(k)
                If gi.Limit And gi.ThisItem Then
                    If k = 0 And graphConfig.GraphType = 1 Then
                        mm = range_min
                        ww = range_max
                    Else
                        mm = gi.RangeMin
                        ww = gi.RangeMax
                    End If

                    ' 幅
                    Dim wws As Single = ww - mm

                    ' penLine is reused for the limits and then for each series, so each use sets
                    ' colour, dash and width first.
                    penLine.Color = Color.FromArgb(gi.LimitColor)
                    penLine.DashStyle = Drawing2D.DashStyle.Solid
                    penLine.Width = 1

                    If Math.Abs(gi.MeasMember.AlarmHiValue) < 1.0E+15F Then
                        Dim v As Single = gi.MeasMember.AlarmHiValue - mm
                        v = v * sy / wws
                        ' 制限
                        y = sy - ToCutInt(v)
                        gb.DrawLine(penLine, 0, y, endPos, y)
                    End If
                    If Math.Abs(gi.MeasMember.AlarmLoValue) < 1.0E+15F Then
                        Dim v2 As Single = gi.MeasMember.AlarmLoValue - mm
                        v2 = v2 * sy / wws
                        ' 制限
                        y = sy - ToCutInt(v2)
                        gb.DrawLine(penLine, 0, y, endPos, y)
                    End If
                End If
            Next

            For h = 0 To graphConfig.aa.Count - 1
                With graphConfig.aa(h)
                    Dim solColor As Color = Color.FromArgb(.GraphLineColor)

                    penLine.Color = solColor
                    penLine.DashStyle = .LineType
                    penLine.Width = .LineThickness
                    solLine.Color = solColor

                    ww = .RangeMax - .RangeMin

                    ' The selected item is drawn 2 px thicker when highlighting is on.
                    If graphConfig.Highlighting AndAlso .ThisItem Then
                        penLine.Width += 2
                    End If

                    offset_pen = offset_base
                    ' The first item of a bar graph is drawn as one vertical bar per point, from
                    ' the zero row v to the value; the other items still fall through to the line
                    ' code.
                    If h = 0 And graphConfig.GraphType = 1 Then
                        ww = range_max - range_min

                        ' E.g. height 101 (sy 100) and range 0 to 100 put the baseline at row 100,
                        ' and a value of 30 draws a bar up to row 70.
                        Dim v = sy - ToCutInt((-range_min) * sy / ww)
                        For s = index To graphValues(0).Count - 1
                            ' Gap markers produce no bar but still advance x, so later bars keep
                            ' their positions.
                            If Math.Abs(graphValues(0)(s)) >= 1.0E+15F Then
                                offset_pen += graphConfig.PointNum
                                Continue For
                            End If

                            ' 算出値グラフ上のY座標
                            py = graphValues(0)(s)
                            y = sy - ToCutInt(((py - range_min) * sy / ww))
                            ' オーバーライド抑止処理
                            If y < 0 Then
                                y = 0
                            ElseIf y > sy Then
                                y = sy
                            End If

                            gb.DrawLine(penLine, offset_pen, v, offset_pen, y)

                            offset_pen += graphConfig.PointNum
                        Next
                        Continue For
                    End If
                    ary.Clear()
                    offset_sol = index

                    If index Then       'DrawLinesが点が１つの線を描かないので始点を１つ前に移す（前のデータが無ければ左端）
                        offset_pen -= graphConfig.PointNum
                        offset_sol -= 1
                    End If

                    ' Each run of valid points is collected into ary and drawn when a gap or the
                    ' end of the series is reached.
                    For s = offset_sol To graphValues(h).Count - 1

                        ' A gap flushes the current run: DrawLines needs two points, so a lone
                        ' point shows only as a marker; markers are drawn after the line so they
                        ' sit on top.
                        If Math.Abs(graphValues(h)(s)) >= 1.0E+15F Then
                            If ary.Count >= 2 Then
                                gb.DrawLines(penLine, ary.ToArray())
                            End If

                            If .MarkerType <> GRAPH_MARKER.NONE And ary.Count <> 0 Then
                                For t = 0 To ary.Count - 1
                                    DrawMark(.MarkerType, gb, solLine, penLine, ary(t).X, ary(t).Y, CInt(.MarkerSize / 2))
                                Next
                            End If
                            ary.Clear()
                            offset_pen += graphConfig.PointNum
                            Continue For
                        End If

                        Dim P As Point
                        P.X = offset_pen
                        ' Line points are not clamped; the clip set above trims anything outside
                        ' the plot.
                        P.Y = sy - ToCutInt((graphValues(h)(s) - .RangeMin) * sy / ww)
                        ary.Add(P)

                        offset_pen += graphConfig.PointNum
                    Next
                    If ary.Count >= 2 Then
                        gb.DrawLines(penLine, ary.ToArray())
                    End If
                    If .MarkerType <> GRAPH_MARKER.NONE And ary.Count <> 0 Then
                        For t = 0 To ary.Count - 1
                            DrawMark(.MarkerType, gb, solLine, penLine, ary(t).X, ary(t).Y, CInt(.MarkerSize / 2))
                        Next
                    End If


                End With
            Next

            solLine.Dispose()
            penLine.Dispose()

            gb.Dispose()

            ' Invalidate makes the picture box show the updated bitmap.
            PictureGraph.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' マークの描画
    ''' </summary>
    Public Shared Sub DrawMark(ByVal [type] As Integer, ByVal g As Graphics, ByVal br As Brush, ByVal pen As Pen, ByVal x As Integer, ByVal y As Integer, ByVal dot As Integer)
        ' Draws one marker centred on x, y with half-size dot; callers pass half of MarkerSize.
        ' The pen's dash style is forced to solid while drawing and restored afterwards, so dashed
        ' series still get solid markers. Unknown types draw nothing.
        Dim dashType As Drawing2D.DashStyle = pen.DashStyle
        pen.DashStyle = Drawing2D.DashStyle.Solid
        Select Case [type]
            Case GRAPH_MARKER.CIRCLE
                g.FillEllipse(br, x - dot, y - dot, dot * 2, dot * 2)
            Case GRAPH_MARKER.SQUARE
                g.FillRectangle(br, x - dot, y - dot, dot * 2, dot * 2)
            Case GRAPH_MARKER.TRIANGLE1
                Dim p As Point() = New Point(2) {}
                p(0).X = x - dot
                p(0).Y = y + dot
                p(1).X = x
                p(1).Y = y - dot
                p(2).X = x + dot
                p(2).Y = y + dot
                g.FillPolygon(br, p)
            Case GRAPH_MARKER.CROSS1
                g.DrawLine(pen, x - dot, y - dot, x + dot, y + dot)
                g.DrawLine(pen, x - dot, y + dot, x + dot, y - dot)
            Case GRAPH_MARKER.CROSS2
                g.DrawLine(pen, x - dot, y, x + dot, y)
                g.DrawLine(pen, x, y + dot, x, y - dot)
            Case GRAPH_MARKER.STAR
                ' Five points stepped 144 degrees apart, starting at the top, trace a star; p(5)
                ' repeats p(0) to close it.
                Dim p As Point() = New Point(5) {}
                Dim r As Double = -Math.PI / 2
                Dim i As Integer = 0
                Do
                    p(i) = New Point(CInt(Math.Cos(r) * dot) + x, CInt(Math.Sin(r) * dot) + y)
                    r += Math.PI * 4 / 5
                    i += 1
                Loop While i <= 4
                p(5) = p(0)
                ' Winding fill also fills the centre pentagon, which alternate fill would leave
                ' empty; the outline is then drawn 1 px wide and the pen width is restored.
                g.FillPolygon(br, p, Drawing2D.FillMode.Winding)
                Dim width As Single = pen.Width
                pen.Width = 1
                g.DrawPolygon(pen, p)
                pen.Width = width
            Case GRAPH_MARKER.LINE
                g.DrawLine(pen, x - dot, y, x + dot, y)
            Case GRAPH_MARKER.TRIANGLE2
                Dim p As Point() = New Point(2) {}
                p(0).X = x - dot
                p(0).Y = y - dot
                p(1).X = x + dot
                p(1).Y = y - dot
                p(2).X = x
                p(2).Y = y + dot
                g.FillPolygon(br, p)
            Case GRAPH_MARKER.DIAMOND
                Dim p As Point() = New Point(3) {}
                p(0).X = x
                p(0).Y = y + dot
                p(1).X = x + dot
                p(1).Y = y
                p(2).X = x
                p(2).Y = y - dot
                p(3).X = x - dot
                p(3).Y = y
                g.FillPolygon(br, p)
            Case GRAPH_MARKER.CROSS3
                g.DrawLine(pen, x - dot, y - dot, x + dot, y + dot)
                g.DrawLine(pen, x - dot, y + dot, x + dot, y - dot)
                g.DrawLine(pen, x - dot, y, x + dot, y)
                g.DrawLine(pen, x, y + dot, x, y - dot)

        End Select
        pen.DashStyle = dashType
    End Sub

    '' グラフを消去する
    Public Sub ClearGaugeImage()
        ' Dropping the images makes AutoGraphics create new bitmaps at the current client size on
        ' the next draw, which is needed after the boxes are resized.
        PictureBack.Image = Nothing
        PictureGraph.Image = Nothing
    End Sub

    Public Function AutoGraphics(ByVal picSource As PictureBox) As Graphics
        ' Creates the backing bitmap on first use at the client size, at least 1 x 1 because a
        ' Bitmap cannot have a zero dimension. The bitmap persists, so drawings accumulate across
        ' calls until ClearGaugeImage; the caller must dispose the returned Graphics.
        If picSource.Image Is Nothing Then
            picSource.Image = New Bitmap(If(picSource.ClientRectangle.Width = 0, 1, picSource.ClientRectangle.Width), If(picSource.ClientRectangle.Height = 0, 1, picSource.ClientRectangle.Height))
        End If

        Return Graphics.FromImage(picSource.Image)
    End Function

    Private Function GetSelectItem() As GraphItem
        ' The selected item is the first one with ThisItem set; Nothing when none is, and every
        ' drawing routine then returns without drawing.
        Dim index As Integer = graphConfig.aa.FindIndex(Function(s) s.ThisItem)

        If index < 0 Then Return Nothing
        Return graphConfig.aa(index)
    End Function

    Private Function GetCalcType(ByVal item As GraphItem) As String
        ' Localised name of the display type, shown after the item name above the plot; empty for
        ' other types.
        Select Case item.DisplayType
            Case DISP_TYPE.INST
                Return My.Resources.ControlGraphicGraph_Res.Res_Inst
            Case DISP_TYPE.AVG
                Return My.Resources.ControlGraphicGraph_Res.Res_Avg
            Case DISP_TYPE.MIN
                Return My.Resources.ControlGraphicGraph_Res.Res_Min
            Case DISP_TYPE.MAX
                Return My.Resources.ControlGraphicGraph_Res.Res_Max
        End Select

        Return String.Empty
    End Function


    Private Function GetCalcTypeCSV(ByVal item As GraphItem) As String
        ' Fixed English names for the CSV header, independent of the UI language.
        Select Case item.DisplayType
            Case DISP_TYPE.INST
                Return "Inst"
            Case DISP_TYPE.AVG
                Return "Avg"
            Case DISP_TYPE.MIN
                Return "Min"
            Case DISP_TYPE.MAX
                Return "Max"
        End Select

        Return String.Empty
    End Function

    Public Function GetGaugeWidth(Optional ByRef n As Integer = 0) As Integer
        ' Without the vertical axis no gauge is needed: n is returned unchanged, which is 0 for
        ' callers passing nothing, and that value becomes the plot's left edge in SetPanelSize.
        If Not graphConfig.VerticalAxisDisplay Then
            Return n
        End If

        Dim item As GraphItem = GetSelectItem()
        If item Is Nothing Then Return 0

        Dim gb As Graphics = AutoGraphics(Me.PictureBack)
        Dim gw As Integer
        Dim sf As New StringFormat        ' 測定値の文字列形式
        Dim text As String = DEF_FORMAT_MEAS
        ' The width comes from the formatted range maximum and minimum, the usual extremes of the
        ' labels; the bar-graph widening to zero is not applied here.
        Dim val As Single = item.RangeMax
        Dim val2 As Single = item.RangeMin
        Dim size As SizeF

        '' ゲージ幅決定
        If item.MeasMember IsNot Nothing Then
            text = ModuleValue.FormatValueString(val, item.ExpRealValue - item.MeasMember.GetUnitSubExp(), item.DgtNumber)
        End If

        size = gb.MeasureString(text, GaugeFont, 1000, sf)
        Dim digit As Integer = text.Length

        Dim text2 As String = DEF_FORMAT_MEAS

        If item.MeasMember IsNot Nothing Then
            text2 = ModuleValue.FormatValueString(val2, item.ExpRealValue - item.MeasMember.GetUnitSubExp(), item.DgtNumber)
        End If


        Dim size2 As SizeF
        size2 = gb.MeasureString(text2, GaugeFont, 1000, sf)
        Dim digit2 As Integer = text2.Length

        ' The wider of the two labels plus 10 px for the tick marks becomes the gauge width, and
        ' its character count goes to n for PadLeft. E.g. "100.0" and "-50.0" of equal width take
        ' the minimum branch: width plus 10, and n = 5.
        If size2.Width < size.Width Then  ' SmartSiteが未対応のため、これで一応振り分けてある
            gw = CInt(size.Width) + 10 '最大値ポイントで計算
            n = digit
        Else
            gw = CInt(size2.Width) + 10 '最大値ポイントで計算
            n = digit2
        End If

        sf.Dispose()
        gb.Dispose()
        Return gw

    End Function

    Public Function GetGaugeHeight(Optional ByRef n As Integer = 0) As Integer
        ' Height of the strip below the plot. Without the horizontal axis only half a text row is
        ' kept, and only when the vertical scale is shown, so the bottom tick label is not cut
        ' off.
        If Not graphConfig.HorizontalAxisDisplay Then
            If graphConfig.VerticalAxisDisplay Then
                Return CInt(GaugeHeight / 2) + n 'text height half
            End If
            Return n
        End If

        ' n 0 or width
        n += 10

        ' Otherwise the strip is 10 px of tick plus one label row, or two rows for DATE_TIME,
        ' which adds a time line under the date; e.g. GaugeHeight 14 with DATE_TIME gives 38.
        Select Case Me.graphConfig.HorizontalFormat
            Case HORIZONTAL_FORMAT_FORMAT.DATE_TIME
                n += GaugeHeight * 2
            Case HORIZONTAL_FORMAT_FORMAT.TIME,
                 HORIZONTAL_FORMAT_FORMAT.SERIAL,
                 HORIZONTAL_FORMAT_FORMAT.NOTHING
                n += GaugeHeight
        End Select

        ' n 0 or height
        Return n

    End Function

    ''' <summary>
    ''' Converts UpdateInterval to one point's duration; SEC01 and unlisted values keep the
    ''' monitoring interval.
    ''' </summary>
    Private Function GetStepTime() As TimeSpan
        If Me.graphConfig Is Nothing Then Return New TimeSpan(0, 0, 1)

        Dim ms As Integer = monitorIntervalMs
        Select Case Me.graphConfig.UpdateInterval
            Case INTERVAL_TIME_INDEX.MIN01
                ms = 60000
            Case INTERVAL_TIME_INDEX.MIN05
                ms = 60000 * 5
            Case INTERVAL_TIME_INDEX.MIN10
                ms = 60000 * 10
            Case INTERVAL_TIME_INDEX.MIN15
                ms = 60000 * 15
            Case INTERVAL_TIME_INDEX.MIN30
                ms = 60000 * 30
            Case INTERVAL_TIME_INDEX.HOUR01
                ms = 60 * 60000
            Case INTERVAL_TIME_INDEX.HOUR02
                ms = 2 * 60 * 60000
            Case INTERVAL_TIME_INDEX.HOUR03
                ms = 3 * 60 * 60000
            Case INTERVAL_TIME_INDEX.HOUR06
                ms = 6 * 60 * 60000
            Case INTERVAL_TIME_INDEX.HOUR12
                ms = 12 * 60 * 60000
            Case INTERVAL_TIME_INDEX.DAY01
                ms = 24 * 60 * 60000
            Case INTERVAL_TIME_INDEX.SEC01
        End Select

        ' The step must be a whole multiple of the monitoring interval so stepNum is an integer;
        ' otherwise it falls back to one point per update. E.g. 1000 ms with MIN05 gives 300000
        ' ms, which is 300 updates per point, while 7000 ms with MIN01 leaves a remainder of 4000
        ' and falls back to 7000.
        If ms < monitorIntervalMs Then
            ms = monitorIntervalMs
        ElseIf ms Mod monitorIntervalMs Then
            ms = monitorIntervalMs
        End If

        Return System.TimeSpan.FromMilliseconds(ms)
    End Function

    ''' <summary>
    ''' Sets the plot area to size and grows the control by the frame around it, the reverse of
    ''' SetPanelSize. The font is rebuilt first because every frame measurement uses it.
    ''' </summary>
    Public Sub SetGraphSize(ByVal size As Size)
        Dim frameSize As New Size(0, 0)

        Me.resizeFlag = False

        If Me.GaugeFont IsNot Nothing Then
            Me.GaugeFont.Dispose()
        End If

        Dim font_size As Single = 8

        Select Case graphConfig.TextSize
            Case TEXT_SIZE.MIDDLE
                font_size = 10
            Case TEXT_SIZE.BIG
                font_size = 12
        End Select

        Me.GaugeFont = New Font("MS Gothic", font_size)

        ' step time
        Me.stepTime = GetStepTime()

        If graphConfig.VerticalAxisDisplay Then
            ' gauge width
            frameSize.Width += GetGaugeWidth()

            ' A label row above the plot adds GetTextHeight; otherwise half a text row is kept at
            ' the top so the top tick label fits.
            If Me.IsVerticalUnit Or IsVerticalItem Then
                frameSize.Height += GetGaugeHeight() + GetTextHeight()
            Else
                ' text height /2, 上下40
                frameSize.Height += CInt(GaugeHeight / 2) + GetGaugeHeight()
            End If
            If IsVerticalRightMargin Then
                frameSize.Width += RIGHT_MARGIN
            End If
        ElseIf graphConfig.HorizontalAxisDisplay Then
            If IsVerticalItem Then
                frameSize.Height += GetGaugeHeight() + GetTextHeight()
            Else
                ' gauge height
                frameSize.Height += GetGaugeHeight()
            End If
        End If

        ' The minimum size keeps the frame plus 10 px for the plot.
        Me.MinimumSize = New Size(10 + frameSize.Width, 10 + frameSize.Height)
        Me.Width = size.Width + frameSize.Width
        Me.Height = size.Height + frameSize.Height
        ' PictureGraph is sized directly because the Resize handler stays suppressed until
        ' resizeFlag is restored.
        PictureGraph.Size = size

        Me.resizeFlag = True
    End Sub

    ''' <summary>
    ''' Lays out the plot box inside the current control size. Its left edge comes after the gauge,
    ''' its top below any label row, and its height excludes the bottom strip. Its width excludes
    ''' the gauge and the optional right margin. The resulting size is written back into
    ''' graphConfig.
    ''' </summary>
    Public Sub SetPanelSize()
        Dim frameSize As New Size(0, 0)

        ' safety
        If graphConfig Is Nothing Then Return

        ' The font is rebuilt before any measurement, so GetGaugeWidth, GetTextHeight and
        ' GaugeHeight use the configured text size.
        If Me.GaugeFont IsNot Nothing Then
            Me.GaugeFont.Dispose()
        End If

        Dim font_size As Single = 8

        Select Case graphConfig.TextSize
            Case TEXT_SIZE.MIDDLE
                font_size = 10
            Case TEXT_SIZE.BIG
                font_size = 12
        End Select

        Me.GaugeFont = New Font("MS Gothic", font_size)

        PictureBack.BackColor = Color.FromArgb(graphConfig.BackScaleColor)
        Me.PictureGraph.BackColor = Color.FromArgb(graphConfig.BackColor)

        ' gauge width
        Me.PictureGraph.Left = Me.GetGaugeWidth()

        If graphConfig.VerticalAxisDisplay Then
            If Me.IsVerticalUnit Or IsVerticalItem Then
                ' NumberOfDivision + 1 + parts of text
                Me.PictureGraph.Top = Me.GetTextHeight()
                Me.PictureGraph.Height = Me.Height - Me.GetGaugeHeight() - Me.GetTextHeight()
            Else
                ' NumberOfDivision + 1 + text heigt / 2
                Me.PictureGraph.Top = CInt(GaugeHeight / 2)
                Me.PictureGraph.Height = Me.Height - Me.GetGaugeHeight() - CInt(GaugeHeight / 2)
            End If
        ElseIf graphConfig.HorizontalAxisDisplay Then
            If Me.IsVerticalItem Then
                ' NumberOfDivision + 1 + parts of text
                Me.PictureGraph.Top = Me.GetTextHeight()
                Me.PictureGraph.Height = Me.Height - Me.GetGaugeHeight() - Me.GetTextHeight()
            Else
                Me.PictureGraph.Top = 0
                Me.PictureGraph.Height = Me.Height - Me.GetGaugeHeight()
            End If
        Else
            ' With neither axis shown, the plot fills the control.
            Me.PictureGraph.Top = 0
            Me.PictureGraph.Height = Me.Height
        End If

        If graphConfig.VerticalAxisDisplay Then
            If Me.IsVerticalRightMargin Then
                Me.PictureGraph.Width = Me.Width - Me.GetGaugeWidth() - Me.RIGHT_MARGIN
            Else
                Me.PictureGraph.Width = Me.Width - Me.GetGaugeWidth()
            End If
        Else
            Me.PictureGraph.Width = Me.Width
        End If

        ' Writing the size back lets the Items setter restore the same plot size later.
        graphConfig.Width = Me.PictureGraph.Width
        graphConfig.Height = Me.PictureGraph.Height
    End Sub

    Private Sub ControlGraphicGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Skipped while SetGraphSize is changing the size itself.
        If resizeFlag Then
            SetPanelSize()
        End If
    End Sub

    Private Sub ControlGraphicGraph_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave, PictureBack.MouseLeave, PictureGraph.MouseLeave
        ' Leave events of the control and both boxes are forwarded unchanged.
        RaiseEvent MouseLeave2(sender, e)
    End Sub

    Private Sub ControlGraphicGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, PictureBack.MouseMove, PictureGraph.MouseMove
        Dim arg As MouseEventArgs

        ' Events from the control itself already use its coordinates; events from a child box are
        ' relative to that box, so the position is recomputed from the cursor. The original sender
        ' is passed on.
        If sender Is Me Then
            With e
                arg = New MouseEventArgs(.Button, .Clicks, .X, .Y, .Delta)
            End With
        Else
            Dim p As Point = Me.PointToClient(Windows.Forms.Cursor.Position)

            With e
                arg = New MouseEventArgs(.Button, .Clicks, p.X, p.Y, .Delta)
            End With
        End If
        RaiseEvent MouseMove2(sender, arg)
    End Sub

    Private Sub ControlGraphicGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, PictureBack.MouseUp, PictureGraph.MouseUp
        Dim arg As MouseEventArgs

        ' Same coordinate conversion as the MouseMove handler.
        If sender Is Me Then
            With e
                arg = New MouseEventArgs(.Button, .Clicks, .X, .Y, .Delta)
            End With
        Else
            Dim p As Point = Me.PointToClient(Windows.Forms.Cursor.Position)

            With e
                arg = New MouseEventArgs(.Button, .Clicks, p.X, p.Y, .Delta)
            End With
        End If

        RaiseEvent MouseUp2(sender, arg)
    End Sub

    Private Sub ControlGraphicGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, PictureBack.MouseDown, PictureGraph.MouseDown

        Dim arg As MouseEventArgs

        ' Same coordinate conversion as the MouseMove handler.
        If sender Is Me Then
            With e
                arg = New MouseEventArgs(.Button, .Clicks, .X, .Y, .Delta)
            End With
        Else
            Dim p As Point = Me.PointToClient(Windows.Forms.Cursor.Position)

            With e
                arg = New MouseEventArgs(.Button, .Clicks, p.X, p.Y, .Delta)
            End With
        End If

        RaiseEvent MouseDown2(sender, arg)
    End Sub

    Public Sub SetGaugeImage()
        ' The vertical part always runs because it also draws the labels above the plot; the time
        ' scale runs only when enabled.
        SetVerticalAxisDisplay()

        If Me.graphConfig.HorizontalAxisDisplay Then
            SetHorizontalAxisDisplay()
        End If
    End Sub

    Public Sub ChangeProportion()
    End Sub

    ''' <summary>
    ''' Same dash-to-BAR mapping as CalcValue.CheckBAR, used for instantaneous CSV text.
    ''' </summary>
    Private Function CheckBAR(ByVal text As String) As String
        If text = "--" Or text = "----" Or text = "------" Then Return "BAR"
        Return text
    End Function
    ''' <summary>
    ''' Called for each measurement-module update. Every call from a watched module counts, and a
    ''' round is processed only when the count reaches channels.Count; earlier calls return. Each
    ''' round either becomes a point directly when stepNum is 1, or is fed to the accumulators,
    ''' which produce a point every stepNum rounds.
    ''' </summary>
    Public Sub UpdateMeasValue(ByVal measModule As Brilavel.SmartSite.MainObject.ClassMeasModule)
        If monitoring = False Then Return
        If channels.ContainsKey(measModule) = False Then Return

        channelCounts += 1

        Dim out_values() As Single, out_text() As String
        Dim i As Integer

        If channelCounts <> channels.Count Then Return
        ' The first complete round after MonitorStarted is discarded; MaxValue only marks that it
        ' has been seen.
        If prevDate = Nothing Then
            channelCounts = 0
            prevDate = Date.MaxValue
            Return
        End If

        ' 時刻が正確でないグラフはチェックを行う
        prevDate = graphConfig.aa(0).MeasMember.MeasDate
        ' Aligns the first point to a multiple of the step in time of day: with a 300 s step,
        ' 10:03:00 gives 36180 mod 300 = 180 and the round is skipped, while 10:05:00 gives 0 and
        ' is accepted.
        If graphExactly Then
            If (
                    prevDate.Hour * 3600 +
                    prevDate.Minute * 60 +
                    prevDate.Second
                ) Mod stepTime.TotalSeconds Then
                channelCounts = 0
                Return
            End If

            ' 時刻が正確なグラフが有ればチェック解除
            graphExactly = False
        End If

        ' Output arrays for the CSV row: a number per item, or text when the reading was not
        ' numeric.
        ReDim out_values(graphConfig.aa.Count), out_text(graphConfig.aa.Count)

        ' The first accepted round fixes startDate to the measurement time, so later labels and
        ' CSV rows count from it.
        If reLayout Then
            startDate = prevDate
        End If

        If stepNum = 1 Then
            For i = 0 To graphConfig.aa.Count - 1
                With graphConfig.aa(i)
                    Dim value As Single
                    ' NaN readings are stored as the 1.0E+15 gap marker.
                    If Single.IsNaN(.MeasMember.MeasValueExp) Then
                        value = 1.0E+15F
                    Else
                        value = .MeasMember.MeasValueExp
                    End If
                    graphValues(i).Add(value)
                    out_text(i) = String.Empty
                    ' A parsable string writes the number to the CSV; otherwise the raw text is
                    ' mapped as in CalcValue's INST case, e.g. "-OVER" becomes MINUSOVER.
                    If Single.TryParse(.MeasMember.StrMeasValue, out_values(i)) Then
                        out_values(i) = value
                    Else
                        out_text(i) = .MeasMember.StrMeasValue
                        If out_text(i) = "+OVER" Then
                            out_text(i) = "OVER"
                        ElseIf out_text(i) = "-OVER" Then
                            out_text(i) = "MINUSOVER"
                        End If
                        out_text(i) = CheckBAR(out_text(i))
                    End If
                End With
            Next

            ' curPos advances once per point, in step with the CSV row number.
            curPos += 1

            WriteCSVValues(out_values, out_text)
            DrawGraph()
        Else
            For i = 0 To graphConfig.aa.Count - 1
                With graphConfig.aa(i)
                    Me.calcValues(i).SetValue(graphConfig.aa(i))
                End With
            Next
            ' stepPoint 1 means this update closes the period, e.g. with stepNum 300 the 300th
            ' update after a reload produces the point.
            If stepPoint = 1 Then
                For i = 0 To graphConfig.aa.Count - 1
                    ' Drops the oldest point once a series holds more than maxPos, keeping the
                    ' list within the widest screen.
                    If (graphValues(i).Count - 1 >= maxPos) Then
                        graphValues(i).RemoveAt(0)
                    End If
                Next
                stepPoint = stepNum
                ' Periods of up to 60 updates are reduced here; longer ones go to a background
                ' task.
                If (stepNum <= 60) Then
                    For i = 0 To graphConfig.aa.Count - 1
                        If Me.calcValues(i).GetValue(graphConfig.aa(i), out_values(i), out_text(i)) Then
                            graphValues(i).Add(out_values(i))
                        Else
                            graphValues(i).Add(1.0E+15F)
                        End If
                    Next

                    curPos += 1

                    WriteCSVValues(out_values, out_text)
                    DrawGraph()
                Else
                    ' The accumulators being reduced are swapped for fresh ones, so SetValue calls
                    ' of the next period do not touch lists the task is reading.
                    Dim calcSnapshot(0 To graphConfig.aa.Count - 1) As CalcValue

                    For i = 0 To graphConfig.aa.Count - 1
                        calcSnapshot(i) = calcValues(i)
                        calcValues(i) = New CalcValue()
                    Next
                    calcTask = Task.Run(
                        Sub()
                            For k As Integer = 0 To graphConfig.aa.Count - 1
                                If calcSnapshot(k).GetValue(graphConfig.aa(k), out_values(k), out_text(k)) Then
                                    graphValues(k).Add(out_values(k))
                                Else
                                    graphValues(k).Add(1.0E+15F)
                                End If
                            Next

                            curPos += 1

                            WriteCSVValues(out_values, out_text)
                            ' DrawGraph touches controls and bitmaps, so it is marshalled to the
                            ' UI thread. BeginInvoke queues it without blocking the task.
                            Try
                                Me.BeginInvoke(Sub() If Not Me.IsDisposed Then DrawGraph())
                            Catch ex As InvalidOperationException
                                ' The handle is gone once the control is disposed, so there is nothing to redraw.
                            End Try
                            calcSnapshot = Nothing
                        End Sub
                    )
                End If
            Else
                ' Not the last update of the period, so the countdown continues.
                stepPoint -= 1
            End If
        End If

        ' Rebuilds layout, bitmaps and scales once, after startDate is known, so the time labels
        ' show real times.
        If reLayout Then
            SetPanelSize()
            ClearGaugeImage()
            SetGaugeImage()
            DrawGraph()
            reLayout = False
        End If

        ' Ready for the next round.
        channelCounts = 0
    End Sub


#Region "UI描画用メソッド"
    ''' <summary>
    ''' Background aggregation of the latest long period; MonitorStopped waits for it.
    ''' </summary>
    Private calcTask As Task

    ''' <summary>
    ''' PointNum is the pixel spacing between consecutive points; 1 without a configuration.
    ''' </summary>
    Private Function GetPixelStep() As Integer
        If graphConfig Is Nothing Then Return 1

        Return graphConfig.PointNum
    End Function

    ''' <summary>
    ''' Same value as GetPixelStep.
    ''' </summary>
    Private Function GetBarSize() As Integer
        If graphConfig Is Nothing Then Return 1

        Return graphConfig.PointNum
    End Function
#End Region

    ''' <summary>
    ''' Starts a monitoring session: resets counters and series, derives the step from intervalMs,
    ''' registers the modules to wait for and draws empty axes. When args holds "CSVPath", it also
    ''' opens the CSV file and writes its header.
    ''' </summary>
    Public Sub MonitorStarted(ByVal intervalMs As Integer, ByVal args As Dictionary(Of String, Object))

        monitoring = True
        curPos = 0
        reLayout = True
        Me.monitorIntervalMs = intervalMs
        csvLineNo = 0

        ' "timeNow" sets a provisional start time; the first accepted round in UpdateMeasValue
        ' replaces it because reLayout is set.
        If args.ContainsKey("timeNow") Then
            startDate = args("timeNow")
        End If

        stepTime = GetStepTime()
        ' Updates per point, e.g. a 5 minute step at 1000 ms gives 300.
        stepNum = CInt(stepTime.TotalMilliseconds / Me.monitorIntervalMs)
        stepPoint = Me.stepNum
        graphExactly = Me.graphConfig.GraphExactly

        ' Time-of-day alignment is turned off for monitoring intervals over one minute.
        If monitorIntervalMs > 60000 Then
            graphExactly = False
        End If

        Dim wdt As Integer = 0

        ' The series length cap allows one point per pixel across the widest screen.
        For Each scn As Screen In System.Windows.Forms.Screen.AllScreens
            If wdt < scn.Bounds.Width Then
                wdt = scn.Bounds.Width
            End If
        Next
        maxPos = wdt + 1

        channels.Clear()
        channelCounts = 0
        prevDate = Nothing
        calcTask = Nothing

        ' Items sharing a measurement module give one channels key, so a round waits for each
        ' module, not for each item.
        For i As Integer = 0 To graphConfig.aa.Count - 1
            With graphConfig.aa(i)
                calcValues(i) = New CalcValue
                channels(.MeasMember.Parent) = True
                graphValues(i).Clear()
            End With
        Next

        ' Draws the scales and an empty plot before any data arrives.
        SetGaugeImage()
        DrawGraph()

        ' CSV file
        Me.csvFilePath = String.Empty
        Me.csvBackupDateTime = String.Empty
        Me.csvBackupFilePath = String.Empty

        If args.ContainsKey("CSVPath") Then
            ' Optional keys: "spr" is the separator (default comma), "decimalPoint" selects the
            ' period formatter when it is a period and the comma formatter otherwise, and
            ' "decimalPointNumberCsv" sets the mantissa digits (default 4). "comment" is read
            ' without a check, so it must be present whenever "CSVPath" is.
            Me.csvSep = ","
            If args.ContainsKey("spr") Then
                Me.csvSep = args("spr")
            End If

            Dim decimalPoint As String = "."
            If args.ContainsKey("decimalPoint") Then
                decimalPoint = args("decimalPoint")
            End If
            Me.decimalPointNumberCsv = 4
            If args.ContainsKey("decimalPointNumberCsv") Then
                Me.decimalPointNumberCsv = args("decimalPointNumberCsv")
            End If
            Me.csvFormatter = If(decimalPoint = ".", TimeSeriesFormatterVB.CsvDecimalPeriod, TimeSeriesFormatterVB.CsvDecimalComma)

            Me.csvFilePath = args("CSVPath")
            ' A backup name needs both "CSVBackupDate" and "CSVPathBackup"; MonitorStopped
            ' combines them with startDate.
            If args.ContainsKey("CSVBackupDate") Then
                Me.csvBackupDateTime = args("CSVBackupDate")
                Me.csvBackupFilePath = args("CSVPathBackup")
            End If

            WriteCSVHeader(Me.csvFilePath, args("comment"))
        End If
    End Sub

#Region "描画関連処理"

#End Region
    '' 描画時実データを得る
#Region "描画時実データを得る"
    ''' <summary>
    ''' Index of the first series point that fits on screen, so the newest points fill the right
    ''' end. E.g. width 400 and PointNum 4 give (400 - 2) / 4 = 99.5, rounded to 100 points; with
    ''' 250 stored, the view starts at 150.
    ''' </summary>
    Private Function GetDataStartPos() As Integer
        Dim last_pos As Integer = CInt((Me.PictureGraph.Width - CInt((graphConfig.PointNum / 2))) / (graphConfig.PointNum))
        Dim start_pos As Integer

        If graphValues(0).Count <= last_pos Then
            start_pos = 0
        Else
            start_pos = graphValues(0).Count - last_pos
        End If

        Return start_pos
    End Function
    ''' <summary>
    ''' Same window computed from curPos, giving the absolute point number for time labels even
    ''' after old points were dropped from the series.
    ''' </summary>
    Private Function GetAbsolutePos() As Integer
        Dim last_pos As Integer = CInt((Me.PictureGraph.Width - CInt((graphConfig.PointNum / 2))) / (graphConfig.PointNum))
        Dim start_pos As Integer

        If Me.curPos <= last_pos Then
            start_pos = 0
        Else
            start_pos = (Me.curPos - last_pos)
        End If

        Return start_pos
    End Function

#End Region

    ''' <summary>
    ''' Writes the settings block and the column header. If Open fails, csvWrite becomes Nothing and
    ''' no rows are written.
    ''' </summary>
    Private Sub WriteCSVHeader(ByVal fileName As String, comment As String)
        If String.IsNullOrEmpty(fileName) Then Return
        csvWrite = New AsnycFileWriting
        If csvWrite.Open(fileName) Then
            csvWrite.WriteLine("#Graph Setting")
            csvWrite.Write("GraphInterval" & csvSep)
            ' The interval is written in the largest unit below its next threshold: 30 s as "30
            ' sec", 300 s as "5 min", 2 hours as "2 hour".
            If stepTime.TotalSeconds < 60 Then
                csvWrite.WriteLine("{0} sec", stepTime.TotalSeconds)
            ElseIf stepTime.TotalMinutes < 60 Then
                csvWrite.WriteLine("{0} min", stepTime.TotalMinutes)
            ElseIf Me.stepTime.TotalDays < 1 Then
                csvWrite.WriteLine("{0} hour", stepTime.TotalHours)
            Else
                csvWrite.WriteLine("{0} day", stepTime.TotalDays)
            End If

            csvWrite.Write("comment" & csvSep)
            csvWrite.WriteLine("""{0}""", comment)
            csvWrite.WriteLine("")

            csvWrite.WriteLine("#Graph Information")
            ' One row per item: graph number, instrument ID, member comment and calculation type.
            csvWrite.WriteLine("Graph" & csvSep & "Instrument" & csvSep & "Comment" & csvSep & "Value")

            Dim index As Integer
            Dim item As GraphItem
            For index = 0 To graphConfig.aa.Count - 1
                item = graphConfig.aa(index)
                csvWrite.WriteLine(
                    "Graph{0}" & csvSep & "{1}" & csvSep & "{2}" & csvSep & "{3}",
                    index + 1, item.MeasMember.Parent.GetStringID(),
                    item.MeasMember.Comment, GetCalcTypeCSV(item)
                )
            Next
            csvWrite.WriteLine("")

            ' No., Date, Timeの表示
            csvWrite.Write("No." & csvSep & "Date" & csvSep & "Time" & csvSep)

            Dim strvalue As String
            For index = 0 To graphConfig.aa.Count - 1
                Dim item1 As GraphItem = graphConfig.aa(index)

                ' Column names are Graph plus the item number, with the trimmed default unit in
                ' parentheses when it is not blank.
                strvalue = (index + 1).ToString()
                If Not String.IsNullOrEmpty(item1.MeasMember.DefaultUnit.Trim) Then
                    strvalue &= String.Format("({0})", item1.MeasMember.DefaultUnit.Trim())
                End If
                csvWrite.Write(csvSep & "Graph{0}", strvalue)
            Next
            csvWrite.WriteLine("")
        Else
            csvWrite = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Appends one data row: number, date and time, then one column per item. The time is startDate
    ''' plus csvLineNo steps, the nominal time of the point rather than the time it arrived.
    ''' </summary>
    Private Sub WriteCSVValues(ByVal values() As Single, ByVal values_text() As String)
        If csvWrite Is Nothing Then Return

        Dim times As Date
        Dim index As Integer
        Dim item As GraphItem
        Dim formatFloat As String
        ' Builds the separator followed by "{0:E<n>}", so numbers are written in scientific
        ' notation with n mantissa decimals and csvFormatter's decimal separator, e.g. n = 4
        ' writes 0.012345 as 1.2345E-002.
        Dim formatString = csvSep & "{0:" + String.Format("{0}{1}{2}", "E", Me.decimalPointNumberCsv, String.Empty) + "}"

        times = startDate
        times = times.AddMilliseconds(stepTime.TotalMilliseconds * csvLineNo)
        csvWrite.Write("{0}" & csvSep & "{1}" & csvSep & "{2}" & csvSep, csvLineNo + 1, times.ToString("yyyy/MM/dd"), times.ToString("HH:mm:ss"))

        For index = 0 To graphConfig.aa.Count - 1
            item = graphConfig.aa(index)

            ' An empty text means numeric; any text, such as OVER, MINUSOVER, BAR or a raw
            ' reading, is written as-is.
            If values_text(index) = String.Empty Then
                formatFloat = String.Format(Me.csvFormatter, formatString, CDbl(values(index)))
                csvWrite.Write(formatFloat)
            Else
                csvWrite.Write(csvSep & values_text(index))
            End If
        Next
        csvWrite.WriteLine("")

        csvLineNo += 1
    End Sub

    ''' <summary>
    ''' Ends monitoring. It waits up to 10 s for background aggregation, which writes CSV rows, so
    ''' the file is not closed beneath it, and then closes the CSV.
    ''' </summary>
    Public Sub MonitorStopped()

        If calcTask IsNot Nothing Then
            calcTask.Wait(10000)
            calcTask = Nothing
        End If

        monitoring = False

        If graphValues(0).Count Then
            PictureGraph.Invalidate()
        End If

        If csvWrite IsNot Nothing Then
            ' ena is True when no data row was written; the backup name puts startDate, formatted
            ' with csvBackupDateTime, into the {0} slot of csvBackupFilePath.
            Dim ena As Boolean = (csvLineNo = 0)
            Dim fn As String

            If String.IsNullOrEmpty(Me.csvBackupFilePath) Then
                fn = String.Empty
            Else
                fn = String.Format(Me.csvBackupFilePath, startDate.ToString(Me.csvBackupDateTime))
            End If
            csvWrite.Close(ena, fn)
            csvWrite = Nothing
        End If
    End Sub
#End Region

#Region "カスタム イベント"

#End Region

End Class
