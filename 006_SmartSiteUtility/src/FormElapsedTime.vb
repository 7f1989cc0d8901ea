' Shows a small always-available timer window. It has four rows: start, stop and layout times plus
' a running elapsed time. The rows are driven by ElapsedStart, ElapsedStop and ChangeLayout, which
' other code calls on the form. Display options such as colours, text size, visible rows and time
' formats come from ElipasedTimeP, which Load takes from
' ModuleAppSetting.ElipasedTimeParamSetting. The form writes its position and client size back
' into ElipasedTimeP as the user moves or resizes it. A timer refreshes the elapsed row while
' measuring. Closing by the user only hides the form, and the mouse handlers let the borderless
' form be dragged.
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.ClassSSUSetting
Imports Brilavel.SmartSite.Lib

Public Class FormElapsedTime

#Region "定数"

    ''' <summary>垂直間隔</summary>
    Private Const SPACE_V As Integer = 5
    ''' <summary>水平間隔</summary>
    Private Const SPACE_H As Integer = 10

#End Region

#Region "メンバー変数"

    ''' <summary>左ラベル</summary>
    Private LeftControl(3) As Control
    ''' <summary>右ラベル</summary>
    Private RightControl(3) As Control

    ''' <summary>設定項目</summary>
    Private ElipasedTimeP As New ClassElipasedTimeParam

    ''' <summary>枠なしフォームで移動する時使用</summary>
    Private mousePoint As Point
    ''' <summary>
    ''' Set in Load to a clone of the form's font, so FontReset always scales from the original size
    ''' instead of compounding on a previously scaled font.
    ''' </summary>
    Private defFont As Font

    ''' <summary>計測中フラグ</summary>
    Private isMonitoring As Boolean = False

#End Region

#Region "パブリック変数"

    ''' <summary>
    ''' A value of Nothing in any of these shows as a dash placeholder rather than a time.
    ''' </summary>
    Public StartTime As Date?
    Public StopTime As Date?
    Public ElapsedTime As TimeSpan?
    Public LayoutTime As Date?

#End Region

#Region "コンストラクタ"
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.InitResources()

    End Sub

#Region "フォントのリセット"
    Private Sub FontReset()

        ' The value 9 only survives when TextSize is outside 0 to 2; otherwise one of the cases
        ' replaces it. For example, with a 9 pt default font, TextSize 1 gives 13.5 pt.
        Dim fontsize As Single = 9
        Dim def_font As Font

        Select Case ElipasedTimeP.TextSize

                'デフォルト
            Case 0
                fontsize = defFont.Size

                '１．５倍
            Case 1
                fontsize = defFont.Size * 1.5!

                '２倍
            Case 2
                fontsize = defFont.Size * 2!


        End Select

        ' Only the family and size carry over, so any style on the original font is not kept.
        def_font = New Font(defFont.FontFamily, fontsize)

        pnlMain.Font = def_font

    End Sub
#End Region

#End Region

#Region "フォームロード・クロージング・サイズ変更"
    Private Sub FormElapsedTime_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '設定ファイルからパラメーター読み込み
        ElipasedTimeP = ModuleAppSetting.ElipasedTimeParamSetting

        '配列にコントロールを登録

        'コントロール
        LeftControl(0) = Label1
        LeftControl(1) = Label2
        LeftControl(2) = Label3
        LeftControl(3) = Label4

        'データ
        RightControl(0) = lblStart
        RightControl(1) = lblStop
        RightControl(2) = lblElapsed
        RightControl(3) = lblLayout

        ' Must run before FontReset, which dereferences defFont.
        defFont = Me.Font.Clone   'デフォルトのフォントを保存しておく

        '背景色設定
        pnlMain.BackColor = Color.FromArgb(ElipasedTimeP.BackColor)
        Me.BackColor = pnlMain.BackColor

        'テキスト色設定
        For Each c As Control In pnlMain.Controls
            ' An exact type comparison, so controls of a class derived from Label keep their
            ' colour.
            If c.GetType Is GetType(Label) Then
                DirectCast(c, Label).ForeColor = Color.FromArgb(ElipasedTimeP.TextColor)
            End If
        Next

        'フォントのリセット
        FontReset()

        '各項目の名称をセット（EventLogFaceにてテキスト設定読み込み後、init_resourcesとした為、この動作が必要）
        Me.ResetLabel()

        '各項目を表示設定どおりに並べる
        Me.ArrangeLabel()

        ' 設定パラメータがある場合にセットする
        If Not ((ElipasedTimeP.Location.X = -1) And (ElipasedTimeP.Location.Y = -1)) Then

            'フォームサイズ（幅、高さ）が０の場合設定されていない
            If (ElipasedTimeP.ClientSize.Width <> 0) And (ElipasedTimeP.ClientSize.Height <> 0) Then
                ClientSize = ElipasedTimeP.ClientSize
            End If

            ' Reads the title bar flag from ModuleAppSetting directly rather than through
            ' ElipasedTimeP. The border style is only applied when a saved location exists;
            ' otherwise the designer's border stays.
            If ModuleAppSetting.ElipasedTimeParamSetting.DispTitleBar = True Then
                FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
                toolTitleBar.Checked = True
            Else
                FormBorderStyle = Windows.Forms.FormBorderStyle.None
                toolTitleBar.Checked = False
            End If

            ' Only the form's top-left point is tested against each screen, so a form whose corner
            ' is on a monitor may still extend past its edge.
            For Each srf As Screen In Screen.AllScreens
                '表示されているいずれかのモニタの座標上に存在すれば、その座標で表示
                If srf.Bounds.Contains(ElipasedTimeP.Location) Then
                    Me.Location = ElipasedTimeP.Location
                    Exit Sub
                End If
            Next

            ' モニタの外座標だった場合は常に左上隅(0, 0)に
            Me.Location = New Point(0, 0)
        End If

    End Sub


