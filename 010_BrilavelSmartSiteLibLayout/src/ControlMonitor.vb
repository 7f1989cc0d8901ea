' Shows one measurement member as a monitor tile with its comment, current value and unit, in one
' of four handled sizes: three stacked layouts with a header above a large value, and one compact
' single row. The constructor fills the comment and unit from the member, the MonitorSize setter
' picks fonts, label sizes and positions, and RefreshMeasValue rewrites the value text, colour and
' unit on each update. RefreshMeasValue and ChangeWidth keep shared flags (IsValueNormal,
' IsDefaultWidth, StringWidth) that the layout methods read later. They set the public
' IsWidthChanged flag rather than laying the tile out again. Mouse events of the tile and its
' labels are forwarded as the interface's Label events.
Imports Brilavel.SmartSite.MainObject

''' <summary>
''' Monitor用コントロールクラス
''' </summary>
Public Class ControlMonitor
    Implements IControlMonitor

#Region "イベント"
    ''' <summary>
    ''' Label.MouseDownイベントの設定
    ''' </summary>
    Public Event LabelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Implements IControlMonitor.LabelMouseDown

    ''' <summary>
    ''' Label.MouseMoveイベントの設定
    ''' </summary>
    Public Event LabelMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Implements IControlMonitor.LabelMouseMove

    ''' <summary>
    ''' Label.MouseUpイベントの設定
    ''' </summary>
    Public Event LabelMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Implements IControlMonitor.LabelMouseUp

    ''' <summary>
    ''' 幅が変わった
    ''' </summary>
    Public Event WidthChanged() Implements IControlMonitor.WidthChanged
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' アルファのバックカラー(黒)
    ''' </summary>
    ''' <remarks>
    ''' Mainの 
    '''     Private Monitor(gmMaxMonitor - 1) As CLabels
    ''' で位置を把握するため実装必要
    ''' </remarks>
    Public Shadows Property BackColor As Color Implements IControlMonitor.BackColor
        Get
            ' BackColor and the other Shadows properties only forward to the base control, so the
            ' interface members and the inherited members act on the same state.
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
        End Set
    End Property

    Public Shadows Property Visible As Boolean Implements IControlMonitor.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Shadows Property Location As Point Implements IControlMonitor.Location
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As Point)
            MyBase.Location = value
        End Set
    End Property

    Public Shadows Property Size As Size Implements IControlMonitor.Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            MyBase.Size = value
        End Set
    End Property

    ''' <summary>
    ''' CommentMaxWidth and UnitMaxWidth are pixel widths pushed in through the write-only
    ''' properties. Only the compact layout uses them, and they stay 0 until set, which gives those
    ''' labels zero width.
    ''' </summary>
    Private CommentMaxWidth As Integer
    Private UnitMaxWidth As Integer
    ''' <summary>
    ''' MoniSize holds the current EMonitorSize value; RefreshMeasValue reads it to choose which
    ''' label receives the value text.
    ''' </summary>
    Private MoniSize As Integer

#End Region

