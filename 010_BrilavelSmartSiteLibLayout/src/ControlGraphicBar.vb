' Draws a bar gauge for one measured value: a panel holding a normal-colour fill box and an
' alarm-colour fill box, two one-pixel limit lines, and a scale strip on the left. SetControlSave
' must be called first. It stores the settings and the member, reads the range, sets the colours
' and docks the fill boxes. ChangeProportion then sizes the fill and places the limit lines from
' the current value and alarm limits. It also stores tMax/tMin, the limit-line positions and the
' limit-line flags, which SetGaugeImage/SetGaugeLine read afterwards, so ChangeProportion should
' run before SetGaugeImage. SetPanelSize lays the panel out beside the scale strip on every
' resize. Mouse events from every child are re-raised as the *2 events with coordinates in this
' control's client space.
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.Lib

Class ControlGraphicBar

#Region "フォームデータ"

    ''' <summary>
    ''' Starting text of the label string; when member is Nothing, Format is never called, so this
    ''' literal is what gets measured and drawn.
    ''' </summary>
    Const DEF_FORMAT_MEAS As String = "0.000"       'デフォルトの書式(⊿ST時に使う)

#End Region

#Region "フォーム変数"

    ''' <summary>
    ''' Written only by ChangeProportion and read by SetGaugeLine to decide whether a limit label is
    ''' printed; both flags stay False until ChangeProportion has run.
    ''' </summary>
    Private isUpLmtLineEn As Boolean            '上側のリミットラインが表示可能かどうかを表すフラグ
    Private isDnLmtLineEn As Boolean            '下側のリミットラインが表示可能かどうかを示すフラグ

    ''' <summary>
    ''' Raw range values copied in SetControlSave; before use they are divided by 10 ^
    ''' ToExpReal(dbDgt) to match the units of the measured value.
    ''' </summary>
    Private dMax As Single                      'グラフィックモニタの最大値
    Private dMin As Single                      'グラフィックモニタの最小値
    ''' <summary>
    ''' Start each ChangeProportion call as the range ends and are replaced by the member's alarm
    ''' values when those are valid; SetGaugeLine uses them for the limit labels.
    ''' </summary>
    Private tMax As Single                      'アラームの上限値
    Private tMin As Single                      'アラームの下限値

#End Region

#Region "カスタムプロパティ"

    ''' <summary>
    ''' May be Nothing; then no scaling or formatting happens, the scaled values stay 0, and
    ''' ChangeProportion returns early because the span is 0.
    ''' </summary>
    Private member As ClassMeasMember    '表示データとリンクしているメンバーデータクラス
    ''' <summary>
    ''' Must be set before Change_Dock, ChangeProportion, SetGaugeImage or SetPanelSize do any work;
    ''' Change_Dock also writes into it.
    ''' </summary>
    Private data As ControlSave     '現在設定しているデータ

#End Region

