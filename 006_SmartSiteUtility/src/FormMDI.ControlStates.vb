' Keeps the main window's title, menus, toolbar and status bar in step with the recording,
' monitoring, login and manage-mode and full-screen states, and starts round collection and the
' measurement map editor. SetAllControlProperty is the central refresh: RefreshDisplay and the
' AllControlDisable setter both call it, and it calls SetToolBar, DispNextAutoCollect and
' WaveButtonVisibleControl. Round collection attaches DataCollectCompleted to the record manager
' before starting and detaches it when collection ends or is refused. Opening the map editor stops
' the status timer, hides the menus and toolbar, and snapshots the channel settings into
' Before_AllMeasmember. It also attaches the editor's closing handlers only for the length of the
' Execute call. When the editor closes, the combine table is compared, restored or re-snapshotted,
' and the layout list is updated if the channel set changed.
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember
Imports Brilavel.SmartSite.MainObject.Module230x
Imports HiBridge
Imports HiBridge.Utilities
Imports HiBridge.Managers
Imports HiBridge.Common
Imports Brilavel.SmartSite.Lib
Imports GENNECTXHelper
Imports MonitoringLibrary
Imports MonitoringLibrary.XAccess
Imports GENNECTXHelper.Types
Imports GENNECTXHelper.Interfaces
Imports MonitoringLibrary.XController
Imports MonitoringLibrary.XViews
Imports Brilavel.SmartSite.MainObject.H2300
Imports System.Runtime.InteropServices
Imports SmartSiteUtility.My.Resources


Partial Public Class FormMDI
    Inherits Form
    Implements IView

    '====================================================================================
    ' インターフェースの実装
    '
    Public Sub RefreshDisplay()
        ' Rebuilds every title, menu and toolbar state from the current system state instead of
        ' patching only what changed.
        SetAllControlProperty()
    End Sub

#Region "巡回計測実行"
    '====================================================================================
    '巡回計測実行
    '

    Public Function RoundCollection(a_CompletedCallBack As DelegateCompletedCallBack, fBlockCollect As Boolean) As Boolean

        Dim recMan As ClassRecordManager

        recMan = SystemManager.GetRecordManager
        ' The callback is held in a form field that DataCollectCompleted reads, so a second call
        ' made before completion replaces the stored callback.
        CompletedCallBack = a_CompletedCallBack
        ' The handler is attached before DataCollect runs, so a completion raised during that call
        ' is still caught.
        AddHandler recMan.CollectCompleted, AddressOf DataCollectCompleted
        ' A False result means collection was refused. The handler is then removed so that a later
        ' collection does not call this callback.
        If recMan.DataCollect(fBlockCollect) = True Then
            '正常
            Return True
        Else
            'ロック中
            RemoveHandler recMan.CollectCompleted, AddressOf DataCollectCompleted
            Return False
        End If

    End Function

    Private Sub DataCollectCompleted(sender As ClassRecordManager)
        ' Detaching first makes each RoundCollection deliver one completion, which passes the
        ' manager's IsRecording state to the caller.
        RemoveHandler sender.CollectCompleted, AddressOf DataCollectCompleted
        CompletedCallBack(sender.IsRecording)
    End Sub
#End Region

#Region "モニタモードオートトリガ"
    Public Function GetRealTimeMainController() As RealTimeLoggingMainController
        Return mController
    End Function