#Region "コンストラクタ・デストラクタ"

    Dim DefaultWidth As Boolean = True
    ''' <summary>
    ''' StringWidth is the character width last recorded by ChangeWidth. Because it starts at 0 and
    ''' DataLength returns at least 7, the first refresh of a valid value reports a width change.
    ''' </summary>
    Private StringWidth As Integer

    ''' <summary>
    ''' The tooltip shows the parent's full name over the tile and is disposed in the Disposed
    ''' handler.
    ''' </summary>
    Private ModuleTip As New SmartSite.Lib.ControlToolTip


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal a_MeasMember As SmartSite.MainObject.ClassMeasMember)

        MyBase.New()

        'フォームデザインは96dpi設定時を基本として作成する。
        '特定のフォームにAutoScaleModeを設定する場合、下記メソッドの引数にコントロールを指定して呼び出す。
        'フォントの設定は行われない。必要なコントロールのみにContorolIF.ModuleFormTool.FontSetting(Control)メソッドを呼び出す。
        SmartSite.Lib.ModuleFormTool.AutoScaleModeSetting(Me)

        '    //  この Windows フォーム デザイナで必要です。
        InitializeComponent()

        '    //  InitializeComponent() 呼び出しの後で初期化処理を追加します。
        'デフォルトフォントを設定する。
        SmartSite.Lib.ModuleFormTool.DefaultFontSetting(Me)

        ' The member is read again on every RefreshMeasValue call and is released only on
        ' Disposed.
        MeasMember = a_MeasMember

        'モニター名
        CHMoni.Text = MeasMember.Comment
        ' The comment goes into both the header label and the compact comment label, so either
        ' layout can be switched to without filling it again.
        LabMin_String.Text = MeasMember.Comment

        '計測単位
        LabUnit.Text = DefaultUnitWidth(MeasMember.Unit)

        ' Setting the tip on the control itself and on each of its child controls makes the
        ' parent's full name appear wherever the pointer rests on the tile.
        ModuleTip.SetToolTip(Me, MeasMember.Parent.FullName)
        ModuleTip.SetToolTips(Me.Controls, MeasMember.Parent.FullName)
    End Sub

    Private MeasMember As MainObject.ClassMeasMember


    ''' <summary>
    ''' デストラクタ
    ''' </summary>
    Private Sub ControlMonitor_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Disposing the tooltip and dropping the member reference ties both lifetimes to this
        ' control.
        ModuleTip.Dispose()
        ModuleTip = Nothing

        MeasMember = Nothing

    End Sub
#End Region

    ''' <summary>
    ''' コメントの最大幅を設定する
    ''' </summary>
    ''' <value>幅</value>
    WriteOnly Property SetCommentMaxWidth() As Integer Implements IControlMonitor.SetCommentMaxWidth
        Set(ByVal value As Integer)
            ' Only stored here; it takes effect the next time MonitorSize is set to
            ' Minimum_Integer, where it becomes the width of the compact comment label.
            CommentMaxWidth = value
        End Set
    End Property

    ''' <summary>
    ''' 計測単位の最大幅を設定する
    ''' </summary>
    ''' <value>幅</value>
    WriteOnly Property SetUnitMaxWidth() As Integer Implements IControlMonitor.SetUnitMaxWidth
        Set(ByVal value As Integer)
            ' Only stored; the compact layout uses it as the unit label width the next time
            ' MonitorSize selects Minimum_Integer.
            UnitMaxWidth = value
        End Set
    End Property

    ''' <summary>
    ''' One handler serves the control and all five labels, and sender stays the control actually
    ''' under the mouse, so listeners can tell which one it was.
    ''' </summary>
    Private Sub Label_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, CHMoni.MouseDown, LabMoni.MouseDown, LabUnit.MouseDown, LabMin_Integer.MouseDown, LabMin_String.MouseDown
        RaiseEvent LabelMouseDown(sender, e)
    End Sub
    Private Sub Label_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, CHMoni.MouseMove, LabMoni.MouseMove, LabUnit.MouseMove, LabMin_Integer.MouseMove, LabMin_String.MouseMove
        RaiseEvent LabelMouseMove(sender, e)
    End Sub
    Private Sub Label_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, CHMoni.MouseUp, LabMoni.MouseUp, LabUnit.MouseUp, LabMin_Integer.MouseUp, LabMin_String.MouseUp
        RaiseEvent LabelMouseUp(sender, e)
    End Sub

    Public Sub RefreshMeasValue(ByVal MonitorColor() As Color) Implements IControlMonitor.RefreshMeasValue
        ' A valid value is formatted for display. Otherwise the member's status string is shown
        ' together with the member's own unit.
        If MeasMember.IsMeasValueValid() Then
            Dim DataStr, UnitStr As String

            DataStr = Nothing
            UnitStr = Nothing
            If MeasMember.IsLogic Then
                ' A logic member shows ON only when the value is exactly 1; any other value shows
                ' OFF, and the unit is blank.
                DataStr = IIf(MeasMember.MeasValue = 1, "ON", "OFF")
                UnitStr = ""
            Else
                MeasMember.Format(MeasMember.MeasValue, DataStr, UnitStr)
            End If

            '単位
            LabUnit.Text = DefaultUnitWidth(UnitStr)

            'データ
            If MoniSize = EMonitorSize.Minimum_Integer Then
                LabMin_Integer.Text = DataStr
            Else
                LabMoni.Text = DataStr
            End If

            ' IsValueNormal must be set before ChangeWidth because ChangeFont reads it, and
            ' IsValueNormalPrev must be updated after, so ChangeWidth compares with the previous
            ' refresh.
            IsValueNormal = True
            ChangeWidth(DataStr, IsValueNormal, IsValueNormalPrev)
            IsValueNormalPrev = True

            ' MonitorColor needs entries at both Colors.Alarm and Colors.Normal. Both value labels
            ' are coloured, so a later layout switch keeps the colour.
            Dim colorIndex As Colors = IIf(MeasMember.IsAlarm, Colors.Alarm, Colors.Normal)
            LabMoni.ForeColor = MonitorColor(colorIndex)
            LabMin_Integer.ForeColor = MonitorColor(colorIndex)
        Else

            If MoniSize = EMonitorSize.Minimum_Integer Then
                LabMin_Integer.Text = MeasMember.StrMeasValue
            Else
                LabMoni.Text = MeasMember.StrMeasValue
            End If

            ' A status string counts as a non-value, so DataLength allows 9 characters before
            ' widening and the fonts use the smaller special sizes.
            IsValueNormal = False
            ChangeWidth(MeasMember.StrMeasValue, IsValueNormal, IsValueNormalPrev)
            IsValueNormalPrev = False
            Dim colorIndex As Colors = IIf(MeasMember.IsAlarm, Colors.Alarm, Colors.Normal)
            LabMoni.ForeColor = MonitorColor(colorIndex)
            LabMin_Integer.ForeColor = MonitorColor(colorIndex)

            ' Format did not run on this path, so the unit is reset to the member's own unit.
            LabUnit.Text = DefaultUnitWidth(MeasMember.Unit)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the text contains a decimal point anywhere.
    ''' </summary>
    Private Function Dot(ByVal Data As String) As Boolean
        Dim Index As Integer
        Dim Result As Boolean

        Index = Data.IndexOf(".")
        Result = True

        If Index < 0 Then
            Result = False
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Returns a display width in characters and, as a side effect, sets IsDefaultWidth. Values fit
    ''' in 7 characters, or 8 with a point; status strings fit in 9. For example, "123.4567" has 8
    ''' characters and a point, so it fits and returns 7. "12345678" has no point, so it clears
    ''' IsDefaultWidth and returns 8. A 10-character status string returns 10.
    ''' </summary>
    Private Function DataLength(ByVal Data As String, ByVal isValue As Boolean) As Integer
        Dim MonitorMaxLength As Integer  '表示上、最大の長さ
        Dim DataLen As Integer

        If isValue = True Then
            MonitorMaxLength = 7
            If Dot(Data) Then
                MonitorMaxLength = 8
            End If

            If Data.Length > MonitorMaxLength Then
                IsDefaultWidth = False
                DataLen = Data.Length
            Else
                IsDefaultWidth = True
                ' Text that fits returns the fixed 7 whatever its real length, so short values
                ' that vary do not change StringWidth.
                DataLen = 7
            End If
        Else
            MonitorMaxLength = 9

            If Data.Length > MonitorMaxLength Then
                IsDefaultWidth = False
                DataLen = Data.Length
            Else
                IsDefaultWidth = True
                DataLen = 9
            End If

        End If

        Return DataLen
    End Function

    ''' <summary>
    ''' These flags hold the current and previous refresh: whether the text fits the default width
    ''' and whether the value was valid.
    ''' </summary>
    Private IsDefaultWidth As Boolean = True
    Private IsDefaultWidthPrev As Boolean = False
    Private IsValueNormal As Boolean = True
    Private IsValueNormalPrev As Boolean = True
    ''' <summary>
    ''' Compares this refresh with the previous one. If validity is unchanged, a width change is
    ''' flagged only when the character width differs from StringWidth. If validity flipped, a
    ''' change is flagged when the current or previous width is non-default; if both are default,
    ''' only the value font is swapped between its normal and special size. No label is resized
    ''' here.
    ''' </summary>
    Private Sub ChangeWidth(ByVal Data As String, ByVal isValue As Boolean, ByVal isValuePrev As Boolean)
        Dim DataWidth As Integer

        ' The previous width state must be saved before DataLength overwrites IsDefaultWidth.
        IsDefaultWidthPrev = IsDefaultWidth
        DataWidth = DataLength(Data, isValue)
        IsWidthChanged = False

        ' And binds tighter than Or, so this tests whether the previous and current validity are
        ' equal and the ElseIf tests that they differ; one of the two branches always runs.
        If isValuePrev And isValue Or Not isValuePrev And Not isValue Then
            If StringWidth <> DataWidth Then
                IsWidthChanged = True
                ' For example, with StringWidth at 7, a value that needs 9 characters sets the
                ' flag and stores 9.
                StringWidth = DataWidth
                Return
            Else
                Return
            End If
        ElseIf isValuePrev And Not isValue Or Not isValuePrev And isValue Then
            If Not IsDefaultWidth Or Not IsDefaultWidthPrev Then
                IsWidthChanged = True
                StringWidth = DataWidth
                Return
            Else
                ' On this path StringWidth keeps its old value. Only the font changes, because the
                ' default label widths are the same for valid and invalid values.
                ChangeFont(MoniSize)
                Return
            End If
        End If

    End Sub

#Region "プライベート変数・定数"

    'フォントサイズ
    Private LABEL_SIZE_MAX As Single = 48.0F
    ''' <summary>
    ''' Value font sizes in points for a valid value, one for each monitor size.
    ''' </summary>
    Private LABEL_SIZE_MID As Single = 28.0F
    Private LABEL_SIZE_MIN As Single = 20.0F
    Private LABEL_SIZE_EXRMIN As Single = 9.75F

    ''' <summary>
    ''' Smaller value font sizes, used when IsValueNormal is False and a status string is shown.
    ''' </summary>
    Private LABEL_SIZE_SPECIAL_MAX As Single = 36.0F
    Private LABEL_SIZE_SPECIAL_MID As Single = 20.0F
    Private LABEL_SIZE_SPECIAL_MIN As Single = 14.0F
    Private LABEL_SIZE_SPECIAL_EXRMIN As Single = 6.0F

    ''' <summary>
    ''' Default pixel widths of the value label for each size; they are also the lower bound when
    ''' the width is measured.
    ''' </summary>
    Private DEFAULT_WIDTH_MAX As Integer = 300
    Private DEFAULT_WIDTH_MID As Integer = 180
    Private DEFAULT_WIDTH_MIN As Integer = 125
    Private DEFAULT_WIDTH_EXRMIN As Integer = 60

#End Region

#Region "パブリック変数"

    ''' <summary>
    ''' ChangeWidth resets this to False and then sets it again, so it reflects only the latest
    ''' refresh.
    ''' </summary>
    Public IsWidthChanged As Boolean = False

#End Region

    ''' <summary>
    ''' コメントの最小幅を取得する
    ''' </summary>
    ReadOnly Property ExrMinCommentWidth() As Integer Implements IControlMonitor.ExrMinCommentWidth
        Get
            ' The compact comment label width, which SizeExr_Min sets to CommentMaxWidth.
            Return LabMin_String.Width
        End Get
    End Property

    ''' <summary>
    ''' 単位幅 
    ''' </summary>
    ReadOnly Property UnitWidth() As Integer Implements IControlMonitor.UnitWidth
        Get
            ' The unit label is autosized in the stacked layouts and is UnitMaxWidth wide in the
            ' compact one.
            Return LabUnit.Width
        End Get
    End Property

    ''' <summary>
    ''' モニタータイプに応じた標準の高さを取得する
    ''' </summary>
    ''' <returns>最大サイズのときの高さ, 中サイズの高さ, 小サイズの高さが取得される</returns>
    ReadOnly Property DefaultHeight() As Integer
        Get

            ' Stacked layouts are header plus value plus 3 pixels high; the compact layout is a
            ' fixed 19, matching the row height used in SizeExr_Min. Any other size is reported
            ' through BugMsgBox, and 0 is returned.
            Dim MonitorHeight As Integer

            Select Case MonitorSize
                Case EMonitorSize.Maximum, EMonitorSize.Medium, EMonitorSize.Minimum
                    MonitorHeight = CHMoni.Height + LabMoni.Height + 3
                Case EMonitorSize.Minimum_Integer
                    MonitorHeight = 19
                Case Else
                    SmartSite.LibBridge.ModuleApp.BugMsgBox("GetdifHeight()")
            End Select
            Return MonitorHeight
        End Get
    End Property

    ''' <summary>
    ''' モニタータイプ
    ''' </summary>
    Property MonitorSize() As Integer
        Get
            Return MoniSize
        End Get
        Set(ByVal value As Integer)
            ' Lays the tile out for the new size: stores it, fixes label AutoSize, toggles
            ' visibility, runs the size-specific layout, then fits the control to its labels. It
            ' reads IsValueNormal and IsDefaultWidth from the last refresh, and CommentMaxWidth
            ' and UnitMaxWidth, so set those first. A width flagged by ChangeWidth reaches the
            ' screen only when this setter runs again.
            MoniSize = value

            ' AutoSize is off so the computed width of the value label holds.
            LabMoni.AutoSize = False
            LabMin_Integer.AutoSize = Not IsDefaultWidth

            LabelSet(value)

            Select Case value
                Case EMonitorSize.Maximum
                    SizeMax()

                Case EMonitorSize.Medium
                    SizeMid()

                Case EMonitorSize.Minimum
                    SizeMin()

                Case EMonitorSize.Minimum_Integer
                    SizeExr_Min()

                Case Else
                    SmartSite.LibBridge.ModuleApp.BugMsgBox("Size()")
            End Select
            ' The width is the right edge of the unit label or of the header, whichever is
            ' further. For example, a value label spanning 0 to 300 with an 80-pixel unit beside
            ' it gives 380, unless the header reaches further.
            Dim maxWidth As Integer = LabUnit.Location.X + LabUnit.Width
            If maxWidth < CHMoni.Location.X + CHMoni.Width Then maxWidth = CHMoni.Location.X + CHMoni.Width

            ' The compact row ends at the unit label's bottom, and the stacked layouts end at the
            ' value label's bottom.
            If value = EMonitorSize.Minimum_Integer Then
                MyBase.Size = New Size(maxWidth, LabUnit.Location.Y + LabUnit.Height)
            Else
                MyBase.Size = New Size(maxWidth, LabMoni.Location.Y + LabMoni.Height)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The cases are compared with MoniSize. A size value outside EMonitorSize leaves the font
    ''' unchanged.
    ''' </summary>
    Private Sub ChangeFont(ByVal monitorSizeType As Integer)
        Select Case monitorSizeType
            Case EMonitorSize.Maximum
                MonitorLabelFontMax()
            Case EMonitorSize.Medium
                MonitorLabelFontMid()
            Case EMonitorSize.Minimum
                MonitorLabelFontMin()
            Case EMonitorSize.Minimum_Integer
                MonitorLabelFontExrMin()
        End Select
    End Sub

    ''' <summary>
    ''' The four font helpers change only the value label's font, choosing the normal or special
    ''' size from IsValueNormal; widths and positions stay as they were.
    ''' </summary>
    Private Sub MonitorLabelFontMax()
        If IsValueNormal Then
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_MAX, FontStyle.Regular)
        Else
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_SPECIAL_MAX, FontStyle.Regular)
        End If
    End Sub
    Private Sub MonitorLabelFontMid()
        If IsValueNormal Then
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_MID, FontStyle.Regular)
        Else
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_SPECIAL_MID, FontStyle.Regular)
        End If
    End Sub
    Private Sub MonitorLabelFontMin()
        If IsValueNormal Then
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_MIN, FontStyle.Regular)
        Else
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_SPECIAL_MIN, FontStyle.Regular)
        End If
    End Sub
    Private Sub MonitorLabelFontExrMin()
        If IsValueNormal Then
            LabMin_Integer.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMin_Integer.Font.Name, LABEL_SIZE_EXRMIN, FontStyle.Regular)
        Else
            LabMin_Integer.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMin_Integer.Font.Name, LABEL_SIZE_SPECIAL_EXRMIN, FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' Sets the header and unit fonts, then puts the value label directly under the header, 300
    ''' pixels wide or measured to fit, and at least 75 high. The unit goes to its right with the
    ''' bottoms aligned.
    ''' </summary>
    Private Sub SizeMax()
        CHMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(CHMoni.Font.Name, 15.75F, FontStyle.Regular)
        LabUnit.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabUnit.Font.Name, 25.75F, FontStyle.Regular)

        If IsValueNormal Then
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_MAX, FontStyle.Regular)

            If IsDefaultWidth Then
                ChangeControlData(DEFAULT_WIDTH_MAX, 75, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            Else
                ' "0" is added for values and "M" for status strings to leave room for one more
                ' character. Measuring uses the font set just above, so the font line must stay
                ' first.
                ChangeControlData(MeasureMonitorLabelChangedWidth(LabMoni.Text + "0", DEFAULT_WIDTH_MAX), 75, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            End If
        Else
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_SPECIAL_MAX, FontStyle.Regular)
            If IsDefaultWidth Then
                ChangeControlData(DEFAULT_WIDTH_MAX, 75, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            Else
                ChangeControlData(MeasureMonitorLabelChangedWidth(LabMoni.Text + "M", DEFAULT_WIDTH_MAX), 75, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            End If
        End If

        ' The unit's y is the value's top plus the value's height minus the unit's height. For
        ' example, a value at y 24 that is 75 high with a 40-high unit puts the unit at y 59.
        LabUnit.Location = New Point(LabMoni.Location.X + LabMoni.Width, LabMoni.Location.Y + LabMoni.Height - LabUnit.Height)

        ' The header is shown again because the compact layout hides it.
        CHMoni.Visible = True
    End Sub
    ''' <summary>
    ''' Same steps as SizeMax, with smaller fonts, a default width of 180 and a height of 45.
    ''' </summary>
    Private Sub SizeMid()
        CHMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(CHMoni.Font.Name, 10.75F, FontStyle.Regular)
        LabUnit.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabUnit.Font.Name, 15.75F, FontStyle.Regular)

        If IsValueNormal Then
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_MID, FontStyle.Regular)

            If IsDefaultWidth Then
                ChangeControlData(DEFAULT_WIDTH_MID, 45, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            Else
                ChangeControlData(MeasureMonitorLabelChangedWidth(LabMoni.Text + "0", DEFAULT_WIDTH_MID), 45, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            End If
        Else
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_SPECIAL_MID, FontStyle.Regular)
            If IsDefaultWidth Then
                ChangeControlData(DEFAULT_WIDTH_MID, 45, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            Else
                ChangeControlData(MeasureMonitorLabelChangedWidth(LabMoni.Text + "M", DEFAULT_WIDTH_MID), 45, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            End If
        End If

        LabUnit.Location = New Point(LabMoni.Location.X + LabMoni.Width, LabMoni.Location.Y + LabMoni.Height - LabUnit.Height)

        CHMoni.Visible = True
    End Sub
    ''' <summary>
    ''' Same steps as SizeMax, with a default width of 125 and a height of 33.
    ''' </summary>
    Private Sub SizeMin()
        CHMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(CHMoni.Font.Name, 7.75F, FontStyle.Regular)
        LabUnit.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabUnit.Font.Name, 10.75F, FontStyle.Regular)

        If IsValueNormal Then
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_MIN, FontStyle.Regular)

            If IsDefaultWidth Then
                ChangeControlData(DEFAULT_WIDTH_MIN, 33, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            Else
                ChangeControlData(MeasureMonitorLabelChangedWidth(LabMoni.Text + "0", DEFAULT_WIDTH_MIN), 33, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            End If
        Else
            LabMoni.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMoni.Font.Name, LABEL_SIZE_SPECIAL_MIN, FontStyle.Regular)
            If IsDefaultWidth Then
                ChangeControlData(DEFAULT_WIDTH_MIN, 33, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            Else
                ChangeControlData(MeasureMonitorLabelChangedWidth(LabMoni.Text + "M", DEFAULT_WIDTH_MIN), 33, 0, CHMoni.Location.Y + CHMoni.Height, LabMoni)
            End If
        End If

        LabUnit.Location = New Point(LabMoni.Location.X + LabMoni.Width, LabMoni.Location.Y + LabMoni.Height - LabUnit.Height)

        CHMoni.Visible = True
    End Sub

    ''' <summary>
    ''' 測定値の長さを計測して測定値MonitorLabelの長さを返す
    ''' </summary>
    ''' <param name="measValueText">測定値の文字列</param>
    ''' <param name="defaultWidth">標準の幅</param>
    Private Function MeasureMonitorLabelChangedWidth(ByVal measValueText As String, ByVal defaultWidth As Integer) As Integer
        'Sometime Monitor Label could not be created, so try Catch will cause issue
        'The fail to create Label is caused by have too many Labels
        If LabMoni Is Nothing Then
            ' Without the label nothing can be measured, so the default width is used.
            Return defaultWidth
        End If

        Dim calculateWidth As Integer = 0
        ' The Graphics object comes from the label and is disposed by Using; the measured width in
        ' pixels is rounded to a whole number.
        Using g As Graphics = LabMoni.CreateGraphics()
            calculateWidth = CType(g.MeasureString(measValueText, LabMoni.Font).Width, Integer)
        End Using
        ' The result is never narrower than the default: with a default of 300, a measured 250
        ' gives 300 and a measured 412 gives 412.
        Return Math.Max(calculateWidth, defaultWidth)
    End Function

    ''' <summary>
    ''' 測定値の長さを計測して測定値MonitorLabelの長さを返す
    ''' </summary>
    ''' <param name="measValueText">測定値の文字列</param>
    ''' <param name="defaultWidth">標準の幅</param>
    ''' <remarks>Monitor Minimum size mode</remarks>
    Private Function MeasureExtraMinimumMonitorLabelChangedWidth(ByVal measValueText As String, ByVal defaultWidth As Integer) As Integer
        'Sometime Monitor Label could not be created, so try Catch will cause issue
        'The fail to create Label is caused by have too many Labels
        If LabMin_Integer Is Nothing Then
            ' Same guard as above, for the compact value label.
            Return defaultWidth
        End If

        Dim calculateWidth As Integer = 0
        Using g As Graphics = LabMin_Integer.CreateGraphics()
            calculateWidth = CType(g.MeasureString(measValueText, LabMin_Integer.Font).Width, Integer)
        End Using
        Return Math.Max(calculateWidth, defaultWidth)
    End Function

    ''' <summary>
    ''' Builds one row 19 high at y 0: the comment label is CommentMaxWidth wide at x 0, the value
    ''' label follows it, and the unit label is UnitMaxWidth wide after the value. For example, a
    ''' comment width of 100 and a value width of 60 put the value at x 100 and the unit at x 160.
    ''' </summary>
    Private Sub SizeExr_Min()
        ' AutoSize is off so the widths set below hold.
        LabMin_String.AutoSize = False
        LabUnit.AutoSize = False

        LabUnit.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabUnit.Font.Name, LABEL_SIZE_EXRMIN, FontStyle.Regular)

        ChangeControlData(CommentMaxWidth, 19, 0, 0, LabMin_String)

        LabMin_Integer.Location = New Point(LabMin_String.Location.X + LabMin_String.Width, 0)

        If IsValueNormal Then
            LabMin_Integer.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMin_Integer.Font.Name, LABEL_SIZE_EXRMIN, FontStyle.Regular)
            If IsDefaultWidth Then
                LabMin_Integer.Size = New Size(DEFAULT_WIDTH_EXRMIN, 19)
            Else
                ' RefreshMeasValue writes only to the active label, so after a switch from a
                ' stacked layout this label may be empty; LabMoni's text is copied in before
                ' measuring.
                If String.IsNullOrEmpty(LabMin_Integer.Text) Then LabMin_Integer.Text = LabMoni.Text
                LabMin_Integer.Size = New Size(MeasureExtraMinimumMonitorLabelChangedWidth(LabMin_Integer.Text + "0", DEFAULT_WIDTH_EXRMIN), 19)
            End If
        Else
            LabMin_Integer.Font = SmartSite.Lib.ModuleFormTool.FontSetting(LabMin_Integer.Font.Name, LABEL_SIZE_SPECIAL_EXRMIN, FontStyle.Regular)
            If IsDefaultWidth Then
                LabMin_Integer.Size = New Size(DEFAULT_WIDTH_EXRMIN, 19)
            Else
                If String.IsNullOrEmpty(LabMin_Integer.Text) Then LabMin_Integer.Text = LabMoni.Text
                LabMin_Integer.Size = New Size(MeasureExtraMinimumMonitorLabelChangedWidth(LabMin_Integer.Text + "M", DEFAULT_WIDTH_EXRMIN), 19)
            End If
        End If

        ' The unit label is placed right after the value label's right edge.
        ChangeControlData(UnitMaxWidth, 19, LabMin_Integer.Location.X + LabMin_Integer.Width, 0, LabUnit)

        CHMoni.Visible = False

        ' Right alignment puts the value's digits against the unit label.
        LabMin_Integer.TextAlign = ContentAlignment.MiddleRight
    End Sub

    ''' <summary>
    ''' Chooses which labels are visible: the compact layout shows the comment and value pair, and
    ''' the stacked layouts show LabMoni.
    ''' </summary>
    Private Sub LabelSet(ByVal Size As Integer)
        If Size = EMonitorSize.Minimum_Integer Then
            LabMoni.Visible = False
            LabMin_String.Visible = True
            LabMin_Integer.Visible = True
        Else
            ' SizeExr_Min turns AutoSize off, so it is restored here; in the stacked layouts the
            ' unit width then follows its text and feeds the tile width.
            LabUnit.AutoSize = True '単位ラベルをオートサイズに戻す
            LabMoni.Visible = True
            LabMin_String.Visible = False
            LabMin_Integer.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' A unit under 5 characters gets 6 minus its length spaces, then one more, so it ends 7 long;
    ''' for example, "mm" gets four spaces plus one. A unit of 5 or more characters gets only the
    ''' one trailing space.
    ''' </summary>
    Private Function DefaultUnitWidth(ByVal Unit As String) As String
        Dim Loop1 As Integer
        Dim UnitWidth As Integer

        If Unit.Length < 5 Then
            UnitWidth = 5 - Unit.Length

            For Loop1 = 0 To UnitWidth
                If Loop1 = 0 Then
                    Unit = Unit + " "
                Else
                    Unit = Unit + " "
                End If
            Next
        End If

        Return Unit + " "
    End Function

    ''' <summary>
    ''' Gives a label its width and height, at least one text line (Mono draws nothing in a shorter label), and puts it at (x, y).
    ''' </summary>
    Private Sub ChangeControlData(ByVal w As Integer, ByVal h As Integer, ByVal x As Integer, ByVal y As Integer, ByVal ctrl As Control)
        ' The height never falls below the font height plus 1; for example, h 19 with a font
        ' height of 22 gives 23. It reads ctrl.Font, so callers set the font before calling.
        ctrl.Size = New Size(w, Math.Max(h, ctrl.Font.Height + 1))
        ctrl.Location = New Point(x, y)
    End Sub

End Class