#Region "カスタムイベント関連"

    ''' <summary>
    ''' Re-raised by the handlers at the end of the class so a host can track the pointer over any
    ''' child as if it were over this control.
    ''' </summary>
    Shadows Event MouseMove2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Shadows Event MouseUp2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Shadows Event MouseDown2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Shadows Event MouseLeave2(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "メソッド"

    '*************************************************
    '　機能：コンストラクタ
    '　引数：
    '　戻値：
    '*************************************************
    Sub New()
        ' The scale-mode call comes before the designer builds the child controls and the font
        ' call after them.
        ModuleFormTool.AutoScaleModeSetting(Me)

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ModuleFormTool.DefaultFontSetting(Me)
    End Sub

    '----------------------------------------------------------------------------------------------------
    '　機能：動的生成したツールチップ情報を設定する関数
    '　引数：tool    -   ツールチップオブジェクト
    '        text    -   設定するツールチップ内容
    '　戻値：
    '----------------------------------------------------------------------------------------------------
    Public Sub SetToolTip(ByVal tool As ToolTip, ByVal text As String)
        ' The tip is attached to the control and to every child, because the children cover the
        ' control's surface and would otherwise show no tip.
        tool.SetToolTip(Me, text)
        tool.SetToolTip(Me.Panel1, text)
        tool.SetToolTip(Me.PictureBox1, text)
        tool.SetToolTip(Me.PictureBox2, text)
        tool.SetToolTip(Me.PictureBox3, text)
        tool.SetToolTip(Me.PictureBox4, text)
        tool.SetToolTip(Me.PictureBox5, text)
    End Sub

    '----------------------------------------------------------------------------------------------------
    '　機能：色をユーザーに定義してもらう
    '　引数：なし
    '　戻値：なし
    '----------------------------------------------------------------------------------------------------
    Public Sub PanelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The dialog starts on the current panel colour and only OK changes it;
        ' data.Graphic.PanelColor is not updated, so the next SetControlSave restores the saved
        ' colour.
        Dim cDlg As ColorDialogEx = ColorDialogEx.Create()

        cDlg.Color = Panel1.BackColor

        'ダイアログを表示する
        If cDlg.ShowDialog() = DialogResult.OK Then
            Me.Panel1.BackColor = cDlg.Color
        End If

    End Sub

    '----------------------------------------------------------------------------------------------------
    '　機能：ステータスバーの表示データを設定する関数
    '　引数：saveData - 設定されるデータ
    '        measMember - 表示データとリンクしているメンバーデータクラス
    '　戻値：なし
    '----------------------------------------------------------------------------------------------------
    Public Sub SetControlSave(ByVal saveData As ControlSave, ByVal measMember As ClassMeasMember)

        ' References are kept; ChangeProportion and the gauge methods read member and data later.
        member = measMember
        data = saveData

        '表示するグラフィックモニタの幅をフラグとワーク変数に格納
        dMax = data.Graphic.GraphicMax
        dMin = data.Graphic.GraphicMin

        'グラフィックスバーの方向を設定
        Change_Dock(data.Graphic.Direction)

        'リミットラインの色を設定
        PictureBox3.BackColor = Color.FromArgb(data.Graphic.LimitLineColor)
        ' Both limit lines share one colour, which SetGaugeLine also uses for the limit labels.
        PictureBox4.BackColor = Color.FromArgb(data.Graphic.LimitLineColor)

        'パネル部分の色を設定
        Panel1.BackColor = Color.FromArgb(data.Graphic.PanelColor)

        '背景色を設定
        Me.BackColor = Color.FromArgb(data.BackgroundColor)
        ' The scale strip takes the background colour so it blends with the control.
        PictureBox5.BackColor = Me.BackColor

        '指針部分（左面）の色を設定
        PictureBox1.BackColor = Color.FromArgb(data.Monitor.NormalColor)

        '指針部分（右面）の色を設定
        PictureBox2.BackColor = Color.FromArgb(data.Monitor.AlarmColor)

    End Sub

    '----------------------------------------------------------------------------------------------------
    '　機能：リミットとモニタの値の比率を計算し、再描写する関数
    '　引数：なし
    '　戻値：なし
    '----------------------------------------------------------------------------------------------------
    Public Sub ChangeProportion()

        ' Fill length is Panel size times the clamped fraction (m - dn) / (dx - dn). Example:
        ' range 0 to 100, value 25, vertical bar with Panel1 height 200 gives CInt(200 * 0.25) =
        ' 50 pixels. Limit lines use the same fraction of their limit value.
        Dim max As Single
        Dim LMPU As Boolean = False                  '上側のリミットがユーザー設定かどうか
        Dim LMPD As Boolean = False                  '下側のリミットがユーザー設定かどうか
        Dim alm As Boolean = False                  'リミットオフでアラームかどうか
        Dim m As Single

        'リミット値の初期化
        tMax = dMax
        tMin = dMin

        ' m starts at the bottom of the range, so an invalid value that is not an OVER string
        ' leaves the bar empty after scaling.
        m = dMin

        Dim tx, tn, dx, dn As Single

        'ロジックの場合
        If member IsNot Nothing Then
            ' orgDgt is 10 raised to ToExpReal of the index from the member. Range and limit
            ' values are divided by it, while member.MeasValue is used as is.
            Dim dbDgt As Integer = -1
            If (member IsNot Nothing) Then member.GetAlarmValue_DgtExpIndex(dbDgt)
            Dim orgDgt As Double = 10 ^ ToExpReal(dbDgt)        '元の桁数に戻す

            ' alm decides which of the two fill boxes grows, so an alarm shows the whole bar in
            ' the alarm colour.
            alm = member.IsAlarm

            'ユーザー指定による上限値または下限値はあるか    [Z2000に上限値または下限値はあるか]  ==>(add-E)Vr2.2.0.0の動きをZMに導入
            '   とりあえず Zオプションのデフォルトは &H80000000}  '無効な数値
            If member.AlarmEnabled Then
                If ClassMeasMember.IsMeasValueValid(member.AlarmHiValue) Then
                    '上限値の再設定
                    tMax = member.AlarmHiValue
                    LMPU = True
                End If
                If ClassMeasMember.IsMeasValueValid(member.AlarmLoValue) Then
                    '下限値の再設定
                    tMin = member.AlarmLoValue
                    LMPD = True
                End If
            End If

            ' Example: dMax 1000 with orgDgt 10 gives dx 100, in the same units as MeasValue.
            tx = CSng(tMax / orgDgt)
            tn = CSng(tMin / orgDgt)
            dx = CSng(dMax / orgDgt)
            dn = CSng(dMin / orgDgt)
            m = CSng(m / orgDgt)

            ' For invalid values, "OVER" or "+OVER" pins the bar to the top of the range and
            ' "-OVER" to the bottom; ToUpperInvariant makes the match case-insensitive.
            If member.IsMeasValueValid() Then
                m = member.MeasValue
            Else
                If member.StrMeasValue.ToUpperInvariant() = "OVER" OrElse
                    member.StrMeasValue.ToUpperInvariant() = "+OVER" Then
                    m = dx
                ElseIf member.StrMeasValue.ToUpperInvariant() = "-OVER" Then
                    m = dn
                End If
            End If

            ' A logic member is all or nothing: m = 1 fills the alarm box completely and any other
            ' value fills the normal box. Both width and height are set because the dock direction
            ' does not matter here, and the limit lines are hidden before the range calculation is
            ' skipped.
            If member.IsLogic Then
                '表示するバー要素の設定
                If m = 1 Then
                    PictureBox1.Height = 0
                    PictureBox1.Width = 0
                    PictureBox2.Height = Me.Panel1.Height
                    PictureBox2.Width = Me.Panel1.Width
                Else
                    PictureBox1.Height = Me.Panel1.Height
                    PictureBox1.Width = Me.Panel1.Width
                    PictureBox2.Height = 0
                    PictureBox2.Width = 0
                End If

                'リミットラインの無効化・位置・幅高さ設定
                LMPU = False
                LMPD = False
                PictureBox3.Visible = LMPU
                PictureBox4.Visible = LMPD
                isUpLmtLineEn = LMPU
                isDnLmtLineEn = LMPD
                Return
            End If
        End If

        '文字列モニタの場合

        '上限値・下限値ともにリミットオフである、またはデフォルト時の値を参照した場合の処理
        max = dx - dn

        If max = 0 Then Return

        '表示するバー要素の設定
        Select Case data.Graphic.Direction
            Case ControlGraphicBarDirection.Bottom, ControlGraphicBarDirection.Top
                If alm Then
                    PictureBox1.Height = 0
                    PictureBox2.Height = CInt(Panel1.Height * CalcWariai((m - dn) / max))
                Else
                    PictureBox1.Height = CInt(Panel1.Height * CalcWariai((m - dn) / max))
                    PictureBox2.Height = 0
                End If
            Case ControlGraphicBarDirection.Left, ControlGraphicBarDirection.Right
                If alm Then
                    PictureBox1.Width = 0
                    PictureBox2.Width = CInt(Panel1.Width * CalcWariai((m - dn) / max))
                Else
                    PictureBox1.Width = CInt(Panel1.Width * CalcWariai((m - dn) / max))
                    PictureBox2.Width = 0
                End If
        End Select

        'リミットラインの無効化・位置・幅高さ設定
        If data.Graphic.LimitLineEnabled = False Then
            LMPU = False
            LMPD = False
        End If
        PictureBox3.Visible = LMPU
        PictureBox4.Visible = LMPD
        isUpLmtLineEn = LMPU
        isDnLmtLineEn = LMPD

        ' A Bottom bar grows upward, so a limit's Top is measured as 1 minus the fraction; a Top
        ' bar uses the fraction directly, and Right/Left do the same on the x axis. Example:
        ' Bottom, height 200, range 0 to 100, limit 80 gives Top = CInt(200 * 0.2) = 40.
        Select Case data.Graphic.Direction
            Case ControlGraphicBarDirection.Bottom
                PictureBox3.Left = 0
                PictureBox3.Top = CInt(Panel1.Height * CalcWariai(1.0F - (tx - dn) / max))
                PictureBox3.Width = Panel1.Width
                PictureBox3.Height = 1

                PictureBox4.Left = 0
                PictureBox4.Top = CInt(Panel1.Height * CalcWariai(1.0F - (tn - dn) / max))
                PictureBox4.Width = Panel1.Width
                PictureBox4.Height = 1
            Case ControlGraphicBarDirection.Top
                PictureBox3.Left = 0
                PictureBox3.Top = CInt(Panel1.Height * CalcWariai((tx - dn) / max))
                PictureBox3.Width = Panel1.Width
                PictureBox3.Height = 1

                PictureBox4.Left = 0
                PictureBox4.Top = CInt(Panel1.Height * CalcWariai((tn - dn) / max))
                PictureBox4.Width = Panel1.Width
                PictureBox4.Height = 1
            Case ControlGraphicBarDirection.Left
                PictureBox3.Left = CInt(Panel1.Width * CalcWariai((tx - dn) / max))
                PictureBox3.Top = 0
                PictureBox3.Width = 1
                PictureBox3.Height = Panel1.Height

                PictureBox4.Left = CInt(Panel1.Width * CalcWariai((tn - dn) / max))
                PictureBox4.Top = 0
                PictureBox4.Width = 1
                PictureBox4.Height = Panel1.Height
            Case ControlGraphicBarDirection.Right
                PictureBox3.Left = CInt(Panel1.Width * CalcWariai(1.0F - (tx - dn) / max))
                PictureBox3.Top = 0
                PictureBox3.Width = 1
                PictureBox3.Height = Panel1.Height

                PictureBox4.Left = CInt(Panel1.Width * CalcWariai(1.0F - (tn - dn) / max))
                PictureBox4.Top = 0
                PictureBox4.Width = 1
                PictureBox4.Height = Panel1.Height
        End Select
    End Sub

    ''' <summary>
    ''' Clamps the fraction to 0..1 so the fill never exceeds the panel or goes negative: 1.3 gives
    ''' 1, -0.2 gives 0, and 0.4 stays 0.4.
    ''' </summary>
    Private Function CalcWariai(ByVal value As Single) As Single
        Const MAX_WARI As Single = 1.0F
        Const MIN_WARI As Single = 0.0F
        Dim result As Single = 1.0F

        If value >= MAX_WARI Then
            result = 1.0F
        ElseIf value <= MIN_WARI Then
            result = 0.0F
        Else
            result = value
        End If

        Return result
    End Function

    '----------------------------------------------------------------------------------------------------
    '　機能：設定されたデータをステータスバーに反映する関数
    '　引数：なし
    '　戻値：なし
    '----------------------------------------------------------------------------------------------------

    Public Sub Change_Dock(ByVal moveDirec As Integer)
        ' The direction is stored before mapping, so later ChangeProportion calls use it. Any
        ' value outside the four cases leaves dock at its default, DockStyle.None.
        data.Graphic.Direction = moveDirec
        Dim dock As DockStyle
        Select Case data.Graphic.Direction
            Case ControlGraphicBarDirection.Bottom
                dock = DockStyle.Bottom
            Case ControlGraphicBarDirection.Left
                dock = DockStyle.Left
            Case ControlGraphicBarDirection.Top
                dock = DockStyle.Top
            Case ControlGraphicBarDirection.Right
                dock = DockStyle.Right
            Case Else
        End Select
        ' Only the fill boxes are docked; the limit lines are positioned by hand in
        ' ChangeProportion.
        PictureBox1.Dock = dock
        PictureBox2.Dock = dock
    End Sub

    '----------------------------------------------------------------------------------------------------
    '　機能：メーターの色（PANEL1.BACKCOLOR）を取得する関数
    '　引数：なし
    '　戻値：色（Color値）
    '----------------------------------------------------------------------------------------------------

    Public Function GetPanelColor() As Color
        ' Returns the on-screen colour, which includes a pick made in the colour dialog even
        ' though it is not saved into data.
        Return Panel1.BackColor
    End Function

    '----------------------------------------------------------------------------------------------------
    '　機能：PANEL1の位置を変更する
    '　　　  PictureBox5は左側に存在
    '　　　  PictureBox5にメモリスケール表示（本体未実装）
    '　　　　◆スケール（目盛り）は倍率で正しく表示
    '　　　　◆アラーム値の数値は「指数」できちんと表示
    '　　　　
    '　　　　MAXSCALEは範囲外の数値を表してしまいます
    '　　　　　0     OK 
    '　　　　　123   OK
    '　　　　　1234  NG（MAX）印刷で作ったスケールもきちんと文字列を作ること
    '　引数：
    '　戻値：
    '----------------------------------------------------------------------------------------------------
    Public Sub SetGaugeImage()
        ' Visibility follows the setting, but the scale is drawn into PictureBox5's bitmap either
        ' way.
        PictureBox5.Visible = data.Graphic.GaugeEnabled
        SetGaugeLine()
    End Sub

    ''' <summary>
    ''' Returns the pixel width of the wider formatted range-end label plus 10 pixels for the tick
    ''' marks, and passes back through n that label's character count, which SetGaugeLine uses for
    ''' padding. Here tx/tn come from the range, not the alarm limits.
    ''' </summary>
    Public Function GetGaugeWidth(Optional ByRef n As Integer = 0) As Integer
        Dim g As Graphics = AutoGraphics(PictureBox5)
        Dim ret As Integer
        Dim fnt As New Font("MS Gothic", 8)
        Dim sf As New StringFormat
        Dim sScale As String = DEF_FORMAT_MEAS
        Dim sUnit As String = ""

        Dim tx, tn As Single
        If (member IsNot Nothing) Then
            Dim dbDgt As Integer = -1
            If (member IsNot Nothing) Then member.GetAlarmValue_DgtExpIndex(dbDgt)
            Dim orgDgt As Double = 10 ^ ToExpReal(dbDgt)        '元の桁数に戻す

            tx = CSng(dMax / orgDgt)
            tn = CSng(dMin / orgDgt)
        End If

        If (member IsNot Nothing) Then member.Format(tx, sScale, sUnit)

        Dim sz1 As SizeF = g.MeasureString(sScale, fnt, 1000, sf)    '文字サイズを取得する
        Dim s1 As Integer = sScale.Length

        If (member IsNot Nothing) Then member.Format(tn, sScale, sUnit)

        Dim sz2 As SizeF = g.MeasureString(sScale, fnt, 1000, sf)    '文字サイズを取得する
        Dim s2 As Integer = sScale.Length

        '文字サイズの大きい方に合わせる
        If sz2.Width < sz1.Width Then
            ret = CInt(sz1.Width) + 10
            n = s1
        Else
            ret = CInt(sz2.Width) + 10
            n = s2
        End If

        sf.Dispose()
        fnt.Dispose()
        g.Dispose()

        Return ret
    End Function

    Private Sub SetGaugeLine()
        ' Draws on top of whatever PictureBox5's bitmap already holds; ClearGaugeImage discards
        ' it.
        Dim g As Graphics = AutoGraphics(PictureBox5)
        Dim pen As Pen = New Pen(Color.FromArgb(data.Graphic.ScaleColor))
        Dim brush As SolidBrush = New SolidBrush(Color.FromArgb(data.Graphic.ScaleColor))
        Dim bAlarm As SolidBrush = New SolidBrush(Color.FromArgb(data.Graphic.LimitLineColor))
        Dim fnt As New Font("MS Gothic", 8)
        Dim sScale As String = DEF_FORMAT_MEAS
        Dim sUnit As String = ""
        Dim sf As New StringFormat

        Dim intLblLength As Integer
        'グラフィックスのフォントを反映させるため
        PictureBox5.Width = GetGaugeWidth(intLblLength)

        'サイズを取得する
        Dim sz As SizeF = g.MeasureString("0", fnt, 1000, sf)

        ' The 10-pixel margin above and below matches Panel1.Top = 10 and Height - 20 in
        ' SetPanelSize, so a tick drawn at y + 10 lines up with the panel.
        Dim intMaxHeight As Integer = PictureBox5.Height - 20
        Dim i As Integer
        Dim y, y2 As Integer
        Dim v As Single

        Dim blMaxFlg As Boolean = False
        Dim blMinFlg As Boolean = False
        ' ScaleNumber gives the number of intervals: ScaleNumber 4 gives iMaxLbl 3 and five ticks
        ' for i = 0..4. A value of 0 or less makes iMaxLbl negative and skips the labelled scale.
        Dim iMaxLbl As Integer = data.Graphic.ScaleNumber - 1
        Dim iLog As Integer = data.Graphic.AssistScaleNumber - 1

        Dim tx, tn, dx, dn As Single
        If (member IsNot Nothing) Then
            Dim dbDgt As Integer = -1
            If (member IsNot Nothing) Then member.GetAlarmValue_DgtExpIndex(dbDgt)
            Dim orgDgt As Double = 10 ^ ToExpReal(dbDgt)        '元の桁数に戻す

            tx = CSng(tMax / orgDgt)
            tn = CSng(tMin / orgDgt)
            dx = CSng(dMax / orgDgt)
            dn = CSng(dMin / orgDgt)
        End If

        'メモリスケール表示（本体未実装）をPictureBox5に表示する
        If iMaxLbl >= 0 Then
            ' Labels run from dx at the top to dn at the bottom. Example: range 0 to 100 with four
            ' intervals, i = 1 gives v = 100 * 3 / 4 = 75. The last tick is moved up one pixel so
            ' it stays inside the bitmap.
            For i = 0 To iMaxLbl + 1            '最大指標値を超えると値が無くなる（最大値-1に調整）
                y = CInt(intMaxHeight * i / (iMaxLbl + 1))
                If i = iMaxLbl + 1 Then
                    y = y - 1
                End If
                g.DrawLine(pen, PictureBox5.Width - 10, y + 10, _
                                PictureBox5.Width, y + 10)
                v = (dx - dn) * (iMaxLbl + 1 - i) / (iMaxLbl + 1) + dn

                If (member IsNot Nothing) Then
                    member.Format(v, sScale, sUnit)
                    ' Padding to the longest label length right-aligns the labels so their decimal
                    ' points line up.
                    sScale = sScale.PadLeft(intLblLength)   '小数点を揃える
                End If

                g.DrawString(sScale, fnt, brush, 0, y + sz.Height / 2)

                'リミットラインとスケールが重なるか調べる
                If Math.Abs(y - PictureBox3.Top) < sz.Height Then
                    blMaxFlg = True
                End If
                If Math.Abs(y - PictureBox4.Top) < sz.Height Then
                    blMinFlg = True
                End If
            Next
        End If

        If iMaxLbl >= 0 Then
            ' Minor ticks are 5 pixels long, half the length of major ticks. Example:
            ' AssistScaleNumber 5 gives 4 minor ticks at 1/5 to 4/5 of each interval.
            For i = 0 To iMaxLbl
                y = CInt(intMaxHeight * i / (iMaxLbl + 1))
                For k As Integer = 1 To iLog       'ログスケールの描画
                    y2 = y + CInt(intMaxHeight / (iMaxLbl + 1) * k / (iLog + 1))
                    g.DrawLine(pen, PictureBox5.Width - 5, 10 + y2, PictureBox5.Width, 10 + y2)
                Next
            Next
        End If

        'リミットラインの文字表示
        If isUpLmtLineEn AndAlso blMaxFlg = False Then
            If (member IsNot Nothing) Then
                member.Format(tx, sScale, sUnit)
                sScale = sScale.PadLeft(intLblLength)   '小数点を揃える
            End If

            g.DrawString(sScale, fnt, bAlarm, 6, PictureBox3.Top + sz.Height / 2)
        End If
        If isDnLmtLineEn AndAlso blMinFlg = False Then
            If (member IsNot Nothing) Then
                member.Format(tn, sScale, sUnit)
                sScale = sScale.PadLeft(intLblLength)   '小数点を揃える
            End If

            g.DrawString(sScale, fnt, bAlarm, 6, PictureBox4.Top + sz.Height / 2)
        End If

        ' Disposes only the drawing objects made here; the bitmap stays on PictureBox5 to be
        ' shown.
        sf.Dispose()
        fnt.Dispose()
        bAlarm.Dispose()
        brush.Dispose()
        pen.Dispose()
        g.Dispose()
    End Sub

    '----------------------------------------------------------------------------------------------------
    '「ターゲット」内の指標と目盛りを消去する
    '----------------------------------------------------------------------------------------------------
    Public Sub ClearGaugeImage()
        ' The next AutoGraphics call then creates a fresh blank bitmap.
        PictureBox5.Image = Nothing
    End Sub

    '----------------------------------------------------------------------------------------------------
    '引数「picSource」に描画されているグラフィックが取得できるイメージを返します。
    '----------------------------------------------------------------------------------------------------
    Function AutoGraphics(ByVal picSource As PictureBox) As Graphics
        ' The bitmap is created once at the current client size and kept; a later resize does not
        ' recreate it.
        If picSource.Image Is Nothing Then
            picSource.Image = New Bitmap(picSource.ClientRectangle.Width, picSource.ClientRectangle.Height)
        End If
        Return Graphics.FromImage(picSource.Image)
    End Function

    Public Sub SetPanelSize()
        ' Resize can fire before SetControlSave, so nothing is laid out until settings exist.
        If data Is Nothing Then Return

        ' Without the gauge, the panel fills the whole control. With it, the panel sits right of
        ' the scale strip with 10-pixel margins above and below.
        If data.Graphic.GaugeEnabled = False Then
            Me.Panel1.Top = 0
            Me.Panel1.Left = 0
            Me.Panel1.Size = Me.Size
        Else
            Me.Panel1.Top = 10
            PictureBox5.Width = GetGaugeWidth()
            Me.Panel1.Left = PictureBox5.Width
            Me.Panel1.Height = Me.Height - 20
            Me.Panel1.Width = Me.Width - PictureBox5.Width
            PictureBox5.Height = Me.Height
        End If
    End Sub

    Private Sub ControlGraphicBar_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        SetPanelSize()
    End Sub

    ''' <summary>
    ''' Every child forwards to one event so the host sees a single leave source.
    ''' </summary>
    Private Sub ControlGraphicBar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.MouseLeave, PictureBox4.MouseLeave, PictureBox5.MouseLeave, PictureBox1.MouseLeave, PictureBox2.MouseLeave, Panel1.MouseLeave, Me.MouseLeave
        RaiseEvent MouseLeave2(sender, e)
    End Sub

    Private Sub ControlGraphicBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseMove, PictureBox4.MouseMove, PictureBox5.MouseMove, PictureBox1.MouseMove, PictureBox2.MouseMove, Panel1.MouseMove, Me.MouseMove
        Dim e2 As MouseEventArgs
        ' Coordinates from a child are relative to that child, so they are replaced with the
        ' cursor position converted to this control's client space; button, clicks and delta are
        ' kept.
        If sender Is Me Then
            With e
                e2 = New MouseEventArgs(.Button, .Clicks, .X, .Y, .Delta)
            End With
        Else
            Dim pos As Point = Me.PointToClient(Cursor.Position)
            With e
                e2 = New MouseEventArgs(.Button, .Clicks, pos.X, pos.Y, .Delta)
            End With
        End If
        RaiseEvent MouseMove2(sender, e2)
    End Sub

    ''' <summary>
    ''' Same coordinate conversion as the MouseMove handler.
    ''' </summary>
    Private Sub ControlGraphicBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp, PictureBox4.MouseUp, PictureBox5.MouseUp, PictureBox1.MouseUp, PictureBox2.MouseUp, Panel1.MouseUp, Me.MouseUp
        Dim e2 As MouseEventArgs
        If sender Is Me Then
            With e
                e2 = New MouseEventArgs(.Button, .Clicks, .X, .Y, .Delta)
            End With
        Else
            Dim pos As Point = Me.PointToClient(Cursor.Position)
            With e
                e2 = New MouseEventArgs(.Button, .Clicks, pos.X, pos.Y, .Delta)
            End With
        End If
        RaiseEvent MouseUp2(sender, e2)
    End Sub

    ''' <summary>
    ''' Same coordinate conversion as the MouseMove handler, covering the same set of children.
    ''' </summary>
    Private Sub ControlGraphicBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown, PictureBox4.MouseDown, PictureBox5.MouseDown, _
        PictureBox1.MouseDown, PictureBox2.MouseDown, Panel1.MouseDown, Me.MouseDown
        Dim e2 As MouseEventArgs
        If sender Is Me Then
            With e
                e2 = New MouseEventArgs(.Button, .Clicks, .X, .Y, .Delta)
            End With
        Else
            Dim pos As Point = Me.PointToClient(Cursor.Position)
            With e
                e2 = New MouseEventArgs(.Button, .Clicks, pos.X, pos.Y, .Delta)
            End With
        End If
        RaiseEvent MouseDown2(sender, e2)
    End Sub

#End Region

End Class