#End Region

    '=======================================================
    ' タイトル、メニューの各項目のENBLE/DISABLE制御
    '
    Private Sub SetAllControlProperty()
        Dim rMan As ClassRecordManager
        Dim fEnable As Boolean

        ' While m_AllControlDisable is set, every top-level menu and the toolbar buttons handled
        ' below are disabled.
        fEnable = Not m_AllControlDisable

        '計測中の場合、メニューの各項目を無効にする
        For Each mnu As MenuItem In Me.MainMenu1.MenuItems
            mnu.Enabled = fEnable
        Next

        '計測中の場合、ツールバーの各項目を無効にする
        ' ツールバーをサスペンドすると、ボタンサイズが変わることがある
        Me.SuspendLayout()
        ' Layout is suspended for both the form and the toolbar while many properties change, and
        ' both are resumed at the end of this method.
        ToolBar1.SuspendLayout()

        'タイトル表示
        Me.Text = FormMDI_Res.Res_Dashboard + " - [" + SystemManager.GetConfigurationName + "]"

        ' The LAN/WAN suffix is added only outside the map editor. For example, with WanMode True,
        ' index 0 picks Res_WAN, giving "Dashboard - [config] - [WAN]".
        If InMapEditor() = False Then

            If SystemManager.UseLanWan = True Then

                Dim sTile As String() = {FormMDI_Res.Res_WAN, FormMDI_Res.Res_LAN}
                Me.Text = Me.Text + " - [" + sTile(If(SystemManager.WanMode = True, 0, 1)) + "]"

            End If
        End If

        If ModuleSystem.SIMULATION = True Then
            Me.Text = Me.Text + FormMDI_Res.Res_Simulation
        End If

        ' While the demo button is visible this loop is skipped and the buttons keep their current
        ' Enabled values, but the collect and auto buttons below are still set.
        If Me.BUTTON_DEMO.Visible = False Then
            For Each bt As ToolBarButton In ToolBar1.Buttons
                If bt Is BUTTON_MAP OrElse bt Is BUTTON_CHECK Then
                    ' The map and check buttons are additionally disabled while monitoring runs.
                    bt.Enabled = fEnable AndAlso Not SystemManager.IsMonitoring
                Else
                    bt.Enabled = fEnable
                End If
            Next
        End If

        rMan = SystemManager.GetRecordManager
        Dim fRec As Boolean

        ' The collect and auto-collect buttons are enabled only when recording is on and controls
        ' are not globally disabled.
        fRec = rMan.IsRecording
        '記録中ラベルの処理
        SetToolBar(fRec)
        'レコードの状態で制御
        Me.ToolBar1.Buttons("BUTTON_COLLECT").Enabled = fRec And fEnable
        '自動収集ボタン
        With Me.ToolBar1.Buttons("BUTTON_AUTO")
            ' The auto button's pushed state mirrors the record manager's AutoCollect flag even
            ' while the button is disabled.
            .Pushed = rMan.AutoCollect
            .Enabled = fRec And fEnable
        End With
        '次回自動収集時刻
        DispNextAutoCollect(rMan)
        '波形ボタンの表示制御
        WaveButtonVisibleControl()

        ' Pushed states are copied from the list and monitor-list views so the buttons reflect
        ' what is shown.
        Me.ToolBar1.Buttons("BUTTON_LIST").Pushed = FormMainView.ModuleListVisible

        ' モニターリスト
        Me.BUTTON_MONLIST.Pushed = fMonitorList.Visible

        ToolBar1.ResumeLayout()
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Has three display schemes. With emphasis off, the record label shows only while recording,
    ''' in normal colours. With emphasis on and no extra option, the label always shows and a
    ''' stopped recording turns the label and form red with a flat toolbar. With the option on, a
    ''' monitor label is added and the alert colours apply unless recording and monitoring are both
    ''' on.
    ''' </summary>
    Private Sub SetToolBar(ByVal IsRecord As Boolean)

        If ModuleAppSetting.ToolBarEmphasisSetting = False Then

            Me.LabelMonitor.Visible = False
            Me.LabelRecord.Text = FormMDI_Res.Res_Record
            Me.LabelRecord.Visible = IsRecord
            Me.LabelRecord.ForeColor = Color.Blue
            Me.LabelRecord.BackColor = SystemColors.Control
            Me.ToolBar1.Appearance = Windows.Forms.ToolBarAppearance.Normal
            Me.BackColor = Color.White

        Else

            Me.LabelRecord.Visible = True

            If IsRecord Then
                Me.LabelRecord.Text = FormMDI_Res.Res_Record
                Me.LabelRecord.ForeColor = Color.Blue
            Else
                Me.LabelRecord.Text = FormMDI_Res.Res_StopRecord
                Me.LabelRecord.ForeColor = Color.Yellow
            End If

            If Module9768Option.IsOptionToolBarEmphasis = False Then

                If IsRecord Then
                    Me.LabelRecord.BackColor = SystemColors.Control
                    Me.ToolBar1.Appearance = Windows.Forms.ToolBarAppearance.Normal
                    Me.BackColor = Color.White
                Else
                    Me.LabelRecord.BackColor = Color.Red
                    Me.ToolBar1.Appearance = Windows.Forms.ToolBarAppearance.Flat
                    Me.BackColor = Color.Red
                End If

            Else

                Me.LabelMonitor.Visible = True

                If SystemManager.IsMonitoring Then
                    Me.LabelMonitor.Text = "モニター動作中"
                    Me.LabelMonitor.ForeColor = Color.Blue
                Else
                    Me.LabelMonitor.Text = "モニター停止中"
                    Me.LabelMonitor.ForeColor = Color.Yellow
                End If

                ' For example, recording True with monitoring False still takes the red branch,
                ' because both must be True for the normal colours.
                If IsRecord = True AndAlso SystemManager.IsMonitoring = True Then
                    Me.LabelRecord.BackColor = SystemColors.Control
                    Me.LabelMonitor.BackColor = SystemColors.Control
                    Me.ToolBar1.Appearance = Windows.Forms.ToolBarAppearance.Normal
                    Me.BackColor = Color.White
                Else
                    Me.LabelRecord.BackColor = Color.Red
                    Me.LabelMonitor.BackColor = Color.Red
                    Me.ToolBar1.Appearance = Windows.Forms.ToolBarAppearance.Flat
                    Me.BackColor = Color.Red
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' The setter re-runs SetAllControlProperty, so assigning this property applies the disable
    ''' state at once, while writing m_AllControlDisable directly would not refresh anything.
    ''' </summary>
    Private Property AllControlDisable() As Boolean
        Get
            Return m_AllControlDisable
        End Get
        Set(ByVal value As Boolean)
            m_AllControlDisable = value
            SetAllControlProperty()
        End Set
    End Property

    ''' <summary>
    ''' Shows "next collect" text only outside the map editor, while recording and with auto collect
    ''' on. For example, a NextCollectDate of 14:05:30 gives Res_NextCollect followed by "14:05:30";
    ''' in every other case the label is blanked.
    ''' </summary>
    Private Sub DispNextAutoCollect(rMan As ClassRecordManager)

        Dim dType As String

        ' 計測マップ編集モードの場合は表示しない
        If Not InMapEditor() AndAlso rMan.IsRecording AndAlso rMan.AutoCollect Then
            dType = FormMDI_Res.Res_NextCollect + rMan.NextCollectDate.ToString("HH:mm:ss")
        Else
            dType = ""
        End If
        Me.StatusLabelAutoCollect.Text = dType

    End Sub