#End Region

#Region "各ラベルの設定"
    ''' <summary>
    ''' Begins a new measurement. The stop time is cleared and the layout time starts equal to the
    ''' start time. The elapsed row shows the zero placeholder until the first timer tick fills
    ''' ElapsedTime. ArrangeLabel runs again because the start text changed from dashes to a real
    ''' time and the panel width is measured from it.
    ''' </summary>
    Public Sub ElapsedStart()

        '開始セット
        StartTime = Date.Now
        StopTime = Nothing
        LayoutTime = Me.StartTime

        lblStart.Text = Me.GetDateTime(StartTime)
        lblStop.Text = Me.GetDateTime(StopTime)
        lblElapsed.Text = Me.GetTimeSpan(Nothing)
        lblLayout.Text = Me.GetDateTime(LayoutTime)

        ' タイマー開始
        Me.EventTimer.Enabled = True

        Me.ArrangeLabel()

        '計測中セット
        isMonitoring = True

    End Sub

    ''' <summary>
    ''' Stops the timer before recording the stop time, so no later tick overwrites the final
    ''' elapsed value. If StartTime is Nothing, the lifted subtraction gives Nothing and the elapsed
    ''' row shows the placeholder.
    ''' </summary>
    Public Sub ElapsedStop()

        '経過時間とまる
        Me.EventTimer.Enabled = False

        '停止時刻セットする
        StopTime = Date.Now
        lblStop.Text = Me.GetDateTime(StopTime)

        ' 経過時間確定し、表示する
        ElapsedTime = (Date.Now - StartTime)
        lblElapsed.Text = Me.GetTimeSpan(ElapsedTime)

        ' 計測中を解除
        isMonitoring = False

    End Sub

    ''' <summary>
    ''' Only the layout row changes; the timer and the elapsed time are unaffected.
    ''' </summary>
    Public Sub ChangeLayout()
        ' ⑥レイアウト時刻の設定をする
        LayoutTime = Date.Now
        lblLayout.Text = Me.GetDateTime(LayoutTime)
    End Sub

    ''' <summary>
    ''' 表示しているラベルをリセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetLabel()
        lblStart.Text = Me.GetDateTime(StartTime)
        lblStop.Text = Me.GetDateTime(StopTime)
        lblElapsed.Text = Me.GetTimeSpan(ElapsedTime)
        lblLayout.Text = Me.GetDateTime(LayoutTime)
    End Sub

#End Region

