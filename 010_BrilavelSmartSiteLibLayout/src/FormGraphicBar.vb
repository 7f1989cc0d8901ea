' Dialog that edits one bar graph part's settings: display range, alarm limits shown for
' reference, direction, limit line, gauge, scale counts, colors and the part's size. The
' constructor sets the size limits and calls Init, which loads the controls from the ControlSave,
' the measured member and the layout control. Edits stay in the controls and in private color
' fields until ButtonUpdate_Click passes CheckSetting. UpdateSaveData then writes them back,
' resizes the layout control and raises UpdateControlView. The gauge width is measured by the
' ControlGraphicBar from the ControlSave it was last given, so the stored range is written before
' each measurement and put back if the check fails.
Option Strict On
Option Explicit On
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.LibLayout.My.Resources

Public Class FormGraphicBar
    ''' <summary>
    ''' Raised only after a successful update, once the ControlSave and the layout control's size
    ''' hold the new values, so listeners can redraw the part.
    ''' </summary>
    Public Event UpdateControlView(sender As Object, e As System.EventArgs)
    ''' <summary>
    ''' Range and alarm boxes (max, min, alarm high, alarm low), filtered by Text_KeyPress and
    ''' searched by GetIndex.
    ''' </summary>
    Private textIp(3) As TextBox
    ''' <summary>
    ''' Size and scale boxes (width, height, scale, assist scale), which accept only digits and
    ''' backspace through Text_KeyPress1.
    ''' </summary>
    Private textIp1(3) As TextBox
    ''' <summary>
    ''' Unit labels beside the value boxes; Init gives all four the same unit text.
    ''' </summary>
    Private labelIp(3) As Label

    ''' <summary>
    ''' Keeps the KeyPress handlers from being attached twice if Init runs again on this instance.
    ''' </summary>
    Private fOnce As Boolean = False
    Private lmtLineColor As Color
    Private fileName As String
    ''' <summary>
    ''' Smallest bar size the width and height boxes may hold; the constructor uses the same length
    ''' for both.
    ''' </summary>
    Private minSize As Drawing.Size
    ''' <summary>
    ''' Largest size the part may take, counting any gauge, inside the parent's client area from the
    ''' layout control's location.
    ''' </summary>
    Private maxSize As Drawing.Size
    ''' <summary>
    ''' Extra width and height the gauge adds to the layout control; both are 0 while the gauge is
    ''' off, so the size boxes then show the full control size.
    ''' </summary>
    Private gaugeWidth As Integer
    Private gaugeHeight As Integer
    Private scaleColor As Color
    Private scaleBackColor As Color
    Private dataList As ControlSave
    Private measMember As MainObject.ClassMeasMember
    Private layoutControl As Control
    Private setting As MainObject.ModuleMeasMember.ClassMeasMemberSetting
    ''' <summary>
    ''' Part that measures the gauge; it must be handed the current ControlSave before GetGaugeWidth
    ''' gives a width for the current range.
    ''' </summary>
    Private measGraphic As ControlGraphicBar
    ''' <summary>
    ''' Index 0 holds the normal color and index 1 the alarm color, matching ButtonNormColor_Click
    ''' and ButtonAlarmColor_Click.
    ''' </summary>
    Private fColor(1) As Color
    Private bColor As Color
    ''' <summary>
    ''' Message Checkdigit shows when a value has more than seven significant digits; it is set here
    ''' rather than read from the resource class.
    ''' </summary>
    Private Res_Txt_digitError As String = "有効桁数が７桁を超えると数値の丸めが発生します。"
    ''' <summary>
    ''' length is the minimum bar size, r is the area the part lives in, and layctrl is the part's
    ''' control on the layout.
    ''' </summary>
    Friend Sub New(ByVal length As Integer, ByVal r As Control,
                   ByVal layctrl As Control, ByVal d As ControlSave, ByVal mem As MainObject.ClassMeasMember, ByVal graphic As ControlGraphicBar)
        ' AutoScaleMode の自動化のため
        Call ModuleFormTool.AutoScaleModeSetting(Me)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' フォントの設定
        Call ModuleFormTool.DefaultFontSetting(Me)

        ' Res 化
        InitResources()

        ' テキストボックスの配列化
        textIp(0) = TextMax
        textIp(1) = TextMin
        textIp(2) = TextAlarmHi
        textIp(3) = TextAlarmLo

        textIp1(0) = TextWidth
        textIp1(1) = TextHeight
        textIp1(2) = TextScale
        textIp1(3) = TextAssistScale

        'ラベルの配列化
        labelIp(0) = LabelUnit1
        labelIp(1) = LabelUnit2
        labelIp(2) = LabelUnit3
        labelIp(3) = LabelUnit4

        ' The control arrays are filled first because Init attaches handlers and writes labels
        ' through them. Example for the maximum: a client width of 800 and a control at X 100
        ' allow a width of 800 - 100 - 1 = 699.
        SetMinSize(length, length)
        SetMaxSize(r.ClientRectangle, layctrl.Location)

        ' Init runs last, after the resources and arrays are ready, since it reads and writes all
        ' of these controls.
        Init(d, layctrl, mem, graphic)
    End Sub
    ''' <summary>
    ''' Stores the smallest bar width and height that CheckSetting accepts.
    ''' </summary>
    Private Sub SetMinSize(w As Integer, h As Integer)
        minSize.Width = w
        minSize.Height = h
    End Sub

    ''' <summary>
    ''' The extra 1 pixel keeps the part's right and bottom edges inside the client rectangle.
    ''' </summary>
    Private Sub SetMaxSize(r As Rectangle, p As Point)
        maxSize.Width = r.Width - p.X - 1
        maxSize.Height = r.Height - p.Y - 1
    End Sub

    ''' <summary>
    ''' The gauge only adds size while its check box is ticked; otherwise both extras are cleared so
    ''' the size arithmetic drops the gauge.
    ''' </summary>
    Private Sub SetGaugeSize()
        If CheckGauge.Checked Then
            SetGaugeWidth()
            SetGaugeHeight()
        Else
            gaugeWidth = 0
            gaugeHeight = 0
        End If
    End Sub

    ''' <summary>
    ''' The graphic is given the ControlSave first so the width reflects the range stored there.
    ''' Argument 0 is passed as is.
    ''' </summary>
    Private Sub SetGaugeWidth()
        measGraphic.SetControlSave(dataList, measMember)
        gaugeWidth = measGraphic.GetGaugeWidth(0)
    End Sub

    ''' <summary>
    ''' The gauge always adds a fixed 20 pixels of height, whatever the range or direction.
    ''' </summary>
    Private Sub SetGaugeHeight()
        gaugeHeight = 20
    End Sub

    ''' <summary>
    ''' Stores the references the other methods use, then fills every control from the stored data.
    ''' The order below matters: the direction items must exist before one is picked, and the gauge
    ''' flag must be set before the gauge size is measured.
    ''' </summary>
    Private Sub Init(data As ControlSave, layControl As Control, member As MainObject.ClassMeasMember, graphic As ControlGraphicBar)
        dataList = data
        measMember = member
        layoutControl = layControl
        setting = measMember.GetMemberSetting()
        measGraphic = graphic
        Dim ii As Integer
        Dim hiValue As Single
        Dim loValue As Single

        ' Handlers are attached in code rather than with Handles because they are shared by every
        ' box in each array.
        If Not fOnce Then
            fOnce = True

            For ii = 0 To textIp.GetUpperBound(0) Step 1
                AddHandler textIp(ii).KeyPress, AddressOf Text_KeyPress
            Next
            For ii = 0 To textIp1.GetUpperBound(0) Step 1
                AddHandler textIp1(ii).KeyPress, AddressOf Text_KeyPress1
            Next
        End If

        ' ラベルにユニット
        For ii = 0 To labelIp.GetUpperBound(0) Step 1
            ' Builds one unit string from the member's exponent index and its base unit; every
            ' label gets the same text.
            labelIp(ii).Text = ModuleValue.ToExpString(ModuleValue.ToExpReal(measMember.GetMemberSetting.Disp.DgtExpIndex)) + measMember.GetMemberSetting.Disp.DefUnitWithoutExp
        Next

        ' Must run before ComboMove.Text is set below, which picks an item by the stored
        ' Direction index. An index outside 0 to 3 throws.
        ComboInit()

        ' Range values are shown through the same formatting as alarm values, at the member's
        ' digit exponent, so they read back through ToAlarmHiValue and ToAlarmLoValue.
        TextMax.Text = MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmString(dataList.Graphic.GraphicMax, setting.Disp.DgtExpIndex)
        TextMin.Text = MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmString(dataList.Graphic.GraphicMin, setting.Disp.DgtExpIndex)
        hiValue = measMember.AlarmHiValue
        loValue = measMember.AlarmLoValue
        ' An alarm value that fails IsMeasValueValid is shown as a row of dashes instead of a
        ' number.
        If MainObject.ClassMeasMember.IsMeasValueValid(hiValue) Then
            TextAlarmHi.Text = MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmString(hiValue, setting.Disp.DgtExpIndex)
        Else
            TextAlarmHi.Text = "----"
        End If
        If MainObject.ClassMeasMember.IsMeasValueValid(loValue) Then
            TextAlarmLo.Text = MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmString(loValue, setting.Disp.DgtExpIndex)
        Else
            TextAlarmLo.Text = "----"
        End If

        ComboMove.Text = CStr(ComboMove.Items.Item(dataList.Graphic.Direction))

        CheckLimit.Checked = dataList.Graphic.LimitLineEnabled
        lmtLineColor = Color.FromArgb(dataList.Graphic.LimitLineColor)

        ' The stored gauge flag is applied here, and SetGaugeSize measures the gauge only when it
        ' is ticked.
        CheckGauge.Checked = dataList.Graphic.GaugeEnabled
        SetGaugeSize()

        ' The size boxes show the bar without the gauge. Example: a control 300 wide with a gauge
        ' width of 60 shows 240, and UpdateSaveData adds the 60 back.
        TextWidth.Text = CStr(layoutControl.Width - gaugeWidth)
        TextHeight.Text = CStr(layoutControl.Height - gaugeHeight)

        TextScale.Text = CStr(dataList.Graphic.ScaleNumber)
        TextAssistScale.Text = CStr(dataList.Graphic.AssistScaleNumber)
        scaleColor = Color.FromArgb(dataList.Graphic.ScaleColor)
        scaleBackColor = Color.FromArgb(dataList.BackgroundColor)

        ' 色
        fColor(0) = Color.FromArgb(dataList.Monitor.NormalColor)
        fColor(1) = Color.FromArgb(dataList.Monitor.AlarmColor)
        bColor = Color.FromArgb(dataList.Graphic.PanelColor)

        ' Logic members lock most of the dialog; the size, scale and color controls not named in
        ' InitIsLogic stay usable.
        If measMember.IsLogic Then
            InitIsLogic()
        End If

        ' The limit line can only be turned on when the member has alarms enabled.
        If measMember.AlarmEnabled Then
            CheckLimit.Enabled = True
        Else
            CheckLimit.Enabled = False
        End If

        ' Called with Nothing only to bring the color buttons and scale boxes into line with the
        ' check boxes just loaded.
        CheckLimit_Click(Nothing, Nothing)
        CheckGauge_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Disables the range, direction, limit line, gauge and panel color controls for logic members.
    ''' </summary>
    Private Sub InitIsLogic()
        TextMax.Enabled = False
        TextMin.Enabled = False
        ComboMove.Enabled = False
        CheckLimit.Enabled = False
        CheckGauge.Enabled = False
        ButtonBackColor.Enabled = False

    End Sub

    ''' <summary>
    ''' Items are added in a fixed order because a stored Direction is used directly as the item
    ''' index and SelectedIndex is compared with ControlGraphicBarDirection values.
    ''' </summary>
    Private Sub ComboInit()
        ComboMove.Items.Add(FormGraphicBar_Res.Res_Direction1)
        ComboMove.Items.Add(FormGraphicBar_Res.Res_Direction2)
        ComboMove.Items.Add(FormGraphicBar_Res.Res_Direction3)
        ComboMove.Items.Add(FormGraphicBar_Res.Res_Direction4)
        ComboMove.Text = CStr(ComboMove.Items.Item(0))
    End Sub

    ''' <summary>
    ''' Filtering applies only when GetSubUnitValueString returns E+00 for the key; for any other
    ''' result the key passes unchanged.
    ''' </summary>
    Private Sub Text_KeyPress(sender As Object, e As KeyPressEventArgs)

        If MainObject.ModuleMeasMember.ClassMeasMemberSetting.GetSubUnitValueString(e.KeyChar) = "E+00" Then
            ' Asc codes for backspace, E, e, plus, minus and the decimal point, so exponent
            ' notation and signs can be typed.
            Dim allowKeys As Integer() = {8, 69, 101, 43, 45, 46}
            Dim keyCount As Integer = allowKeys.GetUpperBound(0)

            For i As Integer = 0 To keyCount
                If Asc(e.KeyChar) = allowKeys(i) Then
                    Exit Sub
                End If
            Next

            ' Asc codes 48 to 57 are the digits 0 to 9; any other key is replaced with a null
            ' character and marked handled so the box ignores it.
            If Not ((Asc(e.KeyChar) >= 48) And (Asc(e.KeyChar) <= 57)) Then
                e.KeyChar = ControlChars.NullChar
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only backspace and the digits 0 to 9 pass, so sizes and scale counts cannot be typed with a
    ''' sign or a decimal point.
    ''' </summary>
    Private Sub Text_KeyPress1(sender As Object, e As KeyPressEventArgs)
        Dim allowKeys As Integer() = {8}
        Dim keyCount As Integer = allowKeys.GetUpperBound(0)

        For ii As Integer = 0 To keyCount
            If Asc(e.KeyChar) = allowKeys(ii) Then
                Exit Sub
            End If
        Next

        If Not ((Asc(e.KeyChar) >= 48) And (Asc(e.KeyChar) <= 57)) Then
            e.KeyChar = ControlChars.NullChar
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter runs the same update as the update button; this handler has no Handles clause.
    ''' </summary>
    Private Sub Text_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                ButtonUpdate_Click(sender, e)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Checks in order: range, gauge fit, width, height, scale and assist scale; the first failure
    ''' shows a message, selects the box concerned and returns False.
    ''' </summary>
    Private Function CheckSetting() As Boolean
        Dim msg As String = ""

        Dim widthStr As String = TextWidth.Text
        Dim heightStr As String = TextHeight.Text

        If Not CheckHiLowValueSetting() Then
            Return False
        End If

        ' The new range is written to the ControlSave before measuring, because the gauge width
        ' depends on it; ButtonUpdate_Click puts the old range back when this function fails.
        If CheckGauge.Checked Then
            UpdateSaveDataForGaugeWidth()
            SetGaugeWidth()
            ' The gauge does not fit when the space left after it is under the minimum bar size;
            ' the gauge is then unticked and its controls disabled.
            If maxSize.Width < gaugeWidth + minSize.Width Then
                ModuleSystem.AppMsgBox(FormGraphicBar_Res.Res_GaugeWidthError, MsgBoxStyle.Exclamation)
                ' The dialog returns False here even though the gauge is now off, so the user has
                ' to press update again.
                CheckGauge.Checked = False
                CheckGauge_Click(Nothing, Nothing)
                Return False
            End If

            SetGaugeHeight()
            If maxSize.Height < gaugeHeight + minSize.Height Then
                ModuleSystem.AppMsgBox(FormGraphicBar_Res.Res_GaugeHeightError, MsgBoxStyle.Exclamation)
                CheckGauge.Checked = False
                CheckGauge_Click(Nothing, Nothing)
                Return False
            End If
        End If
        ' Brings gaugeWidth and gaugeHeight up to date for the width and height checks below; both
        ' are 0 if the gauge is off.
        SetGaugeSize()

        '幅
        If IsNumeric(widthStr) Then
            ' Allowed width runs from minSize.Width to maxSize.Width less the gauge. Example:
            ' minimum 20, maximum 699, gauge 60 gives 20 to 639.
            If CInt(widthStr) >= minSize.Width AndAlso CInt(widthStr) <= maxSize.Width - gaugeWidth Then
            Else
                ' When only one width fits, the message names that single value instead of a
                ' range.
                If minSize.Width <> maxSize.Width - gaugeWidth Then
                    msg = String.Format(FormGraphicBar_Res.Res_GraphicBarWidthRangeError, minSize.Width, maxSize.Width - gaugeWidth)
                Else
                    msg = String.Format(FormGraphicBar_Res.Res_GraphicBarWidthSetError, minSize.Width)
                End If
                ModuleSystem.AppMsgBox(msg, MsgBoxStyle.Exclamation)
                TextWidth.Select()
                TextWidth.Select(0, TextWidth.Text.Length)
                Return False
            End If
        Else
            msg = FormGraphicBar_Res.Res_GraphicBarWidthError
            ModuleSystem.AppMsgBox(msg, MsgBoxStyle.Exclamation)
            TextWidth.Select()
            TextWidth.Select(0, TextWidth.Text.Length)
            Return False
        End If

        '高さ
        If IsNumeric(heightStr) Then
            If CInt(heightStr) >= minSize.Height AndAlso CInt(heightStr) <= maxSize.Height - gaugeHeight Then
            Else
                If minSize.Height <> maxSize.Height - gaugeHeight Then
                    msg = String.Format(FormGraphicBar_Res.Res_GraphicBarHeightRangeError, minSize.Height, maxSize.Height - gaugeHeight)
                Else
                    msg = String.Format(FormGraphicBar_Res.Res_GraphicBarHeightSetError, minSize.Height)
                End If
                ModuleSystem.AppMsgBox(msg, MsgBoxStyle.Exclamation)
                TextHeight.Select()
                TextHeight.Select(0, TextHeight.Text.Length)
                Return False
            End If
        Else
            msg = FormGraphicBar_Res.Res_GraphicBarHeightError
            ModuleSystem.AppMsgBox(msg, MsgBoxStyle.Exclamation)
            TextHeight.Select()
            TextHeight.Select(0, TextHeight.Text.Length)
            Return False
        End If

        'ゲージ有効の場合
        'ゲージcalcScale
        If Not IsNumeric(TextScale.Text) OrElse CInt(TextScale.Text) <= 0 Then
            msg = FormGraphicBar_Res.Res_ScaleError
            ModuleSystem.AppMsgBox(msg, MsgBoxStyle.Exclamation)
            TextScale.Select()
            TextScale.Select(0, TextScale.Text.Length)
            Return False
        End If
        ' 補助目盛
        If Not IsNumeric(TextAssistScale.Text) OrElse CInt(TextAssistScale.Text) <= 0 Then
            msg = FormGraphicBar_Res.Res_AssistScaleError
            ModuleSystem.AppMsgBox(msg, MsgBoxStyle.Exclamation)
            TextAssistScale.Select()
            TextAssistScale.Select(0, TextAssistScale.Text.Length)
            Return False
        End If
        ' Scale and assist scale must both be positive whole numbers; they are checked even when
        ' their boxes are disabled.
        Return True

    End Function

    ''' <summary>
    ''' Checks the range boxes for empty text, formats them, then lets CheckAlarmString_Monitoring
    ''' judge the pair; on failure the message is shown and the failing box is focused.
    ''' </summary>
    Private Function CheckHiLowValueSetting() As Boolean

        Dim msg As String = ""

        Dim maxStr As String = TextMax.Text
        Dim minStr As String = TextMin.Text

        Dim focusBox As TextBox = Nothing

        ' Both checks run; if both boxes are blank, the max message and max box win because they
        ' are set last.
        If String.IsNullOrWhiteSpace(minStr) Then
            msg = FormGraphicBar_Res.Res_SettingLoError
            focusBox = TextMin
        End If
        If String.IsNullOrWhiteSpace(maxStr) Then
            msg = FormGraphicBar_Res.Res_SettingHiError
            focusBox = TextMax
        End If
        ' The blank-box message goes through MessageBox.Show, while range errors below use
        ' ModuleSystem.AppMsgBox.
        If msg <> "" Then
            _FocusTextBox(focusBox)
            MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The boxes are formatted before the pair is checked, so the check sees the formatted
        ' text.
        MainObject.ModuleMeasMember.ClassMeasMemberSetting.FormatInputValue(TextMin, TextMax,
                                                                            minStr,
                                                                            maxStr)

        ' A MinError focuses the min box; every other non-success result focuses the max box.
        Select Case MainObject.ModuleMeasMember.ClassMeasMemberSetting.CheckAlarmString_Monitoring(minStr, maxStr, msg)
            Case MainObject.ModuleMeasMember.ClassMeasMemberSetting.CheckAlarmStringResult.Success
                Return True

            Case MainObject.ModuleMeasMember.ClassMeasMemberSetting.CheckAlarmStringResult.MinError
                focusBox = TextMin

            Case Else
                focusBox = TextMax
        End Select

        If focusBox IsNot Nothing Then
            _FocusTextBox(focusBox)

            ModuleSystem.AppMsgBox(msg, MsgBoxStyle.Exclamation)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Selecting all the text lets the user retype a rejected value straight away.
    ''' </summary>
    Private Sub _FocusTextBox(_TextBox As TextBox)
        ' 反転選択する。
        _TextBox.SelectionStart = 0
        _TextBox.SelectionLength = _TextBox.TextLength
        ' フォーカスを設定する。
        _TextBox.Focus()
    End Sub

    ''' <summary>
    ''' Returns the position of sender in the range and alarm array, or -1 when sender is another
    ''' control.
    ''' </summary>
    Private Function GetIndex(ByVal sender As Object) As Integer
        Dim ii As Integer
        For ii = 0 To textIp.GetUpperBound(0) Step 1
            If sender Is textIp(ii) Then
                Return ii
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Writes every edited value to the ControlSave and resizes the layout control. It runs only
    ''' after CheckSetting succeeds, since the CInt calls expect numeric text.
    ''' </summary>
    Private Sub UpdateSaveData()
        dataList.Graphic.GraphicMax =
            MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmHiValue(TextMax.Text, setting.Disp.DgtExpIndex)
        dataList.Graphic.GraphicMin =
            MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmLoValue(TextMin.Text, setting.Disp.DgtExpIndex)

        ' The combo index is stored as the direction, so it must match the item order set up by
        ' ComboInit.
        dataList.Graphic.Direction = ComboMove.SelectedIndex
        dataList.Graphic.LimitLineEnabled = CheckLimit.Checked
        dataList.Graphic.LimitLineColor = lmtLineColor.ToArgb()

        dataList.Graphic.GaugeEnabled = CheckGauge.Checked
        dataList.Graphic.ScaleNumber = CInt(TextScale.Text)
        dataList.Graphic.AssistScaleNumber = CInt(TextAssistScale.Text)
        dataList.Graphic.ScaleColor = scaleColor.ToArgb
        dataList.BackgroundColor = scaleBackColor.ToArgb

        ' 色
        dataList.Monitor.NormalColor = fColor(0).ToArgb()
        dataList.Monitor.AlarmColor = fColor(1).ToArgb()
        dataList.Graphic.PanelColor = bColor.ToArgb()

        ' The gauge extras are added back, so the control's size covers both the bar and the
        ' gauge.
        layoutControl.Width = CInt(TextWidth.Text) + gaugeWidth
        layoutControl.Height = CInt(TextHeight.Text) + gaugeHeight
    End Sub

    ''' <summary>
    ''' Writes only the range, so the gauge can be measured against it before the other settings are
    ''' checked.
    ''' </summary>
    Private Sub UpdateSaveDataForGaugeWidth()
        dataList.Graphic.GraphicMax =
            MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmHiValue(TextMax.Text, setting.Disp.DgtExpIndex)
        dataList.Graphic.GraphicMin =
            MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmLoValue(TextMin.Text, setting.Disp.DgtExpIndex)
    End Sub

    ''' <summary>
    ''' The gauge is only offered for the Bottom direction. Other directions clear and disable it.
    ''' </summary>
    Private Sub ComboMove_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboMove.SelectedIndexChanged
        Dim flagEnabled = True
        ' SelectedIndex is compared directly with the enum value, so combo item order must match
        ' ControlGraphicBarDirection.
        If ComboMove.SelectedIndex <> ControlGraphicBarDirection.Bottom Then
            CheckGauge.Checked = False
            flagEnabled = False
        End If

        CheckGauge.Enabled = flagEnabled
        CheckGauge_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies the old range, validates, then on success stores the range, measures the gauge again
    ''' if ticked, writes every setting and notifies listeners.
    ''' </summary>
    Private Sub ButtonUpdate_Click(sender As Object, e As EventArgs) Handles ButtonUpdate.Click
        ' CheckSetting measures the gauge with the new range stored, so a failed check puts the
        ' old range back in the part.
        Dim graphicMax As Single = dataList.Graphic.GraphicMax
        Dim graphicMin As Single = dataList.Graphic.GraphicMin
        If Not CheckSetting() Then
            dataList.Graphic.GraphicMax = graphicMax
            dataList.Graphic.GraphicMin = graphicMin
            measGraphic.SetControlSave(dataList, measMember)
            Return
        End If

        ' The range is written and the gauge measured again here, so gaugeWidth matches the saved
        ' range when UpdateSaveData sizes the control.
        UpdateSaveDataForGaugeWidth()
        If CheckGauge.Checked Then
            SetGaugeWidth()
        End If

        UpdateSaveData()
        ' Raised with the update button's or text box's own sender and arguments.
        RaiseEvent UpdateControlView(sender, e)

    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The limit line color is edited only while the limit line is on; the choice stays in
    ''' lmtLineColor until an update.
    ''' </summary>
    Private Sub ButtonLimitColor_Click(sender As Object, e As EventArgs) Handles ButtonLimitColor.Click
        If CheckLimit.Checked Then
            Dim lmtLineColorDlg = ColorDialogEx.Create
            lmtLineColorDlg.Color = lmtLineColor
            If lmtLineColorDlg.ShowDialog() = DialogResult.OK Then
                lmtLineColor = lmtLineColorDlg.Color
            End If
        End If
    End Sub

    ''' <summary>
    ''' The gauge line and gauge background colors can only be changed while the gauge is on.
    ''' </summary>
    Private Sub ButtonGaugeLineColor_Click(sender As Object, e As EventArgs) Handles ButtonGaugeLineColor.Click
        If CheckGauge.Checked Then
            Dim gaugeLineColorDlg = ColorDialogEx.Create
            gaugeLineColorDlg.Color = scaleColor
            If gaugeLineColorDlg.ShowDialog() = DialogResult.OK Then
                scaleColor = gaugeLineColorDlg.Color
            End If
        End If
    End Sub

    Private Sub ButtonGaugeBackColor_Click(sender As Object, e As EventArgs) Handles ButtonGaugeBackColor.Click
        If CheckGauge.Checked Then
            Dim setBackColor = ColorDialogEx.Create
            setBackColor.Color = scaleBackColor
            If setBackColor.ShowDialog() = DialogResult.OK Then
                scaleBackColor = setBackColor.Color
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index 0 of fColor is the normal color.
    ''' </summary>
    Private Sub ButtonNormColor_Click(sender As Object, e As EventArgs) Handles ButtonNormColor.Click
        Dim ii As Integer = 0

        Dim setColor = ColorDialogEx.Create
        setColor.Color = fColor(ii)
        If setColor.ShowDialog() = DialogResult.OK Then
            fColor(ii) = setColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Index 1 of fColor is the alarm color.
    ''' </summary>
    Private Sub ButtonAlarmColor_Click(sender As Object, e As EventArgs) Handles ButtonAlarmColor.Click
        Dim ii As Integer = 1

        Dim setColor = ColorDialogEx.Create
        setColor.Color = fColor(ii)
        If setColor.ShowDialog() = DialogResult.OK Then
            fColor(ii) = setColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Sets the panel color, which is saved as the graphic's PanelColor on update.
    ''' </summary>
    Private Sub ButtonBackColor_Click(sender As Object, e As EventArgs) Handles ButtonBackColor.Click
        Dim setColor = ColorDialogEx.Create
        setColor.Color = bColor
        If setColor.ShowDialog() = DialogResult.OK Then
            bColor = setColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Keeps the limit color button enabled only while the limit line check box is ticked.
    ''' </summary>
    Private Sub CheckLimit_Click(sender As Object, e As EventArgs) Handles CheckLimit.Click
        Dim flg As Boolean

        flg = CheckLimit.Checked

        ButtonLimitColor.Enabled = flg
    End Sub

    ''' <summary>
    ''' Enables the gauge color buttons and both scale boxes only while the gauge check box is
    ''' ticked.
    ''' </summary>
    Private Sub CheckGauge_Click(sender As Object, e As EventArgs) Handles CheckGauge.Click
        Dim flg As Boolean

        flg = CheckGauge.Checked
        ButtonGaugeLineColor.Enabled = flg
        ButtonGaugeBackColor.Enabled = flg
        TextScale.Enabled = flg
        TextAssistScale.Enabled = flg
    End Sub

    ''' <summary>
    ''' Sets every caption from the resource class; called from the constructor before any data is
    ''' loaded.
    ''' </summary>
    Private Sub InitResources()
        Label1.Text = FormGraphicBar_Res.Res_Max
        Label2.Text = FormGraphicBar_Res.Res_Min
        Label3.Text = FormGraphicBar_Res.Res_Hi
        Label4.Text = FormGraphicBar_Res.Res_Lo
        ButtonUpdate.Text = FormGraphicBar_Res.Res_Update
        ButtonClose.Text = FormGraphicBar_Res.Res_Close

        Label5.Text = FormGraphicBar_Res.Res_Direction
        CheckLimit.Text = FormGraphicBar_Res.Res_Limit
        ButtonLimitColor.Text = FormGraphicBar_Res.Res_LimitColor
        Label6.Text = FormGraphicBar_Res.Res_Width
        Label7.Text = FormGraphicBar_Res.Res_Height
        CheckGauge.Text = FormGraphicBar_Res.Res_Gauge
        ButtonGaugeLineColor.Text = FormGraphicBar_Res.Res_GaugeLineColor
        Label8.Text = FormGraphicBar_Res.Res_Scale
        ButtonGaugeBackColor.Text = FormGraphicBar_Res.Res_GaugeBackColor
        ButtonNormColor.Text = FormGraphicBar_Res.Res_NormColor
        ButtonAlarmColor.Text = FormGraphicBar_Res.Res_AlarmColor
        ButtonBackColor.Text = FormGraphicBar_Res.Res_BackColor
        Label9.Text = FormGraphicBar_Res.Res_AssistScale

        GroupGauge.Text = FormGraphicBar_Res.Res_GaugeSet
        GroupLimitLine.Text = FormGraphicBar_Res.Res_LimitLineSet
        GroupBar.Text = FormGraphicBar_Res.Res_BarSet
        GroupDispRange.Text = FormGraphicBar_Res.Res_DispRangeSet

        ' Title
        Me.Text = FormGraphicBar_Res.Res_Title
    End Sub

    ''' <summary>
    ''' Enter checks the range and, when it is valid, moves focus to the next control in tab order.
    ''' </summary>
    Private Sub TextMax_KeyDown(sender As Object, e As KeyEventArgs) Handles TextMax.KeyDown
        If e.KeyData = System.Windows.Forms.Keys.Enter Then
            If CheckHiLowValueSetting() Then
                Me.SelectNextControl(CType(sender, Control), True, True, True, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter checks the range and, when it is valid, moves focus to the update button.
    ''' </summary>
    Private Sub TextMin_KeyDown(sender As Object, e As KeyEventArgs) Handles TextMin.KeyDown
        If e.KeyData = System.Windows.Forms.Keys.Enter Then
            If CheckHiLowValueSetting() Then
                ButtonUpdate.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box until the range is valid.
    ''' </summary>
    Private Sub TextMax_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TextMax.Validating
        If Not CheckHiLowValueSetting() Then
            e.Cancel = True

            ' 反転選択する。
            _FocusTextBox(CType(sender, TextBox))
        End If
    End Sub

    Private Sub TextMin_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TextMin.Validating
        If Not CheckHiLowValueSetting() Then
            e.Cancel = True
            ' 反転選択する。
            _FocusTextBox(CType(sender, TextBox))
        End If
    End Sub

    ''' <summary>
    ''' Both range boxes share one handler, so editing either box checks both.
    ''' </summary>
    Private Sub TextMax_TextChanged(sender As Object, e As EventArgs) Handles TextMax.TextChanged
        TextHiLow_TextChanged(sender, e)
    End Sub

    Private Sub TextMin_TextChanged(sender As Object, e As EventArgs) Handles TextMin.TextChanged
        TextHiLow_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' TextMin is checked only if TextMax passes, so each keystroke shows at most one digit
    ''' warning.
    ''' </summary>
    Private Sub TextHiLow_TextChanged(sender As Object, e As EventArgs)
        If Checkdigit(TextMax) = True Then
            Checkdigit(TextMin)
        End If

    End Sub

    ''' <summary>
    ''' Counts the significant digits of the mantissa and warns when there are more than seven,
    ''' about the most a Single keeps. Text that does not parse, or a value of zero, passes.
    ''' </summary>
    Private Function Checkdigit(ByVal _text As TextBox) As Boolean
        Dim cZero As Char = "0"c
        Dim stringDigit As String = ""
        Dim _value As Single

        If Single.TryParse(_text.Text, _value) Then

            ' Signs and the decimal point are removed and leading zeros trimmed. Example:
            ' 0012.3400 becomes 123400.
            Dim trimText As String = _text.Text.Replace(".", "").Replace("+", "").Replace("-", "").TrimStart(cZero)
            ' The E is searched case-insensitively. Example: 1.2345678E+03 becomes 12345678E03,
            ' with E at index 8, so the mantissa 12345678 has 8 digits and is rejected.
            Dim eIndex As Integer = trimText.TrimEnd(cZero).ToUpperInvariant.IndexOf("E")

            If eIndex < 0 Then
                stringDigit = trimText.TrimEnd(cZero)
            Else
                stringDigit = trimText.Substring(0, eIndex).TrimEnd(cZero)
            End If

            ' Focus moves to the box and its text is selected before the message, so the user can
            ' retype the value at once.
            If _value <> 0 AndAlso stringDigit.Length > 7 Then
                Dim msg As String = Res_Txt_digitError
                _text.Focus()
                _text.SelectAll()
                MessageBox.Show(msg, "", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        Return True
    End Function
End Class