#Region "医療特別対応"
    ''' <summary>
    ''' Starts at Date's default value, so the first tick in hour 0 after start-up clears the log.
    ''' </summary>
    Private m_LastLogClear As Date
    Private Sub TimerStatus_Tick(sender As Object, e As EventArgs) Handles TimerStatus.Tick
        ' The log is cleared only during hour 0, and then only if more than 86400 seconds have
        ' passed since the last clear. For example, after a clear at 00:00:05, the tick at
        ' 00:00:04 next day is 86399 s later and is skipped, while the tick at 00:00:06 is 86401 s
        ' later and clears.
        If Now.Hour = 0 Then
            If (Now - m_LastLogClear).TotalSeconds > 86400 Then
                ModuleSystem.ClassLog.ClearLog()
                m_LastLogClear = Now
            End If
        End If

        'その他制御
        DispNextAutoCollect(SystemManager.GetRecordManager)
        ' Each tick refreshes the next-collect text and the clock, so both labels follow the
        ' timer.
        Me.StatusLabelNow.Text = Now.ToString("HH:mm:ss")
    End Sub
    ''' <summary>
    ''' Turning the timer off also blanks both status labels, so no stale time or next-collect text
    ''' is left showing.
    ''' </summary>
    Private Property StatusTimerEnabled() As Boolean
        Get
            Return Me.TimerStatus.Enabled
        End Get

        Set(ByVal value As Boolean)

            Me.TimerStatus.Enabled = value

            If value = False Then
                Me.StatusLabelNow.Text = ""
                Me.StatusLabelAutoCollect.Text = ""
            End If

        End Set
    End Property
#End Region

#Region "その他"
    ''' <summary>
    ''' Order matters here. Visibility that depends on manage or login mode is set first, and the
    ''' fixed hides that follow override it. MenuFileCombine, for example, is set from isManageMode
    ''' and then forced to False. Leaving full screen calls this again so mode-hidden items are
    ''' hidden once more.
    ''' </summary>
    Private Sub SetVisibleDependentUponManageMode()
        'マネージメントモード時に制御する物
        'マッピング
        Dim isManageMode As Boolean = ModuleAppSetting.IsManageMode
        ToolBar1.SuspendLayout()
        Me.BUTTON_MAP.Visible = isManageMode
        ToolBar1.ResumeLayout()

        ' Walks each top-level menu recursively, setting leaf items to the manage-mode visibility.
        For Each Men As MenuItem In Me.MainMenu1.MenuItems
            MenuVisibleDependentUponManageMode(Men, isManageMode)
        Next

        'ログアウトメニューの表示制御　「ログイン有り」の時のみ表示
        Me.MenuToolLogout.Visible = ModuleAppSetting.IsLoginMode
        'モード切替メニューの表示制御　「ログイン無し」の時のみ表示
        Me.MenuToolModeChange.Visible = Not (ModuleAppSetting.IsLoginMode)

        'ログ照会メニュー　「ログイン有り」＆「管理者」の時のみ表示
        Me.MenuToolBar2.Visible = (ModuleAppSetting.IsLoginMode) AndAlso (ModuleAppSetting.IsManageMode)
        ' The log display item follows its separator, so both appear only when login mode and
        ' manage mode are both on.
        Me.MenuToolDispLog.Visible = Me.MenuToolBar2.Visible

        'クライアントリストメニュー
        ' GENNECTX 向けの為無条件Invisible
        Me.MenuToolClient.Visible = False
        'ModbusServerメニュー
        MenuToolModbus.Visible = isManageMode And Module9768Option.IsModbusServerEnabled

        'アラームメニューのセパレータなど表示隠し
        Me.MenuAlarmBar1.Visible = False
        Me.MenuAlarmDelete.Visible = False

        ' The special test menu appears only when its option is enabled and the app is in manage
        ' mode.
        If Module9768Option.IsOptionBravirexMultiTestEnabled = True Then
            Me.MenuTokuBravirex.Visible = isManageMode

        Else
            Me.MenuTokuBravirex.Visible = False

        End If

        ' 統合メニュー
        Me.MenuFileCombine.Visible = isManageMode

        'ヘルプメニュー
        If Module9768Option.IsOptionBMS Then
            'BMS計測の場合
            'マニュアルのリンク設定
            Me.MenuHelpOpen.Visible = False
            Me.MenuHelpBar1.Visible = False

        End If
        ' 特別仕様の場合メニューに「イベントファイル」を表示する
        If Module9768Option.IsOptionSoltetiaCityEnabled Then
            Me.MenuEvtFile.Visible = isManageMode
        End If
        ' 本社計測オプション用メニュー表示処理
        If Module9768Option.IsOptionHQEnabled Then
            Me.MenuAlarmEx.Visible = False
            Me.MenuRec.Visible = False
            Me.BUTTON_SEP31.Visible = False
            Me.BUTTON_SEP32.Visible = False
            Me.BUTTON_REC.Visible = False
            Me.BUTTON_COLLECT.Visible = False
            Me.BUTTON_AUTO.Visible = False
        End If
        'MenuFileを操作できなくする場合は、ここに追記してください。
        Me.MenuFileBar1.Visible = False
        ' These items are hidden unconditionally, whatever the mode checks above decided.
        Me.MenuFileRoundCollect.Visible = False             ' 巡回計測実行
        Me.MenuItem34.Visible = False                       ' 巡回計測実行セパレータ
        Me.MenuFileDetail.Visible = False                   ' データ編集実行
        Me.MenuItem17.Visible = False                       ' データ編集実行セパレータ
        Me.MenuFileExportMain.Visible = False               ' 変換実行
        Me.MenuFileCombine.Visible = False                  ' 統合

        'MenuMonitorの操作ができなくなる場合、ここに追記
        Me.MenuMonitorBar.Visible = False
        Me.MenuMonitorSetting.Visible = False

        'MenuAlarmの操作ができなくなる場合、ここに追記
        Me.MenuAlarmEx.Visible = False
        Me.MenuAlarmBar1.Visible = False
        Me.MenuAlarmDelete.Visible = False
        Me.MenuItem2.Visible = False
        Me.MenuAllAlarmSetting.Visible = False

        'MenuToolの操作ができなくなる場合、ここに追記
        Me.MenuToolLogout.Visible = False
        Me.MenuToolBar2.Visible = False
        Me.MenuToolDispLog.Visible = False
        Me.MenuToolClient.Visible = False
        Me.MenuToolModbus.Visible = False

        'MenuHelpの操作ができなくなる場合、ここに追記
        Me.MenuHelpOpen.Visible = False
        Me.MenuDemandHelpOpen.Visible = False
        Me.MenuHelpBar1.Visible = False
        Me.MenuHelpBar2.Visible = False

        'デバッグWindowは絶対に操作できない
        Me.MenuDebugWindow.Visible = False

    End Sub

    ''' <summary>
    ''' An item whose Tag is not Nothing is treated as a container: its own visibility is left alone
    ''' and its children are visited. Items without a Tag take the given visibility. A tagged item
    ''' with no children is therefore left unchanged.
    ''' </summary>
    Private Sub MenuVisibleDependentUponManageMode(MenuParent As MenuItem, Visible As Boolean)
        For Each Men As MenuItem In MenuParent.MenuItems
            If Men.Tag IsNot Nothing Then
                MenuVisibleDependentUponManageMode(Men, Visible)
            Else
                Men.Visible = Visible
            End If
        Next
    End Sub

    ''' <summary>
    ''' Passes straight through to the top-view toolbar button's visibility.
    ''' </summary>
    Public Property TopViewButtonVisible As Boolean
        Get
            Return BUTTON_TOPVIEW.Visible
        End Get
        Set(value As Boolean)
            BUTTON_TOPVIEW.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The Static laSTleft records LabelRecord.Left on the first call only (-1 marks unset), so
    ''' repeated calls never add the offset twice. For example, a first Left of 500 becomes 570
    ''' while the wave button is shown and returns to 500 when it is hidden.
    ''' </summary>
    Private Sub WaveButtonVisibleControl()
        ' 9775がシステム中に１つでもある場合、波形ボタン表示
        Static laSTleft As Integer = -1
        Dim isWave As Boolean = False

        If laSTleft = -1 Then
            laSTleft = Me.LabelRecord.Left
        End If

        ' The search stops at the first module whose type is MODULE_2321; a single match is enough
        ' to show the button.
        For Each mod9775 As ClassMeasModule In SystemManager.GetAllMeasModule
            If mod9775.ModuleType = MODULE_2321 Then
                isWave = True
                Exit For
            End If
        Next

        Me.ToolBar1.Buttons("BUTTON_WAVE").Visible = isWave
        Me.LabelRecord.Left = IIf(isWave = True, laSTleft + 70, laSTleft)

        ' 波形一覧画面がある場合ボタンと連動
        If Me.frmWaveList.Visible = True Then
            ' The wave list can be hidden here when no such module remains, but this method never
            ' shows it.
            Me.frmWaveList.Visible = isWave
        End If

    End Sub