#Region "コンテキストメニューイベント処理"

    ''' <summary>コンテキストメニューが開く時</summary>
    Private Sub conMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles conMenu.Opening
        ' The Clear item is disabled while measuring, so the time fields cannot be nulled under a
        ' running timer.
        toolTitleBar.Checked = If(FormBorderStyle = Windows.Forms.FormBorderStyle.None, False, True)
        ' 計測中はクリアできない
        toolClear.Enabled = If(isMonitoring, False, True)
    End Sub

    ''' <summary>タイトルバー表示のON/OFF</summary>
    Private Sub toolTitleBar_Click(sender As Object, e As System.EventArgs) Handles toolTitleBar.Click
        ' Toggles between no border and a sizable tool window. The choice is stored straight into
        ' the application setting so the next Load restores it.
        If FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            ModuleAppSetting.ElipasedTimeParamSetting.DispTitleBar = True
        Else
            FormBorderStyle = Windows.Forms.FormBorderStyle.None
            ModuleAppSetting.ElipasedTimeParamSetting.DispTitleBar = False
        End If
    End Sub

    ''' <summary>設定ダイアログを開く</summary>
    Private Sub toolSetting_Click(sender As Object, e As System.EventArgs) Handles toolSetting.Click

        ' The dialog receives ElipasedTimeP. After OK, colours, font, captions and layout are
        ' reapplied from ElipasedTimeP.
        Using setDlg As New DialogSettingElapsedTime(ElipasedTimeP)
            If setDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                'テキスト色設定
                For Each c As Control In pnlMain.Controls
                    If c.GetType Is GetType(Label) Then
                        DirectCast(c, Label).ForeColor = Color.FromArgb(ElipasedTimeP.TextColor)
                    End If
                    '背景色設定
                    pnlMain.BackColor = Color.FromArgb(ElipasedTimeP.BackColor)
                    Me.BackColor = pnlMain.BackColor
                Next

                FontReset() ' フォントのリセット
                Me.ResetLabel() '各項目の名称をセット
                Me.ArrangeLabel() 'ラベルを設定された条件どおりに中央に配置する

            End If
        End Using
    End Sub

    ''' <summary>クリア実行・名称のセット・ラベルの配置</summary>
    Private Sub toolClear_Click(sender As Object, e As System.EventArgs) Handles toolClear.Click

        ' 「クリアしますか？」
        If ModuleSystem.AppMsgBox(My.Resources.FormElapsedTime_Res.Res_ClearDisplay, _
                                  MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then
            Return
        End If

        ' クリアの実行
        Me.StartTime = Nothing
        Me.StopTime = Nothing
        Me.LayoutTime = Nothing
        Me.ElapsedTime = Nothing

        Me.ResetLabel() '各項目の名称をセット


    End Sub

    ''' <summary>
    ''' 各ラベルを設定された条件に合わせて、規定の場所に配置する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ArrangeLabel()

        Dim maxWidth As Integer = 0
        Dim i As Integer
        Dim height As Integer
        Dim pt As Point = Label1.Location
        Dim newSize As New Size(0, 0)

        Dim max_length As Integer = 0

        Dim ss As SizeF


        Dim valueText As String = lblStart.Text

        'パラメータに設定されている高さを取得（各ラベル共通）
        pt.Y = SPACE_H

        ' 左の項目で、最大長のものを検索する
        For i = 0 To LeftControl.Length - 1
            '設定されているときは文字列長さを適用（最大項目数計測）
            If ElipasedTimeP.DisplayMode(i) Then
                ' Hidden rows are left out of the width, so a long caption on a hidden row does
                ' not widen the layout.
                maxWidth = Math.Max(maxWidth, LeftControl(i).Width)
            End If
        Next

        ' 項目の高さ
        height = Label1.Height

        'setting値によって表示位置決定
        For i = 0 To LeftControl.Length - 1
            LeftControl(i).Visible = ElipasedTimeP.DisplayMode(i)

            If ElipasedTimeP.DisplayMode(i) Then
                LeftControl(i).Location = pt
                ' 次行に移動
                pt.Y += height + SPACE_V
            End If
        Next

        newSize.Height = pt.Y + SPACE_V

        Using g As Graphics = Me.CreateGraphics
            ' データの長さを計測するための文字列
            ss = g.MeasureString(valueText, pnlMain.Font)
        End Using

        ' 右側の項目
        pt.Y = SPACE_H
        pt.X = Label1.Location.X + maxWidth + SPACE_H

        'setting値によって表示位置決定
        For i = 0 To RightControl.Length - 1
            RightControl(i).Visible = ElipasedTimeP.DisplayMode(i)
            If ElipasedTimeP.DisplayMode(i) Then
                RightControl(i).Location = pt
                ' 次行に移動
                pt.Y += height + SPACE_V
            End If
        Next

        ' Continuing the example, a measured width of 120 gives a panel width of 73 + 120 + 10 =
        ' 203. Only the panel is resized; the form keeps its size until Auto Arrange is chosen.
        newSize.Width = pt.X + CInt(ss.Width) + SPACE_H
        pnlMain.Size = newSize


    End Sub

#End Region

#Region "サイズ自動調整"
    Private Sub toolAutoArrage_Click(sender As Object, e As EventArgs) Handles toolAutoArrage.Click
        ' Fits the form's client area exactly to the panel size computed by ArrangeLabel.
        ClientSize = pnlMain.Size
    End Sub
#End Region

#Region "日付時間取得"
    ''' <summary>
    ''' Builds the text for a nullable time. When there is no value, the current time is formatted
    ''' the same way and every digit is replaced with '-'. This keeps the placeholder the same shape
    ''' and roughly the same width as a real value. OtherTime 0 selects the resource format string;
    ''' any other value uses the current culture's default format.
    ''' </summary>
    Private Function GetDateTime(dt As Date?) As String

        If Not dt.HasValue Then
            '未設定の場合

            If ElipasedTimeP.OtherTime = 0 Then
                Return System.Text.RegularExpressions.Regex.Replace(Date.Now.ToString(My.Resources.FormElapsedTime_Res.Res_DisplayElapsedFormatDateTime), "\d", "-")
            Else
                Return System.Text.RegularExpressions.Regex.Replace(Date.Now.ToString(System.Globalization.CultureInfo.CurrentCulture), "\d", "-")
            End If
        End If

        If ElipasedTimeP.OtherTime = 0 Then
            Return dt.Value.ToString(My.Resources.FormElapsedTime_Res.Res_DisplayElapsedFormatDateTime)
        Else
            Return dt.Value.ToString(System.Globalization.CultureInfo.CurrentCulture)

        End If

    End Function

    ''' <summary>
    ''' With ElapsedTime 0, days are shown separately, and a second resource string is used from two
    ''' days up. With any other value, all days are folded into hours. For example, 1 day 3 h 5 m
    ''' gives TotalHours 27.08, which is truncated to 27, followed by 5 minutes and the seconds. A
    ''' missing value formats zeros with the same choice of string.
    ''' </summary>
    Private Function GetTimeSpan(ts As TimeSpan?) As String

        If Not ts.HasValue Then
            If ElipasedTimeP.ElapsedTime = 0 Then
                Return String.Format(My.Resources.FormElapsedTime_Res.Res_DisplayElapsedFormatDay, _
                                     0, 0, 0, 0)
            Else
                Return String.Format(My.Resources.FormElapsedTime_Res.Res_DisplayElapsedFormatHour, _
                                     0, 0, 0)

            End If
        End If

        If ElipasedTimeP.ElapsedTime = 0 Then
            ' 日表示の場合
            If ts.Value.Days >= 2 Then
                Return String.Format(My.Resources.FormElapsedTime_Res.Res_DisplayElapsedFormatDays, _
                                    ts.Value.Days, ts.Value.Hours, ts.Value.Minutes, ts.Value.Seconds)
            Else
                Return String.Format(My.Resources.FormElapsedTime_Res.Res_DisplayElapsedFormatDay, _
                                    ts.Value.Days, ts.Value.Hours, ts.Value.Minutes, ts.Value.Seconds)
            End If
        Else

            ' 経過時間の場合
            Dim hours As Integer = CInt(Fix(ts.Value.TotalHours))
            Return String.Format(My.Resources.FormElapsedTime_Res.Res_DisplayElapsedFormatHour, _
                                   hours, ts.Value.Minutes, ts.Value.Seconds)
        End If
    End Function

#End Region

#Region "経過時刻表示"
    ''' <summary>
    ''' Recomputes elapsed time from Date.Now on each tick rather than adding the interval, so
    ''' missed or late ticks do not accumulate error.
    ''' </summary>
    Private Sub EventTimer_Tick(sender As Object, e As EventArgs) Handles EventTimer.Tick

        If Me.StartTime.HasValue Then
            Me.ElapsedTime = (Date.Now - StartTime)
            lblElapsed.Text = Me.GetTimeSpan(ElapsedTime)
        End If


    End Sub

#End Region

#Region "枠なしのフォームで動けるようにする"

    ''' <summary>
    ''' Stores the press point in the coordinates of whichever control raised the event. Dragging
    ''' only applies when the form has no border, since a bordered form can be moved by its title
    ''' bar.
    ''' </summary>
    Private Sub FormElapsedTime_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown, pnlMain.MouseDown, lblStart.MouseDown, lblStop.MouseDown, lblElapsed.MouseDown, Label4.MouseDown, Label3.MouseDown, Label2.MouseDown, Label1.MouseDown

        ' 枠なしの状態で左クリックされた場合
        If (Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None) AndAlso ((e.Button And System.Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left) Then
            mousePoint = New Point(e.X, e.Y)
        End If

    End Sub

    Private Sub FormElapsedTime_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove, pnlMain.MouseMove, lblStart.MouseMove, lblStop.MouseMove, lblElapsed.MouseMove, Label4.MouseMove, Label3.MouseMove, Label2.MouseMove, Label1.MouseMove

        ' 枠なし且つ左クリックされた場合
        If (Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None) AndAlso ((e.Button And System.Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left) Then
            ' Moving the form by the cursor's offset from the press point brings the cursor back
            ' to that same point in the control. Each move event therefore applies only the new
            ' movement.
            Me.Left = Me.Left + (e.X - mousePoint.X)
            Me.Top = Me.Top + (e.Y - mousePoint.Y)

            '-- 位置を保持しておく
            ElipasedTimeP.Location = Me.Location
        End If

    End Sub


#End Region

#Region "画面非表示時"

    Private Sub FormElapsedTime_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing


        ' Only a user close is turned into a hide, keeping the form and its values for reuse.
        ' Other reasons, such as application exit or Windows shutdown, let the form close.
        If e.CloseReason = CloseReason.UserClosing Then
            '-- 位置を保持しておく
            ElipasedTimeP.Location = Me.Location

            e.Cancel = True
            Me.Hide()   '終了ではなく非表示とする
        End If

    End Sub

#End Region

#Region "フォームサイズ・位置変更"
    ''' <summary>
    ''' Also fires when Load applies the saved ClientSize and when the border style changes, so the
    ''' stored size follows those changes as well.
    ''' </summary>
    Private Sub FormElapsedTime_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        '設定値にクライアントサイズを適用する
        ElipasedTimeP.ClientSize = Me.ClientSize

    End Sub

#End Region

#Region "閉じるメニューの表示"
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)

        ' WM_SYSCOMMAND with SC_CLOSE. The low four bits of WParam are masked because Windows uses
        ' them internally. This runs after the base handler, so the close has already been
        ' requested, and the setting records that the window should not be displayed. Mono draws a
        ' tool window's title bar itself and its close button closes the form on WM_NCLBUTTONUP
        ' without any WM_SYSCOMMAND, so a title bar click that leaves the form hidden counts too.
        If (m.Msg = &H112 AndAlso (CType(m.WParam, Integer) And &HFFF0) = &HF060) OrElse (m.Msg = &HA2 AndAlso Not Visible) Then
            ' 「閉じる」を選択時の処理
            ModuleAppSetting.ElipasedTimeParamSetting.DispElipasedTimeDlg = False
        End If
    End Sub

#End Region

#Region "リソース初期化"
    Private Sub InitResources()

        ' Resource lookups through FormElapsedTime_Res use this language from now on, including
        ' the format strings in GetDateTime and GetTimeSpan. The CurrentCulture branch in
        ' GetDateTime uses the thread's culture instead.
        My.Resources.FormElapsedTime_Res.Culture = New System.Globalization.CultureInfo(Settings.Default.Language)

        ' Captions are set here, after InitializeComponent, so they replace the designer text. The
        ' value rows are filled separately by ResetLabel in Load.
        Me.Text = My.Resources.FormElapsedTime_Res.Res_TitleName

        ' 各ラベル設定
        Label1.Text = My.Resources.FormElapsedTime_Res.Res_StartTime
        Label2.Text = My.Resources.FormElapsedTime_Res.Res_StopTime
        Label3.Text = My.Resources.FormElapsedTime_Res.Res_ElapsedTime
        Label4.Text = My.Resources.FormElapsedTime_Res.Res_Layout

        ' メニュー名
        toolSetting.Text = My.Resources.FormElapsedTime_Res.Res_MenuSetting
        toolTitleBar.Text = My.Resources.FormElapsedTime_Res.Res_MenuTitleBar
        toolClear.Text = My.Resources.FormElapsedTime_Res.Res_MenuClear
        toolAutoArrage.Text = My.Resources.FormElapsedTime_Res.Res_MenuAutoArrange

    End Sub
#End Region

End Class
