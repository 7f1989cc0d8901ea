' Provides a settings page for one graph item, shown inside a tab page of a TabControl, that loads
' a GraphItem into its controls, validates edits and writes them back. ControlGraphPage_Load and
' RedisplayData fill the controls from PageItem, and UpdateData checks the range text and copies
' every field back. The display range is stored in the measurement member's base scale: it is
' divided by a power of ten on save, and the opposite power is applied on load. Colours go
' straight into PageItem from the colour dialogs. ButtonCopy_Click pulls settings from another
' page's item and then redisplays this one.
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting
Imports Brilavel.SmartSite.MainObject
Imports System.Globalization

Public Class ControlGraphPage

    ''' <summary>
    ''' Index of the "no prefix" entry in ComboUnit, whose items run f, p, n, micro, m, none, k, M,
    ''' G, T, so entry 5 is the localized "none" text.
    ''' </summary>
    Private Const UNIT_NONE As Integer = 5
    ''' <summary>
    ''' The item this page edits; UpdateData, the colour buttons and ButtonCopy_Click write into it,
    ''' and ButtonCopy_Click also reads another page's PageItem directly.
    ''' </summary>
    Dim PageItem As GraphItem
    Public Sub New(ByVal item As GraphItem, running As Boolean)
        MyBase.New()
        Me.PageItem = item
        ' Stored before InitializeComponent so that the Load handler can read it when it disables
        ' controls during a run.
        IsRunning = running
        InitializeComponent()

        CheckThisItem.Text = Global.My.Resources.ControlGraphPage_Res.Res_SelectedItem                       '「この項目を選択する」
        ButtonItemDelete.Text = Global.My.Resources.ControlGraphPage_Res.Res_DeleteItem                        '「削除」
        Group1.Text = Global.My.Resources.ControlGraphPage_Res.Res_ItemName                             '「項目名」
        GroupBox1.Text = Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange                            '「表示範囲設定」
        LabelMax.Text = Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_Maximum                           '「最大値」
        LabelMin.Text = Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_Minimum                           '「最小値」
        LabelUpperLimit.Text = Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_UpperLimit                       '「上限値」
        LabelLowerLimit.Text = Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_LowerLimit                       '「下限値」
        Label1.Text = Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_UnitPrefix                        '「補助単位」
        Label2.Text = Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_DecimalPlace                       '「小数点以下桁数」
        Group3.Text = Global.My.Resources.ControlGraphPage_Res.Res_VerticalAxis                              '「縦軸設定」
        CheckGauge.Text = Global.My.Resources.ControlGraphPage_Res.Res_VerticalAxis_DisplayGrid                       '「グリッド表示」
        LabelDivisionNumber.Text = Global.My.Resources.ControlGraphPage_Res.Res_VerticalAxis_DivScale                        '「目盛の分割数」
        LabelSubDivisionNumber.Text = Global.My.Resources.ControlGraphPage_Res.Res_VerticalAxis_DivAuxiliaryScale             '「補助目盛の分割数」
        ButtonGaugeBackColor.Text = Global.My.Resources.ControlGraphPage_Res.Res_VerticalAxis_ScaleColor                    '「目盛色」
        ButtonGaugeLineColor.Text = Global.My.Resources.ControlGraphPage_Res.Res_VerticalAxis_GridColor                     '「グリッド色」
        Group4.Text = Global.My.Resources.ControlGraphPage_Res.Res_HiLoLimit                                   '「上下限値設定」
        CheckLimit.Text = Global.My.Resources.ControlGraphPage_Res.Res_HiLoLimit_Display                             '「表示」
        ButtonLimitColor.Text = Global.My.Resources.ControlGraphPage_Res.Res_HiLoLimit_LineColor                       '「線色」
        Group5.Text = Global.My.Resources.ControlGraphPage_Res.Res_LineSetting                                 '「グラフ設定」
        LabelDisplayType.Text = Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_DisplayValue                            '「表示値」
        LabelLineThickness.Text = Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_Thickness                          '「線の太さ」
        LabelLineType.Text = Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_Type                                '「線の種類」
        LabelMarkType.Text = Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType                           '「マーカーの種類」
        LabelMarkerSize.Text = Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerSize                          '「マーカーの大きさ」
        ButtonGraphLineColor.Text = Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_LineColor                      '「線色」
        ButtonCopy.Text = Global.My.Resources.ControlGraphPage_Res.Res_Txt_Btn_SettngCopy

        ComboUnit.Items.Clear()
        ' The order must match UNIT_NONE, and each item's text is also looked up in
        ' ModuleValue.ExpStringArray and ComboUnit.Items when the prefix is saved or restored.
        ComboUnit.Items.AddRange(New Object() {"f", "p", "n", Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_UnitPrefix_Combo_Micro, "m", Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_UnitPrefix_Combo_None, "k", "M", "G", "T"})             '「μ」, 「なし」
        ComboDisplayType.Items.Clear()
        ' The selected index is saved unchanged as PageItem.DisplayType, so the order of these
        ' entries is the stored meaning.
        ComboDisplayType.Items.AddRange(New Object() {Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_DisplayValue_Combo_Inst, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_DisplayValue_Combo_Avg, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_DisplayValue_Combo_Max, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_DisplayValue_Combo_Min})     '「瞬時値」, 「平均値」, 「最大値」, 「最小値」
        ComboMarkerType.Items.Clear()
        ' Index 0 is "no marker"; PictureGraph_Paint draws markers only for index 1 and above.
        ComboMarkerType.Items.AddRange(New Object() {Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_None, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Circle, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Square, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Triangle, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Cross, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Plus, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Star, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Line, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_RevertTriangle, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Diamond, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_MarkerType_Combo_Asterisk})        '「表示なし」, 「円」, 「四角」, 「三角」
        ' Copying settings is blocked while running, and the Load handler also locks the display
        ' type and delete button.
        If running Then
            ButtonCopy.Enabled = False
        Else
            ButtonCopy.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Both events pass the parent tab page as sender, not this control, so a handler can tell
    ''' which tab raised them.
    ''' </summary>
    Public Event DeleteItem(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event CheckItem(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Four colour buttons whose array position selects which PageItem colour a click edits; filled
    ''' in the Load handler.
    ''' </summary>
    Private ColorButtons(3) As Button

    Private Dim IsRunning As Boolean = False
    ''' <summary>
    ''' 更新
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateDisplay()
        ' Refreshes only the selection checkbox, since ThisItem is the one field that can change
        ' from outside this page.
        CheckThisItem.Checked = PageItem.ThisItem
    End Sub

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Public Function UpdateData() As Boolean
        ' Validates the range text and, only if every check passes, copies all control values into
        ' PageItem; on failure it selects this page's tab, shows a message, focuses the bad box
        ' and returns False before anything is written.
        Dim rangMax As String = TextRangeMax.Text
        Dim rangMin As String = TextRangeMin.Text
        Dim errMsg As String = ""
        Dim errItem As TextBox = Nothing

        'タブページの名称取得
        Dim tabTitle As String = Parent.Text
        'タブコントロールの取得
        Dim tabCtrl As TabControl = DirectCast(Me.Parent.Parent, TabControl)

        ' Parent must be a tab page directly inside a TabControl, otherwise the DirectCast above
        ' throws; blank or whitespace-only text is rejected before any numeric check.
        If String.IsNullOrWhiteSpace(TextRangeMax.Text) Then
            tabCtrl.SelectedTab = Me.Parent
            MessageBox.Show(String.Format(Global.My.Resources.ControlGraphPage_Res.Res_MaxSetting, tabTitle)) '「{0}\n最大値を空欄にすることはできません。他の設定を変更する際は値を入力してください。」
            TextRangeMax.Focus()
            Return False

        ElseIf String.IsNullOrWhiteSpace(TextRangeMin.Text) Then
            tabCtrl.SelectedTab = Me.Parent
            MessageBox.Show(String.Format(Global.My.Resources.ControlGraphPage_Res.Res_MinSetting, tabTitle)) '「{0}\n最小値を空欄にすることはできません。他の設定を変更する際は値を入力してください。」
            TextRangeMin.Focus()
            Return False
        End If


        '入力値の数値補正
        ClassMeasMemberSetting.FormatInputValue(TextRangeMin, TextRangeMax, rangMin, rangMax)


        '入力チェック（下限値<=上限値が数値に変換できる範囲内であるか）
        Dim result As ClassMeasMemberSetting.CheckAlarmStringResult = ClassMeasMemberSetting.CheckAlarmString_Monitoring(rangMin, rangMax, errMsg)
        ' The enum result is tested as a Boolean, so any nonzero value counts as an error, and
        ' ERRMIN blames the minimum box while every other error value blames the maximum box.
        If result Then
            If result = ClassMeasMemberSetting.CheckAlarmStringResult.ERRMIN Then
                '最小値にエラーあり
                errItem = TextRangeMin
            Else
                '最大値にエラーあり
                errItem = TextRangeMax
            End If

        End If
        If Not errItem Is Nothing Then
            tabCtrl.SelectedTab = Me.Parent
            AppMsgBox(errMsg, MsgBoxStyle.Exclamation)
            errItem.Focus()
            Return False
        End If

        '数値に変換できるかをチェック
        Dim rMax, rMin As Single

        Try
            ' Parsing uses the invariant culture, so "1.5" is read as 1.5 on any regional setting
            ' while "1,5" throws and the exception text is shown.
            rMax = Single.Parse(TextRangeMax.Text, CultureInfo.InvariantCulture)
        Catch ex As Exception
            tabCtrl.SelectedTab = Me.Parent
            MessageBox.Show(ex.Message)
            TextRangeMax.Focus()
            Return False
        End Try

        Try
            rMin = Single.Parse(TextRangeMin.Text, CultureInfo.InvariantCulture)
        Catch ex As Exception
            tabCtrl.SelectedTab = Me.Parent
            MessageBox.Show(ex.Message)
            TextRangeMin.Focus()
            Return False
        End Try

        '最小値が最大値以上の場合エラー
        If rMin >= rMax Then
            ' Equal values are rejected too, so the range always has a positive width.
            MessageBox.Show(Global.My.Resources.ControlGraphPage_Res.Res_MinMaxInvalid) '「最小値と最大値が異なる値ではありません。\n異なる値に変更してください。」
            tabCtrl.SelectedTab = Me.Parent
            TextRangeMax.Focus()
            Return False
        End If

        ' With no prefix the exponent is 0; otherwise the selected text is matched against
        ' ModuleValue.ExpStringArray, and a text with no match there also falls back to 0.
        Dim nDiff As Integer
        ' 表示範囲設定セット
        If ComboUnit.SelectedIndex = UNIT_NONE Then
            PageItem.ExpRealValue = 0
        Else
            ' The one-argument ModuleValue.ToExpReal turns the array position into an exponent; it
            ' is a different method from this class's two-argument ToExpReal.
            Dim expval As Integer = Array.FindIndex(Of String)(ModuleValue.ExpStringArray, Function(x As String) x = CStr(ComboUnit.SelectedItem))
            If expval >= 0 Then
                PageItem.ExpRealValue = ModuleValue.ToExpReal(expval)
            Else
                PageItem.ExpRealValue = 0
            End If
        End If
        PageItem.DgtNumber = Convert.ToInt32(NumericADP.Value)

        ' Converts typed values to the member's base scale; with GetUnitSubExp 0 and ExpRealValue
        ' 3, nDiff is -3, so a typed 2 is stored as 2 / 10^-3 = 2000.
        nDiff = PageItem.MeasMember.GetUnitSubExp - PageItem.ExpRealValue
        PageItem.RangeMax = ToExpReal(rMax, nDiff)
        PageItem.RangeMin = ToExpReal(rMin, nDiff)

        '選択 
        PageItem.ThisItem = CheckThisItem.Checked
        '目盛り設定
        PageItem.Gauge = CheckGauge.Checked
        ' NumericUpDown values are Decimal and are converted to Integer for storage.
        PageItem.DivisionNumber = Convert.ToInt32(NumericDivisionNumber.Value)
        PageItem.SubDivisionNumber = Convert.ToInt32(NumericSubDivisionNumber.Value)
        '上下限 
        PageItem.Limit = CheckLimit.Checked

        'グラフ設定
        PageItem.DisplayType = ComboDisplayType.SelectedIndex
        ' Line type and marker type are stored as the combo indexes, matching the DashStyle order
        ' used by ComboLineType_DrawItem and the marker order expected by
        ' ControlGraphicGraph.DrawMark.
        PageItem.LineThickness = Convert.ToInt32(NumericLineThickness.Value)
        PageItem.LineType = ComboLineType.SelectedIndex
        PageItem.MarkerType = ComboMarkerType.SelectedIndex
        PageItem.MarkerSize = Convert.ToInt32(NumericMarkerSize.Value)
        Return True
    End Function

    ''' <summary>
    ''' コンボボックスLineTypeの描画
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboLineType_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboLineType.DrawItem
        '背景色を描く
        e.DrawBackground()
        '描画するComboBoxを取得
        Dim cmb As ComboBox = DirectCast(sender, ComboBox)

        ' e.Index is -1 when the edit portion is drawn with no selection; it is clamped to 0 so
        ' that a solid line is drawn instead.
        Dim index As Integer = e.Index
        If index < 0 Then
            'エラーを防ぐ
            index = 0
        End If

        ' Vertical centre of the item rectangle, so the sample line runs through the middle of the
        ' row.
        Dim y As Integer = CInt((e.Bounds.Top + e.Bounds.Bottom) / 2)

        Dim drawPen As New Pen(Color.FromArgb(PageItem.GraphLineColor))
        ' The items are the integers 0 to 4, which map to DashStyle Solid, Dash, Dot, DashDot and
        ' DashDotDot; Custom (5) is never offered.
        drawPen.DashStyle = CType(index, Drawing2D.DashStyle)
        e.Graphics.DrawLine(drawPen, e.Bounds.Left, y, e.Bounds.Right, y)
        ' Pens hold GDI resources, so this pen is disposed as soon as it has been used for the one
        ' line it draws.
        drawPen.Dispose()

        ''フォーカスを示す矩形を描く
        e.DrawFocusRectangle()

    End Sub

    ''' <summary>
    ''' 線描画
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PictureGraph_Paint(sender As Object, e As PaintEventArgs) Handles PictureGraph.Paint
        ' Preview of the current line settings, read from the controls rather than PageItem so
        ' that it reflects edits not yet saved by UpdateData.
        Dim lineType As Drawing2D.DashStyle = CType(ComboLineType.SelectedIndex, System.Drawing.Drawing2D.DashStyle)
        Dim y As Integer = PictureGraph.Height / 2
        Dim graphLineColor As Color = Color.FromArgb(PageItem.GraphLineColor)
        Dim drawPen As New Pen(graphLineColor)
        ' Half the chosen marker size; it is passed to DrawMark as the size and is also the inset
        ' of the left and right marks.
        Dim markerSize As Integer = (NumericMarkerSize.Value / 2)
        drawPen.DashStyle = lineType
        ' Line width follows the thickness control, in pixels.
        drawPen.Width = NumericLineThickness.Value
        e.Graphics.DrawLine(drawPen, 0, y, PictureGraph.Width, y)

        ' With a width of 100 and a marker size of 10, markerSize is 5 and marks are drawn at x 5,
        ' 50 and 94, so the end marks stay inside the picture.
        If ComboMarkerType.SelectedIndex >= 1 Then
            Using brash As Brush = New SolidBrush(graphLineColor)
                ' 左
                ControlGraphicGraph.DrawMark(ComboMarkerType.SelectedIndex, e.Graphics, brash, drawPen, markerSize, y, markerSize)
                ' 中央
                ControlGraphicGraph.DrawMark(ComboMarkerType.SelectedIndex, e.Graphics, brash, drawPen, CInt(PictureGraph.Width / 2), y, markerSize)
                ' 右
                ControlGraphicGraph.DrawMark(ComboMarkerType.SelectedIndex, e.Graphics, brash, drawPen, PictureGraph.Width - 1 - markerSize, y, markerSize)
            End Using
        End If
        ' Disposed after the markers because DrawMark also receives this pen.
        drawPen.Dispose()
    End Sub
    ''' <summary>
    ''' 拡張表記的な数値に変換
    ''' </summary>
    ''' <param name="value">値</param>
    ''' <param name="exp">拡張表記</param>
    ''' <returns>拡張表記された値</returns>
    ''' <remarks></remarks>
    Private Function ToExpReal(ByVal value As Single, ByVal exp As Integer) As Single

        ' Divides by 10^exp: a value of 1500 with exp 3 gives 1.5, and with exp -3 gives 1500000;
        ' exp 0 returns the value untouched.
        If exp <> 0 Then
            Return CType(value / 10 ^ exp, Single)
        End If

        Return value

    End Function


    ''' <summary>
    ''' ロード時表示
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub ControlGraphPage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'カラーボタンを集める
        ColorButtons(0) = ButtonGaugeLineColor
        ' Array position is the key used by Button_ColorClick: 0 grid line colour, 1 gauge text
        ' colour, 2 limit colour, 3 graph line colour.
        ColorButtons(1) = ButtonGaugeBackColor
        ColorButtons(2) = ButtonLimitColor
        ColorButtons(3) = ButtonGraphLineColor


        '線の種類コンボボックスの範囲設定
        For i As Integer = 0 To 4
            ' Items are plain integers 0 to 4; the owner-draw handler paints each as a dash style
            ' instead of showing the number.
            ComboLineType.Items.Add(i)
        Next

        Dim sUnit As String
        Dim nDiff As Integer
        ' Restores the prefix selection; a stored exponent whose trimmed text is not among the
        ' combo items falls back to "none".
        If PageItem.ExpRealValue = 0 Then
            ComboUnit.SelectedIndex = UNIT_NONE
        Else
            '単位文字列取得
            sUnit = ModuleValue.ToExpString(PageItem.ExpRealValue).Trim
            ' Items.IndexOf compares by string equality, so the text from ModuleValue.ToExpString
            ' must match an entry exactly after trimming.
            Dim unitindex As Integer = ComboUnit.Items.IndexOf(sUnit)
            If unitindex = -1 Then
                ComboUnit.SelectedIndex = UNIT_NONE
            Else
                ComboUnit.SelectedIndex = unitindex
            End If
        End If
        ' Same exponent difference as UpdateData with the sign reversed, so values round-trip: a
        ' stored 2000 with ExpRealValue 3 and GetUnitSubExp 0 gives nDiff 3 and shows as 2.
        sUnit = PageItem.MeasMember.GetUnitString(PageItem.ExpRealValue)
        nDiff = PageItem.ExpRealValue - PageItem.MeasMember.GetUnitSubExp


        '選択
        CheckThisItem.Checked = PageItem.ThisItem

        '項目
        TextItemName.Text = PageItem.MeasMember.FullName

        '表示範囲設定
        TextRangeMax.Text = ToExpReal(PageItem.RangeMax, nDiff).ToString(CultureInfo.InvariantCulture)
        ' Invariant culture keeps the text in the form that UpdateData's invariant-culture parse
        ' accepts.
        TextRangeMin.Text = ToExpReal(PageItem.RangeMin, nDiff).ToString(CultureInfo.InvariantCulture)
        LabelUnit1.Text = sUnit
        LabelUnit2.Text = sUnit
        LabelUnit3.Text = sUnit
        LabelUnit4.Text = sUnit

        ' Assigning NumericUpDown.Value outside its Minimum to Maximum range throws, so the stored
        ' values must already lie in the designer's ranges.
        NumericADP.Value = PageItem.DgtNumber

        '縦軸設定
        CheckGauge.Checked = PageItem.Gauge
        NumericDivisionNumber.Value = PageItem.DivisionNumber
        NumericSubDivisionNumber.Value = PageItem.SubDivisionNumber

        '上下限
        CheckLimit.Checked = PageItem.Limit

        'グラフ設定
        ComboDisplayType.SelectedIndex = PageItem.DisplayType
        NumericLineThickness.Value = PageItem.LineThickness
        ComboLineType.SelectedIndex = PageItem.LineType
        ComboMarkerType.SelectedIndex = PageItem.MarkerType
        ' Marker size is clamped to the control's maximum before assignment, and the clamped value
        ' is written back into PageItem.
        If PageItem.MarkerSize > NumericMarkerSize.Maximum Then
            PageItem.MarkerSize = CInt(NumericMarkerSize.Maximum)
        End If
        NumericMarkerSize.Value = PageItem.MarkerSize

        ' Alarm limits are shown in the same prefix as the range; invalid values show "----"
        ' instead.
        If ClassMeasMember.IsMeasValueValid(PageItem.MeasMember.AlarmHiValue) Then
            TextUpperLimit.Text = ModuleValue.FormatValue(PageItem.MeasMember.AlarmHiValue, nDiff, -1).ToString(CultureInfo.InvariantCulture)
        Else
            TextUpperLimit.Text = "----"
        End If
        If ClassMeasMember.IsMeasValueValid(PageItem.MeasMember.AlarmLoValue) Then
            TextLowerLimit.Text = ModuleValue.FormatValue(PageItem.MeasMember.AlarmLoValue, nDiff, -1).ToString(CultureInfo.InvariantCulture)
        Else
            TextLowerLimit.Text = "----"
        End If

        'カラーボタンクリック
        For i As Integer = 0 To ColorButtons.GetUpperBound(0)
            ' Handlers are attached only after the controls are filled, so loading does not
            ' trigger Checkdigit or the prefix handler.
            AddHandler ColorButtons(i).Click, AddressOf Button_ColorClick
        Next
        '選択
        AddHandler CheckThisItem.Click, AddressOf Check_ThisItem

        ' Key filtering applies only to the two range boxes.
        AddHandler TextRangeMin.KeyPress, AddressOf Text_KeyPressRael
        AddHandler TextRangeMax.KeyPress, AddressOf Text_KeyPressRael

        ' Each text change runs the seven-digit check in Checkdigit.
        AddHandler TextRangeMin.TextChanged, AddressOf Text_TextChanged
        AddHandler TextRangeMax.TextChanged, AddressOf Text_TextChanged

        'コピーボタン
        AddHandler ButtonCopy.Click, AddressOf ButtonCopy_Click

        ' While running, the display type cannot change and the item cannot be deleted.
        If IsRunning Then
            ComboDisplayType.Enabled = False
            ButtonItemDelete.Enabled = False
        End If


        ' Attached last, after SelectedIndex was set above, so loading does not rerun the prefix
        ' logic.
        AddHandler ComboUnit.SelectedIndexChanged, AddressOf ComboUnit_SelectedIndexChanged

        'ToolTip1の各種プロパティの初期化
        ToolTip1 = New ToolTip()
        '初期値表示までのデフォルトマウスのホバー時間（1秒）
        ToolTip1.InitialDelay = 1000
        '一度ツールチップが表示されてから、別のツールチップを表示するまでの時間の設定（1秒）
        ToolTip1.ReshowDelay = 1000
        '最大表示時間（5秒）
        ToolTip1.AutoPopDelay = 5000
        '非アクティブウィンドウでもツールチップの表示が行われるようにする
        ToolTip1.ShowAlways = True

        '削除ボタンのTooltip設定
        ToolTip1.SetToolTip(ButtonItemDelete, Global.My.Resources.ControlGraphPage_Res.Res_DeleteItem_ToolTip)
        '上限値テキストボックスのTooltip設定
        ToolTip1.SetToolTip(TextUpperLimit, Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_UpperLimit_ToolTip)
        '上限値ラベルのTooltip設定
        ToolTip1.SetToolTip(LabelUpperLimit, Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_UpperLimit_ToolTip)
        '下限値テキストボックスのTooltip設定
        ToolTip1.SetToolTip(TextLowerLimit, Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_LowerLimit_ToolTip)
        '下限値ラベルのTooltip設定
        ToolTip1.SetToolTip(LabelLowerLimit, Global.My.Resources.ControlGraphPage_Res.Res_DisplayRange_LowerLimit_ToolTip)
        '目盛り色ボタンのTooltip設定
        ToolTip1.SetToolTip(ButtonGaugeBackColor, Global.My.Resources.ControlGraphPage_Res.Res_VerticalAxis_ScaleColor_ToolTip)
        'グリッド色ボタンのTooltip設定
        ToolTip1.SetToolTip(ButtonGaugeLineColor, Global.My.Resources.ControlGraphPage_Res.Res_VerticalAxis_GridColor_ToolTip)
        '上下限線色ボタンのTooltip設定
        ToolTip1.SetToolTip(ButtonLimitColor, Global.My.Resources.ControlGraphPage_Res.Res_HiLoLimit_LineColor_ToolTip)
        '線色ボタンのTooltip設定
        ToolTip1.SetToolTip(ButtonGraphLineColor, Global.My.Resources.ControlGraphPage_Res.Res_LineSetting_LineColor_ToolTip)
    End Sub

    ''' <summary>
    ''' Changing the prefix refreshes the unit labels and the alarm limit texts only; the range
    ''' boxes keep their typed numbers, which UpdateData then reads in the new prefix.
    ''' </summary>
    Private Sub ComboUnit_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim nDiff As Integer = 0
        Dim unit As String
        If ComboUnit.SelectedIndex = UNIT_NONE Then
            ' 補助単位なし
            unit = PageItem.MeasMember.GetUnitString(0) '「(なし)」
        Else
            Dim expval As Integer = Array.FindIndex(Of String)(ModuleValue.ExpStringArray, Function(x As String) x = CStr(ComboUnit.SelectedItem))
            If expval >= 0 Then
                nDiff = ModuleValue.ToExpReal(expval)
                unit = PageItem.MeasMember.GetUnitString(nDiff)
            Else
                '「(なし)」
                unit = PageItem.MeasMember.GetUnitString(0)
            End If
        End If
        ' Same sign as the Load handler: for a prefix exponent of 3 and GetUnitSubExp 0, nDiff is
        ' 3 and an alarm of 2000 shows as 2.
        nDiff -= PageItem.MeasMember.GetUnitSubExp

        If ClassMeasMember.IsMeasValueValid(PageItem.MeasMember.AlarmHiValue) Then
            TextUpperLimit.Text = ModuleValue.FormatValue(PageItem.MeasMember.AlarmHiValue, nDiff, -1).ToString(CultureInfo.InvariantCulture)
        End If
        If ClassMeasMember.IsMeasValueValid(PageItem.MeasMember.AlarmLoValue) Then
            TextLowerLimit.Text = ModuleValue.FormatValue(PageItem.MeasMember.AlarmLoValue, nDiff, -1).ToString(CultureInfo.InvariantCulture)
        End If
        ' All four unit labels share one unit string for range, alarm and limit fields.
        LabelUnit1.Text = unit
        LabelUnit2.Text = unit
        LabelUnit3.Text = unit
        LabelUnit4.Text = unit
    End Sub
    ''' <summary>
    ''' コンボボックスの再描画
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Draw_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboLineType.SelectedIndexChanged, ComboMarkerType.SelectedIndexChanged
        ' Marker and line type changes only repaint the preview; nothing is saved until
        ' UpdateData.
        PictureGraph.Invalidate()
    End Sub
    ''' <summary>
    ''' 線プレビューの再描画
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Draw_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericLineThickness.ValueChanged, NumericMarkerSize.ValueChanged
        ' Thickness and marker size are read directly from these controls by PictureGraph_Paint.
        PictureGraph.Invalidate()
    End Sub
    ''' <summary>
    ''' ボタンクリック
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub Button_DeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonItemDelete.Click
        ' The tab page is passed as sender so that the listener can remove the right tab.
        RaiseEvent DeleteItem(Me.Parent, e)
    End Sub

    ''' <summary>
    ''' カラーボタンとグラフの色の関連付け
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub Button_ColorClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Works out which colour the clicked button edits from its position in ColorButtons; a
        ' sender not in the array is ignored.
        Dim index As Integer = Array.IndexOf(ColorButtons, sender)
        If index >= 0 Then
            '何かボタンが押されたら
            Dim cd As ColorDialogEx = ColorDialogEx.Create
            ' Preloads the dialog with the current colour so that cancelling or confirming without
            ' a change keeps it.
            Select Case index
                Case 0
                    cd.Color = Color.FromArgb(PageItem.GaugeLineColor)
                Case 1
                    cd.Color = Color.FromArgb(PageItem.GaugeTextColor)
                Case 2
                    cd.Color = Color.FromArgb(PageItem.LimitColor)
                Case 3
                    cd.Color = Color.FromArgb(PageItem.GraphLineColor)
            End Select

            ' Colours are written to PageItem at once as ARGB integers, separately from
            ' UpdateData, and cancelling leaves them unchanged.
            If cd.ShowDialog() = DialogResult.OK Then
                Select Case index
                    Case 0
                        PageItem.GaugeLineColor = cd.Color.ToArgb
                    Case 1
                        PageItem.GaugeTextColor = cd.Color.ToArgb
                    Case 2
                        PageItem.LimitColor = cd.Color.ToArgb
                    Case 3
                        PageItem.GraphLineColor = cd.Color.ToArgb
                        ' Only the graph line colour is drawn on this page, in the line-type combo
                        ' and the preview, so only that case repaints.
                        ComboLineType.Invalidate()
                        PictureGraph.Invalidate()
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' 選択
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub Check_ThisItem(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Raised on click rather than on CheckedChanged, so code that sets Checked, such as
        ' UpdateDisplay, does not raise it.
        RaiseEvent CheckItem(Me.Parent, e)
    End Sub


    ''' <summary>
    ''' キー入力時の処理(実数値設定)
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub Text_KeyPressRael(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Filtering applies only when GetSubUnitValueString returns "E+00" for the typed
        ' character; otherwise the key passes through untouched.
        If GetSubUnitValueString(e.KeyChar) = "E+00" Then
            'Backspace,E,e,+,-,.は許可
            Dim excodes() As Integer = {8, 69, 101, 43, 45, 46}
            'ASCIIコード取り出し用
            Dim val As Integer = Asc(e.KeyChar)
            'ASCIIコードが"0～9"、または上記リストにあるか調べる
            For i As Integer = 0 To excodes.GetUpperBound(0)
                If val = excodes(i) Then 'このIF文の中でTrueの時次の処理へ行かない
                    Return
                End If
            Next
            '0～9以外を削ります(フォームに描かれない)
            If Not ((val >= Asc("0")) And (val <= Asc("9"))) Then '上記コードをすり抜けたときの処理
                ' Setting Handled stops the character from reaching the text box; digits and the
                ' six listed codes (Backspace, E, e, +, - and .) get through.
                e.KeyChar = Chr(0)
                e.Handled = True
            End If

        End If

    End Sub


    ''' <summary>
    ''' テキストボックスの文字変化→判定処理に送る
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Text_TextChanged(sender As Object, e As EventArgs)
        ' The Boolean result of Checkdigit is ignored here; its only effect is the warning
        ' message.
        Checkdigit(CType(sender, TextBox))
    End Sub

    ''' <summary>
    ''' 文字数を管理。7桁を超えるとエラーメッセージを出す
    ''' </summary>
    ''' <param name="_text">入力されたテキスト</param>
    ''' <returns>結果</returns>
    ''' <remarks></remarks>
    Private Function Checkdigit(ByVal _text As TextBox) As Boolean
        '数値変換チェック
        Dim NumOfAsc As Char = CType("0", Char) '数字の0
        ' Counts the significant mantissa digits of a non-zero number and warns when there are
        ' more than 7.
        Dim NumText As String '前後の0が消え、指数部が取り除かれたテキスト値
        Dim curValue As Single '現在の値

        ' Text that does not parse passes silently, and UpdateData reports it later; this parse
        ' uses the current culture, unlike UpdateData's invariant parse.
        If Not Single.TryParse(_text.Text, curValue) Then
            Return True '変換できない場合は抜ける(エラーは別のところで出します)
        Else
            'ピリオドを除く数字(0)抽出・指数部を取り出し
            Dim xtext As String 'TextBoxの値
            ' For "-0.001230E+05", removing '.', '+' and '-' gives "0001230E05", and trimming
            ' leading zeros gives "1230E05".
            xtext = _text.Text.Replace(".", "").Replace("+", "").Replace("-", "").TrimStart(NumOfAsc) '数値の記号を除き、先頭の0を取り除く
            Dim expIndex As Integer '指数部の開始位置index
            ' Trailing zeros are trimmed before searching for E; since trimming only touches the
            ' end, the index still lines up with xtext.
            expIndex = xtext.TrimEnd(NumOfAsc).ToUpperInvariant.IndexOf("E")
            If expIndex < 0 Then
                NumText = xtext.TrimEnd(NumOfAsc)
            Else
                ' Continuing the example, the mantissa "1230" loses its trailing zero, leaving
                ' "123", which is 3 digits.
                NumText = xtext.Substring(0, expIndex).TrimEnd(NumOfAsc)
            End If

            ' Zero is exempt, so "0.000000000" never warns however many zeros it has.
            If curValue <> 0.0# Then '現在の値が0以外の場合
                ' "12345678" has 8 digits and warns, while "12345670" trims to 7 digits and
                ' passes; the text is selected so that the next keystroke replaces it.
                If NumText.Length > 7 Then '桁を超えるとメッセージ表示
                    Dim msg As String = Global.My.Resources.ControlGraphPage_Res.Res_Txt_digitError
                    _text.Focus()
                    _text.SelectAll()
                    MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' 設定コピー
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub ButtonCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'タブコントロールの取得
        Dim tabCon As TabControl = DirectCast(Me.Parent.Parent, TabControl)

        'グラフが1個の時の処理
        If tabCon.TabCount <= 2 Then
            ' Pages are scanned from index 1, so page 0 is never a graph page; two or fewer pages
            ' means there is no other graph to copy from.
            MessageBox.Show(Global.My.Resources.ControlGraphPage_Res.Res_Txt_CopyItemError, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim Cd As New DialogGraphCopy

        ' This page's tab becomes the destination name and every other graph tab is offered as a
        ' source.
        For i As Integer = 1 To tabCon.TabCount - 1
            If tabCon.TabPages(i).Controls(0) Is Me Then
                Cd.DstName = tabCon.TabPages(i).Text
            Else
                Cd.SrcNames.Add(tabCon.TabPages(i).Text)
            End If
        Next
        ' Copying happens only on OK; either way the dialog is disposed at the end.
        If Cd.ShowDialog = DialogResult.OK Then
            '選択されたグラフを取得
            Dim copitem As GraphItem = Nothing
            For i As Integer = 1 To tabCon.TabCount - 1
                ' Tabs are matched by text, so if two tabs share a name the first one wins.
                If tabCon.TabPages(i).Text = Cd.CopyTabName Then
                    ' The source page's pending edits are validated and saved first; if that
                    ' fails, its tab is shown and nothing is copied.
                    If Not DirectCast(tabCon.TabPages(i).Controls(0), ControlGraphPage).UpdateData Then
                        tabCon.SelectedIndex = i
                        Cd.Dispose()
                        Exit Sub
                    End If
                    ' PageItem is private, but it is readable here because the source is another
                    ' instance of this same class.
                    copitem = DirectCast(tabCon.TabPages(i).Controls(0), ControlGraphPage).PageItem
                    Exit For
                End If
            Next

            'コピー
            Dim nDiff As Integer
            Dim dstitem As GraphItem = Me.PageItem


            ''全て設定 のコピー処理
            '「全て設定」
            If Cd.CopySwitch(0) Then
                ' The exponent must be copied before dest is computed below, because dest reads
                ' PageItem.ExpRealValue, which is the same object as dstitem.
                dstitem.ExpRealValue = copitem.ExpRealValue
                dstitem.DgtNumber = copitem.DgtNumber
                ''表示範囲設定
                Dim from, dest As Integer
                from = copitem.ExpRealValue - copitem.MeasMember.GetUnitSubExp 'コピー元の設定
                dest = PageItem.ExpRealValue - PageItem.MeasMember.GetUnitSubExp       'コピー先の設定
                ' Since both exponents are now equal, nDiff reduces to the destination's
                ' GetUnitSubExp minus the source's; with 3 and 0 a source RangeMax of 5000 becomes
                ' 5.
                nDiff = from - dest
                dstitem.RangeMax = ToExpReal(copitem.RangeMax, nDiff)
                dstitem.RangeMin = ToExpReal(copitem.RangeMin, nDiff)
            End If
            ''各パターン
            '「目盛り線」のコピー処理
            If Cd.CopySwitch(1) Then
                ' Switch 1 copies the vertical axis settings: grid flag, divisions and both gauge
                ' colours.
                dstitem.Gauge = copitem.Gauge
                dstitem.DivisionNumber = copitem.DivisionNumber
                dstitem.SubDivisionNumber = copitem.SubDivisionNumber
                dstitem.GaugeLineColor = copitem.GaugeLineColor
                dstitem.GaugeTextColor = copitem.GaugeTextColor
            End If
            '「上下限線」のコピー処理
            If Cd.CopySwitch(2) Then
                ' Switch 2 copies the limit line flag and its colour.
                dstitem.Limit = copitem.Limit
                dstitem.LimitColor = copitem.LimitColor
            End If
            '「線設定」のコピー処理
            If Cd.CopySwitch(3) Then
                ' Switch 3 copies the line and marker settings, including the graph line colour;
                ' ThisItem is never copied.
                dstitem.DisplayType = copitem.DisplayType
                dstitem.LineThickness = copitem.LineThickness
                dstitem.GraphLineColor = copitem.GraphLineColor
                dstitem.LineType = copitem.LineType
                dstitem.MarkerType = copitem.MarkerType
                dstitem.MarkerSize = copitem.MarkerSize
            End If
            ''再表示

            RedisplayData()

        End If
        ' Reached on OK and on cancel, but not on the early exit above, which disposes the dialog
        ' itself.
        Cd.Dispose()
    End Sub

    ''' <summary>
    ''' データの更新
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RedisplayData()
        ' (一旦イベントを外して設定値を表示する)

        RemoveHandler TextRangeMin.KeyPress, AddressOf Text_KeyPressRael
        ' Handlers are detached before the fields are rewritten, so setting the range text does
        ' not run Checkdigit and setting the prefix does not run ComboUnit_SelectedIndexChanged;
        ' they are reattached at the end, leaving one subscription each.
        RemoveHandler TextRangeMax.KeyPress, AddressOf Text_KeyPressRael
        RemoveHandler TextRangeMin.TextChanged, AddressOf Text_TextChanged
        RemoveHandler TextRangeMax.TextChanged, AddressOf Text_TextChanged
        RemoveHandler ComboUnit.SelectedIndexChanged, AddressOf ComboUnit_SelectedIndexChanged

        Dim sUnit As String
        Dim nDiff As Integer
        ' Same prefix restore as the Load handler, with the same fallback to "none".
        If PageItem.ExpRealValue = 0 Then
            ComboUnit.SelectedIndex = UNIT_NONE
        Else
            '単位文字列取得
            sUnit = ModuleValue.ToExpString(PageItem.ExpRealValue).Trim
            Dim unitindex As Integer = ComboUnit.Items.IndexOf(sUnit)
            If unitindex = -1 Then
                ComboUnit.SelectedIndex = UNIT_NONE
            Else
                ComboUnit.SelectedIndex = unitindex
            End If
        End If
        sUnit = PageItem.MeasMember.GetUnitString(PageItem.ExpRealValue)
        ' Reverse of UpdateData's difference, so a copied range in base scale is shown in the
        ' selected prefix.
        nDiff = PageItem.ExpRealValue - PageItem.MeasMember.GetUnitSubExp


        '選択
        CheckThisItem.Checked = PageItem.ThisItem

        '項目
        TextItemName.Text = PageItem.MeasMember.FullName

        '表示範囲設定
        TextRangeMax.Text = ToExpReal(PageItem.RangeMax, nDiff).ToString(CultureInfo.InvariantCulture)
        ' Written from the already-converted PageItem values, so the copied range appears in this
        ' page's own units.
        TextRangeMin.Text = ToExpReal(PageItem.RangeMin, nDiff).ToString(CultureInfo.InvariantCulture)
        LabelUnit1.Text = sUnit
        LabelUnit2.Text = sUnit
        LabelUnit3.Text = sUnit
        LabelUnit4.Text = sUnit

        NumericADP.Value = PageItem.DgtNumber

        '縦軸設定
        CheckGauge.Checked = PageItem.Gauge
        NumericDivisionNumber.Value = PageItem.DivisionNumber
        NumericSubDivisionNumber.Value = PageItem.SubDivisionNumber

        '上下限
        CheckLimit.Checked = PageItem.Limit

        'グラフ設定
        ComboDisplayType.SelectedIndex = PageItem.DisplayType
        NumericLineThickness.Value = PageItem.LineThickness
        ComboLineType.SelectedIndex = PageItem.LineType
        ComboMarkerType.SelectedIndex = PageItem.MarkerType
        ' Unlike the Load handler, this value is not clamped, so a copied marker size above the
        ' control's maximum makes the assignment throw.
        NumericMarkerSize.Value = PageItem.MarkerSize


        If ClassMeasMember.IsMeasValueValid(PageItem.MeasMember.AlarmHiValue) Then
            TextUpperLimit.Text = ModuleValue.FormatValue(PageItem.MeasMember.AlarmHiValue, nDiff, -1).ToString(CultureInfo.InvariantCulture)
        Else
            TextUpperLimit.Text = "----"
        End If
        If ClassMeasMember.IsMeasValueValid(PageItem.MeasMember.AlarmLoValue) Then
            TextLowerLimit.Text = ModuleValue.FormatValue(PageItem.MeasMember.AlarmLoValue, nDiff, -1).ToString(CultureInfo.InvariantCulture)
        Else
            TextLowerLimit.Text = "----"
        End If
        ' The line colour may have been copied, so both the combo samples and the preview repaint.
        ComboLineType.Invalidate()
        PictureGraph.Invalidate()

        ' Re-subscribing after the values are shown restores the same handlers that the Load
        ' handler attached.
        AddHandler TextRangeMin.KeyPress, AddressOf Text_KeyPressRael
        AddHandler TextRangeMax.KeyPress, AddressOf Text_KeyPressRael
        AddHandler TextRangeMin.TextChanged, AddressOf Text_TextChanged
        AddHandler TextRangeMax.TextChanged, AddressOf Text_TextChanged
        AddHandler ComboUnit.SelectedIndexChanged, AddressOf ComboUnit_SelectedIndexChanged
    End Sub


End Class