#End Region

#Region "フルスクリーンモード"

    ''' <summary>
    ''' The setter is private, so only DisplayFullScreen changes this flag.
    ''' </summary>
    Public Property IsFullScreen As Boolean
        Get
            Return _IsFullScreen
        End Get
        Private Set(value As Boolean)
            _IsFullScreen = value
        End Set
    End Property

    ''' <summary>
    ''' Entering full screen saves the window state, size, location and list visibility before
    ''' changing anything, and leaving restores from those saved values. Calling with False without
    ''' an earlier True restores whatever the fields already hold.
    ''' </summary>
    Friend Sub DisplayFullScreen(check As Boolean)
        IsFullScreen = check

        If check = True Then
            prevFormState = Me.WindowState
            prevFormSize = Me.Size
            prevFormLocation = Me.Location

            ' The list's visibility is remembered so that ActionShowList is called again on
            ' leaving full screen only if the list was visible before.
            isListVisible = FormMainView.ModuleListVisible

            If FormMainView.ModuleListVisible = True Then
                ActionShowList()
            End If

            ' Switching to Normal before removing the border means the later assignment of
            ' Maximized takes effect, because setting Maximized on a window that is already
            ' maximized does nothing.
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If

            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.WindowState = FormWindowState.Maximized
            SetFullScreenVisible(False)
            Me.Refresh()

        Else

            ' The same Normal step is taken before restoring, so a saved Maximized state is
            ' applied again with the sizable border.
            If prevFormState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If

            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

            ' The border is restored first, then state, size and location, so the saved bounds
            ' apply to the bordered window.
            Me.WindowState = prevFormState
            Me.Size = prevFormSize
            Me.Location = prevFormLocation

            SetFullScreenVisible(True)
            ' Mono shows every item of a menu that is shown again, so the items hidden by mode
            ' are hidden again here.
            SetVisibleDependentUponManageMode()

            If isListVisible Then
                ActionShowList()
            End If

        End If
    End Sub

    ''' <summary>
    ''' MenuRec is hidden in both directions. MenuTokuBravirex is shown only when its option is
    ''' enabled, c is True and manage mode is on.
    ''' </summary>
    Private Sub SetFullScreenVisible(c As Boolean)
        ' フルスクリーン時の表示隠し
        MenuFile.Visible = c             'ファイル
        MenuMonitor.Visible = c          'モニター
        MenuRec.Visible = False          'レコーダー
        MenuAlarm.Visible = c            'アラーム
        MenuTool.Visible = c             'ツール
        MenuHelp.Visible = c             'ヘルプ
        MenuTokuBravirex.Visible = If(Module9768Option.IsOptionBravirexMultiTestEnabled = True AndAlso c = True AndAlso ModuleAppSetting.IsManageMode = True, True, False)
        ToolBar1.Visible = c             'ツールバー
        StatusStrip1.Visible = c         'ステータスバー

    End Sub

    ''' <summary>
    ''' Lets the full-screen view's quit item reuse the normal File-Exit handler.
    ''' </summary>
    Friend Sub DisplayFullScreen_AppQuit(sender As Object, e As EventArgs)
        MenuFileExit_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Applies the saved full-screen setting at start-up and gives the view's quit items the same
    ''' text as File-Exit.
    ''' </summary>
    Private Sub SetBootFullScreen()
        If ModuleAppSetting.FormMDISetting.FullScreenState = True Then
            DisplayFullScreen(True)
        End If

        ' GENNECTX向けアプリケーション終了メニューテキスト設定
        FormMainView.MenuLayoutAppQuit.Text = Me.MenuFileExit.Text
        FormMainView.MenuLayoutAppQuitU.Text = Me.MenuFileExit.Text

    End Sub

#End Region

#Region "ツールバー"
    '========================================================
    ' ツールバーボタンイベント
    '
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim dF As ModuleSystem.Delegate_ArgumentIsNothing

        ' Clicks on hidden buttons are ignored. The button's index in the toolbar selects the
        ' delegate from ButtonFunc, so ButtonFunc must follow toolbar order, and Nothing entries
        ' do nothing.
        If e.Button.Visible Then
            dF = ButtonFunc(Me.ToolBar1.Buttons.IndexOf(e.Button))
            If Not dF Is Nothing Then dF()
        End If

    End Sub
#End Region

#Region "計測マップエディタ"
    ''' <summary>
    ''' Holds the map editor's dialog result for use after it closes.
    ''' </summary>
    Private MapEditor_result As DialogResult
    Private Sub ActionOpenMap()

        ' The editor does not open while controls are disabled, while another function runs, or
        ' while an external map-edit or remote measurement is in progress.
        If AllControlDisable = True OrElse SystemManager.IsExecFunction = True _
            OrElse mMainController.IsExternalCommunicationRunning(XController.MainViewController.CommSubFeatureType.FEATURE_200_MAPEDIT) = True _
            OrElse mMainController.IsRemoteMeasurementModeRunning = True Then

            Exit Sub
        End If

        ' モニタータイマーを不動作状態に
        Me.StatusTimerEnabled = False

        CloseChildWindow()
        Me.ToolBar1.Visible = False
        ' Each top-level menu's visibility is saved in MenuVisible before it is hidden, so the
        ' earlier state is kept.
        ReDim Me.MenuVisible(Me.Menu.MenuItems.Count - 1)
        For i As Integer = Me.Menu.MenuItems.Count - 1 To 0 Step -1
            Me.MenuVisible(i) = Me.Menu.MenuItems(i).Visible
            Me.Menu.MenuItems(i).Visible = False
        Next
        ' The title is reset without the LAN/WAN suffix, matching the rule in
        ' SetAllControlProperty for map-editor mode.
        Me.Text = FormMDI_Res.Res_Dashboard + " - [" + SystemManager.GetConfigurationName + "]"

        '計測マップ編集モードの為、タブ制御を行わない
        ' SystemManager.InMapEditor = True となったらInMapEditor()はTrueを返す
        SystemManager.InMapEditor = True

        ' いったん閉じる
        SystemManager.Close()

        ' The system manager and this form reach the editor command through this parameter
        ' dictionary.
        Dim DicParameters As New Generic.Dictionary(Of String, Object)
        DicParameters("systemManager") = SystemManager
        DicParameters("FormMDI") = Me

        ' The library's shared settings are pointed at this form's manager and controller before
        ' the editor starts.
        MonitoringLibrary.SSUSetting.SystemManager = SystemManager
        MonitoringLibrary.SSUSetting.RTLoggingMainController = mController
        ' ローカル計測設定ダイアログ表示前に既存のチャンネル情報を取っておく(GENNECTXSSU_Combineは後で取得されてしまう)
        ' 呼び出す側であらかじめ初期化することで不整合の可能性を排除する(良い方法ではない)
        Before_AllMeasmember = GetAllMeasMemberSetting()

        ' These handlers are attached only for the length of the Execute call and removed right
        ' after it, so closing events are handled only for this editor session.
        AddHandler SystemManager.MapEditClosing, AddressOf MapEditor_FormClosing
        AddHandler SystemManager.MapEditClosed, AddressOf MapEditor_FormClosed
        AddHandler SystemManager.MapEditDisposed, AddressOf MapEditor_Disposed

        mMainController.Execute(mMainController.CommandStartMapEditor, DicParameters, Nothing)

        RemoveHandler SystemManager.MapEditClosing, AddressOf MapEditor_FormClosing
        RemoveHandler SystemManager.MapEditClosed, AddressOf MapEditor_FormClosed
        RemoveHandler SystemManager.MapEditDisposed, AddressOf MapEditor_Disposed

    End Sub

    ''' <summary>
    ''' Concatenates the measurement-member settings of every module into one array and renames each
    ''' entry as model#serial#name. For example, model "A", serial "1" and channel "CH1" give
    ''' "A#1#CH1". IsMeasMemberSettingsChange matches against these names.
    ''' </summary>
    Private Function GetAllMeasMemberSetting() As ClassMeasMemberSetting()

        Dim DefAllMeasMember As ClassMeasMemberSetting() = Nothing
        Dim ToModule(-1) As ClassMeasModule
        Dim H2300src As New ClassRecord
        Dim _230x As New ClassLowPower
        Dim MeasMemberSetting As ClassMeasMemberSetting()
        Dim i As Integer

        ToModule = SystemManager.GetAllMeasModule
        If ToModule Is Nothing Then
            '取得に失敗
            Return Nothing
        End If

        If ToModule.Length < 0 Then
            '一台もない
            Return Nothing
        End If

        '配列数を求める
        Dim ChannelCount As Integer = 0
        For Each Mod9768 In ToModule
            ChannelCount += Mod9768.MeasMember.Length
        Next
        ' With zero channels this yields an empty array rather than Nothing.
        ReDim DefAllMeasMember(ChannelCount - 1)
        i = 0
        For Each AbsModule As ClassMeasModule In ToModule

            '計測設定取得
            MonitoringLibrary.XHelper.ClassHelper.GetSetting(AbsModule, H2300src, _230x, MeasMemberSetting)
            'チェック
            If ToModule Is Nothing OrElse ToModule.Length < 0 Then
                '一台もない
                Return Nothing

            Else
                For j As Integer = 0 To MeasMemberSetting.Length - 1
                    DefAllMeasMember(i) = MeasMemberSetting(j)
                    '名前はモジュールの名前を追加する
                    DefAllMeasMember(i).Name = $"{GetModelName(AbsModule)}#{GetSerialName(AbsModule)}#{MeasMemberSetting(j).Name}"


                    i += 1
                Next
            End If


        Next
        Return DefAllMeasMember
    End Function

    ''' <summary>
    ''' Matches before and after combine items on ComID, ModID, ChID and ItemID. A before item with
    ''' no match is reported with new index -1, a matched item whose MeasMemberIndex changed is
    ''' reported with both indexes, and unchanged items are left out. For example, index 3 moving to
    ''' 5 gives an entry (ComID, ModID, 3, 5).
    ''' </summary>
    Private Function GetElementsToBeCorrected(BeforeCombineTable As List(Of MeasItemCombineTable), AfterTable As List(Of MeasItemCombineTable)) As List(Of ChLayoutCombineInfoClass)
        Dim AlreadyInfo As New List(Of MeasItemCombineTable)
        Dim ForNotAfterItems As New List(Of MeasItemCombineTable)
        Dim RetList As New List(Of ChLayoutCombineInfoClass)

        For Each BeforeItem In BeforeCombineTable
            Dim AfterItem As MeasItemCombineTable = AfterTable.FirstOrDefault(Function(DataItem) DataItem.ComID = BeforeItem.ComID AndAlso
                    DataItem.ModID = BeforeItem.ModID AndAlso DataItem.ChID = BeforeItem.ChID AndAlso
                    DataItem.ItemID = BeforeItem.ItemID)

            If AfterItem Is Nothing Then
                RetList.Add(New ChLayoutCombineInfoClass(BeforeItem.ComID, BeforeItem.ModID, BeforeItem.MeasMemberIndex, -1))
            Else
                If BeforeItem.MeasMemberIndex <> AfterItem.MeasMemberIndex Then
                    '変更前、後処理を行う
                    AlreadyInfo.Add(BeforeItem)
                    RetList.Add(New ChLayoutCombineInfoClass(BeforeItem.ComID, BeforeItem.ModID, BeforeItem.MeasMemberIndex, AfterItem.MeasMemberIndex))


                End If

            End If

        Next

        Return RetList
    End Function
    ''' <summary>
    ''' Returns False only when every current channel name (model#serial#name) is found in
    ''' Before_AllMeasmember and the counts match the snapshot length, and returns True on the first
    ''' unmatched name. For example, a 4-channel snapshot with 3 matching current channels gives 3 =
    ''' 3 but a length of 4, so it returns True.
    ''' </summary>
    Private Function IsMeasMemberSettingsChange() As Boolean
        Dim ToModule(-1) As ClassMeasModule
        Dim H2300src As New ClassRecord
        Dim _230x As New ClassLowPower
        Dim MeasMemberSetting As ClassMeasMemberSetting()
        Dim i As Integer

        ToModule = SystemManager.GetAllMeasModule
        If ToModule Is Nothing Then
            '取得に失敗
            Return True
        End If

        If ToModule.Length < 0 Then
            '一台もない
            Return True
        End If

        Dim BeforeChannelCount As Integer = 0
        Dim AfterChannelCount As Integer = 0
        For i = 0 To ToModule.Length - 1
            Dim j As Integer
            '計測設定取得
            MonitoringLibrary.XHelper.ClassHelper.GetSetting(ToModule(i), H2300src, _230x, MeasMemberSetting)

            If MeasMemberSetting IsNot Nothing AndAlso MeasMemberSetting.Length >= 0 Then
                'Ch数を取得
                BeforeChannelCount += MeasMemberSetting.Length
                For j = 0 To MeasMemberSetting.Length - 1
                    Dim k As Integer
                    For k = 0 To Before_AllMeasmember.Length - 1
                        If Before_AllMeasmember(k).Name = $"{GetModelName(ToModule(i))}#{GetSerialName(ToModule(i))}#{MeasMemberSetting(j).Name}" Then
                            '一致したCh数を取得
                            AfterChannelCount += 1
                            Exit For
                        End If
                    Next

                    ' k equals the snapshot length only when the inner loop finished without Exit
                    ' For, meaning no name matched.
                    If k = Before_AllMeasmember.Length Then
                        Return True
                    End If
                Next
            End If

        Next
        If BeforeChannelCount = AfterChannelCount AndAlso Before_AllMeasmember.Length = AfterChannelCount Then
            Return False
        End If
        Return True
    End Function
    Private Sub MapEditor_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' fAppClosing becomes True for any close reason other than a user close or None.
        fAppClosing = If(e.CloseReason.Equals(CloseReason.UserClosing) = True OrElse e.CloseReason = CloseReason.None, False, True)

        Dim RetList As New List(Of ChLayoutCombineInfoClass)
        ' On Yes, corrections are computed only when the editor did not replace the table and the
        ' channel selection changed, and the current table then becomes the new baseline.
        ' Otherwise a non-replace edit is rolled back to the baseline and returns without a layout
        ' update, while a replace keeps the current table as the baseline.
        If DirectCast(sender, MapEditorFunctionFrm).MapEditorController.DlgResult = DialogResult.Yes Then
            '何故かセットされていない場合の対策
            If DirectCast(sender, MapEditorFunctionFrm).MapEditorController.IsReplace = False AndAlso
                DirectCast(sender, MapEditorFunctionFrm).MapEditorController.IsChSelectionChanged = True Then
                RetList = GetElementsToBeCorrected(BeforeCombineTable.MeasItemCombineList, mController.GENNECTXSSU_Combine.MeasItemCombineList)
            End If

            ' Deep cloning keeps the baseline separate, so later edits to the live combine table
            ' do not alter it.
            BeforeCombineTable = ModuleHelper.DeepClone(mController.GENNECTXSSU_Combine)

        Else
            If DirectCast(sender, MapEditorFunctionFrm).MapEditorController.IsReplace = False Then
                mController.GENNECTXSSU_Combine = ModuleHelper.DeepClone(BeforeCombineTable)
                Exit Sub
            End If
            BeforeCombineTable = ModuleHelper.DeepClone(mController.GENNECTXSSU_Combine)
        End If

        ' The layout list is updated only when the channel set differs from the snapshot taken
        ' before the editor opened, and RetList may be empty then.
        If IsMeasMemberSettingsChange() = True Then
            UpdateLayoutList(RetList)
        End If
    End Sub

#End Region

End Class
