' Implements the main MDI window's lifecycle: startup, loading and switching of module lists, the
' demand option setup, and shutdown. Load restores the saved window bounds, builds the controllers
' and the system manager through LoadModuleList, and opens the child windows. Closing, list
' switching and restore all go through SystemManager.ReserveShutDown with ShutDownFunc as the
' callback. NewListName and Func tell that callback whether to dispose the form or reload another
' list, and whether to run an extra step between the two. SystemManager, LayoutManager,
' FormMainView and the controllers are shared fields, so they are rebuilt together on each reload.
Option Explicit On

Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.Lib.ModuleSystem
Imports Brilavel.SmartSite.Lib.Module9768Option
Imports System.IO
Imports MonitoringLibrary.XController
Imports MonitoringLibrary.XAccess
Imports Brilavel.SmartSite.MainObject.ClassSSUSetting
Imports BRILAVEL.GENNECT.One.Common.Model
Imports MonitoringLibrary.XHelper



Partial Public Class FormMDI
    Inherits System.Windows.Forms.Form
    Implements GENNECTXHelper.IView

#Region "フィールド"

#End Region

#Region "各メニュー"

    Private Sub FormMDI_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Set only when the saved bounds were applied without error; otherwise the default
        ' full-working-area bounds are used.
        Dim bDataEnabled As Boolean = False

        Dim data As StructFormMDISetting = ModuleAppSetting.FormMDISetting

        ' With this option the form starts minimized and hidden; FormMDI_Shown hides it again,
        ' because showing the form makes it visible.
        If IsOptionDalleria() Then
            ClassLog.OutLog("サンプル様向けオプション開始", ClassLog.LogLevel.VeryHigh)
            Me.WindowState = FormWindowState.Minimized
            Visible = False
        End If
        If data.fDataEnabled Then
            Try
                ' For a maximized or minimized saved state, the default bounds are set first, so
                ' that restoring the window later gives the full working area instead of an
                ' arbitrary size.
                If data.WindowState <> FormWindowState.Normal Then
                    SetDefaultWindow()
                    Me.WindowState = data.WindowState
                    bDataEnabled = True
                Else
                    ' A Normal state is restored only if the whole saved rectangle fits in the
                    ' current working area. For example, with a 1920-wide area, location
                    ' (1800,100) and size 400x300 reach x=2200, so the default bounds are used.
                    If Screen.GetWorkingArea(Me).Contains(New Rectangle(data.Location, data.FormSize)) Then
                        Me.Size = data.FormSize
                        Me.Location = data.Location
                        bDataEnabled = True
                    End If
                    Me.BringToFront()
                End If

            Catch ex As Exception
                bDataEnabled = False
            End Try
        End If
        If bDataEnabled = False Then
            ' 失敗したら初期値
            SetDefaultWindow()
        End If
        Me.MenuFileExit.Text = String.Format(My.Resources.FormMDI_Res.Res_End, My.Resources.FormMDI_Res.Res_Dashboard)

        If IsOptionDordaRixEnabled() Then
            CreateMenuForDordaRix()
        End If

        ToolBar1.Controls.Add(LabelRecord)
        ToolBar1.Controls.Add(LabelMonitor)

        GetMdiClient(Me).BackColor = SystemColors.Window

        ' The splash is disposed in Finally so that it closes even if loading the module list
        ' throws.
        Dim SP = New ClassSplash()
        Try
            LoadModuleList(Nothing)
            SetBootFullScreen()
        Finally
            SP.Dispose(Me)
        End Try

        SetApplicationName(My.Resources.FormMDI_Res.Res_Dashboard)

        ' The elapsed-time form is created after LoadModuleList, so OpenChildWindow skips it on
        ' the first load (it is still Nothing) and shows it only on later list switches. Here it
        ' is shown once and then hidden when the setting turns the display off.
        frmElapsedTime = New FormElapsedTime()
        frmElapsedTime.Owner = Me
        frmElapsedTime.Show()
        If ModuleAppSetting.ElipasedTimeParamSetting.DispElipasedTimeDlg = False Then
            frmElapsedTime.Hide()
        End If
    End Sub

    Private Sub SetDefaultWindow()
        Me.Height = Screen.GetWorkingArea(Me).Height
        Me.Width = Screen.GetWorkingArea(Me).Width
        Me.Location = New Point(0, 0)
    End Sub


    Private Sub FormMDI_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        If IsOptionDalleria() Then
            Visible = False
        End If

        ' StartMonIndex is 1, so the auto-start check below runs whenever the monitor setting asks
        ' for auto start.
        Dim StartMonIndex As Integer = 1
        ' Runs before monitoring can auto-start, so any demand setup dialog is finished first.
        StartDemandOption()

        BUTTON_MAP.Visible = False
        BUTTON_MAP.Visible = True
        If StartMonIndex Then
            If SystemManager.MonitorSetting.AutoStart Then
                ActionMonitor(True, EventArg.LoggingAbortEventArgs.ABORT_TYPE.NONE)
            End If
        End If
        ' Brings the toolbar in line with whether recording is already running.
        SetToolBar(SystemManager.IsRecording)

        Activate()
    End Sub

    Private Sub StartDemandOption()
        ' The folder path is fixed under Program Files; its config.txt supplies a default COMID.
        Dim DemandFolderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "BRILAVEL\Demand Checker3")
        ' When the demand function is off, the stored setting is reset to a new default value, so
        ' no earlier path stays behind.
        If IsDemandFuncEnabled() = False Then
            ModuleAppSetting.Setting968830 = New StructCheck968830
            Exit Sub
        End If

        Dim Module2354s As New List(Of ClassComModule)
        ' Nothing is done when there are no communication modules at all.
        If SystemManager.GetAllComModule Is Nothing OrElse SystemManager.GetAllComModule.Length = 0 Then
        Else
            For i = 0 To SystemManager.GetAllComModule.Length - 1
                ' Only 2354 modules are collected; each is later used as a Class2354.
                If SystemManager.GetAllComModule(i).ModuleType = MODULE_2354 Then
                    Module2354s.Add(SystemManager.GetAllComModule(i))
                End If
            Next
            If Module2354s.Count = 0 Then
                ''グレーアウトらしいので特に何もしない
            Else
                Dim SSUSetting968830 As StructCheck968830 = ModuleAppSetting.Setting968830
                ' The setup is offered only while no path has been stored. After it succeeds,
                ' Path9688 is set, so the prompt does not come back on later starts.
                If SSUSetting968830.Path9688 Is Nothing Then
                    If MsgBox("デマンドオプションを使用すると、" & vbCrLf & "9688-30と2354メモリモジュールで2重のデマンド監視が可能になります。" & vbCrLf & "デマンド監視設定を開始しますか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If

                    Dim COMID As String = ""
                    Dim bResult As Boolean = False
                    Dim DemandConfigBefore As List(Of String) = New List(Of String)
                    DemandConfigBefore = SysMain.Demand9688FileRead(Path.Combine(DemandFolderPath, "config.txt"))
                    ' The second line of the config file (index 1) is taken as the COMID to
                    ' preselect.
                    If Not DemandConfigBefore Is Nothing Then
                        COMID = DemandConfigBefore(1)
                    End If
                    Dim SelectedModule2354 As Class2354
                    ' With exactly one candidate module, no COMID is needed.
                    If Module2354s.Count = 1 Then
                        SelectedModule2354 = Module2354s(0)
                    Else
                        If COMID = "" Then
Retry:
                            COMID = InputBox("使用する2354のCOMIDを入力してください", "COMIDの入力")
                            ' Input must be digits only and no greater than MAX_COM_MODULE_COUNT.
                            ' For example, "12a" is rejected, while "3" passes when the maximum is
                            ' 3 or more. Cancelling leaves the setting unchanged.
                            If Not System.Text.RegularExpressions.Regex.IsMatch(COMID, "^[0-9]+$") OrElse CInt(COMID) > MAX_COM_MODULE_COUNT Then
                                If MsgBox("入力内容が正しくありません。" & vbCrLf & "もう一度入力しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    GoTo Retry
                                Else
                                    MsgBox("デマンド監視設定を中止します")
                                    Exit Sub
                                End If
                            End If
                        End If

                        For Each Module2354 As Class2354 In Module2354s
                            If Module2354.ComID = CInt(COMID) Then
                                SelectedModule2354 = Module2354
                                bResult = True
                                Exit For
                            End If
                        Next
                        ' When no module has the COMID, a retry jumps back to the input box. This
                        ' also happens when the COMID came from the config file.
                        If bResult = False Then
                            If MsgBox("該当する2354メモリモジュールはありませんでした" & vbCrLf & "COMIDを入力しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                GoTo Retry
                            Else
                                MsgBox("デマンド監視設定を中止します")
                                Exit Sub
                            End If
                        End If
                    End If

                    ' The path is stored before the dialog opens, so the setting counts as
                    ' configured even if the dialog is cancelled.
                    SSUSetting968830.Path9688 = DemandFolderPath
                    ModuleAppSetting.Setting968830 = SSUSetting968830
                    Dim DemandDialog As FormDemandOption = New FormDemandOption(SelectedModule2354, SSUSetting968830.Path9688)
                    DemandDialog.ShowDialog()
                    DemandDialog.Dispose()
                End If

            End If
        End If
    End Sub

    Private Sub FormMDI_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The logout flag is read and cleared at once, so it applies to this closing attempt only.
        Dim bLogout As Boolean = fFormClosingByLogout
        fFormClosingByLogout = False

        ' While the map editor is open, a close that is already cancelled is left alone.
        If InMapEditor() AndAlso e.Cancel Then
            Return
        End If

        If e.CloseReason = CloseReason.UserClosing Then
            ' 遅くなるのでユーザーのクローズのときだけ判定する
            Dim s As String = Nothing
            If bLogout Then
                s = My.Resources.FormMDI_Res.Res_QLogout
            Else
                s = String.Format(My.Resources.FormMDI_Res.Res_EndConfirm, My.Resources.FormMDI_Res.Res_Dashboard)
                If SystemManager.IsExecFunction Then
                    s = My.Resources.FormMDI_Res.Res_ExecFunction1 & vbCrLf & vbCrLf & String.Format(My.Resources.FormMDI_Res.Res_EndConfirm1, s)
                End If
            End If

            ' The default button is No, and any answer other than Yes keeps the window open.
            If AppMsgBox(s, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) <> MsgBoxResult.Yes Then
                e.Cancel = True
                Return
            End If
        End If

        ' Monitoring is stopped before the settings are saved, for every close reason that gets
        ' this far.
        mMainController.Execute(mMainController.CommandStopMonitor, New Dictionary(Of String, Object), Nothing)

        ExitByWindowsShutDown = e.CloseReason = CloseReason.WindowsShutDown

        MonitoringHelper.SaveDashboardLoggingSetting()

        ' ここから保存
        Dim data As StructFormMDISetting = ModuleAppSetting.FormMDISetting
        data.fDataEnabled = True
        data.WindowState = WindowState
        ' Size and location are saved only for a Normal window, so maximized or minimized bounds
        ' never overwrite the last normal bounds.
        If data.WindowState = FormWindowState.Normal Then
            data.FormSize = Size
            data.Location = Location
        End If
        If FormMainView IsNot Nothing Then
            data.FullScreenState = IsFullScreen
            ' In full screen, the state from before full screen is saved instead, so the next
            ' start restores the ordinary window.
            If data.FullScreenState = True Then

                data.WindowState = prevFormState
                data.FormSize = prevFormSize
                data.Location = prevFormLocation

                If isListVisible Then
                    FormMainView.ModuleListVisible = isListVisible
                End If
            End If
        End If
        ModuleAppSetting.FormMDISetting = data

        ' A user close is cancelled here. ShutDownFunc later disposes the form through the
        ' reserved shutdown, after the module list has been closed.
        If e.CloseReason = CloseReason.UserClosing Then
            ' クローズ中断を防ぐ
            e.Cancel = True
        End If

        Dim nextTest As New Dictionary(Of String, Object)
        nextTest("appVersion") = String.Empty
        mMainController.Execute(mMainController.CommandSaveLog, nextTest, Nothing)
        '' 最後の未格納の記録を保存する

        ''アイコンを消してからCloseModule
        If NotifySSUIcon.Visible Then
            NotifySSUIcon.Visible = False
        End If

        ' Owned windows and the main window are hidden at once, so the form looks closed while the
        ' shutdown is still running.
        For Each TargetForm As Form In OwnedForms
            TargetForm.Hide()
        Next
        Me.Hide()

        ' For Windows shutdown and other external closes, CloseModuleList blocks until the
        ' shutdown has finished, because the close cannot be cancelled and deferred.
        CloseModuleList(Not (e.CloseReason = CloseReason.UserClosing))
    End Sub

#Region "モジュールリスト"

    ''' <summary>
    ''' Builds the main controller and the real-time logging controller, then the system manager for
    ''' ListName (Nothing means the last used list), and opens the child windows. This runs on first
    ''' load and again from ShutDownFunc on every list change, so all shared fields are replaced.
    ''' </summary>
    Private Sub LoadModuleList(ByVal ListName As String, Optional ByVal isSwitchModule As Boolean = False)
        ' Mainのコントローラを作成
        mMainController = New MainViewController
        InitializeMVC()


        ' RealTime記録のコントローラを作成する
        mController = New RealTimeLoggingMainController(mMainController)
        InitializeRTLoggingController(mMainController)

        mMainController.RTMainController = mController

        ' システムマネージャーを作成
        ' A Nothing name is the last used list, as CreateSystemManager below takes it.
        Dim manager = New ClassSystemManager(If(ListName, ModuleAppSetting.GetLastModuleListName))

        ' RealTimeロギング用に機器を登録する
        AddHandler mMainController.RTMainController.RemakeModuleSettingNotify, AddressOf UpdateModuleSetting
        ' The instruments are registered with a separate manager built just for this call; the
        ' SystemManager field is created afterwards.
        mMainController.RTMainController.LoadInstrumentsChannels(manager, mMainController)

        InitializeGennectIpcService()
        SystemManager = SysMain.CreateSystemManager(ListName)
        Dim mms As ClassMeasModule() = SystemManager.GetAllMeasModule()

        ' Modules are sorted by ComID, because the LAN repository entries are matched to them by
        ' position.
        Dim allMeasModuleSortedByComID = mms.OrderBy(Function(n) n.ComID).ToArray()
        Dim mapModelSerial As Boolean = True
        If allMeasModuleSortedByComID Is Nothing Then
            mapModelSerial = False
        End If

        Dim mmSetting = mMainController.Model.RepositoryInterface.LanRepository
        If mmSetting Is Nothing Then
            mapModelSerial = False
        End If

        If mapModelSerial Then
            Dim allMeasModuleEx = allMeasModuleSortedByComID
            ' When the counts differ, virtual calculation modules are dropped before matching. For
            ' example, ComIDs 1, 2 and 5, with 5 virtual, and two repository entries give entry 0
            ' to ComID 1 and entry 1 to ComID 2.
            If allMeasModuleSortedByComID.Length <> mmSetting.Count Then
                Dim lstMM As New List(Of ClassMeasModule)
                For i = 0 To allMeasModuleSortedByComID.Length - 1
                    If TypeOf allMeasModuleSortedByComID(i) Is ClassVirtualCalcModule Then
                        ''仮想モジュールはスキップ
                    Else
                        lstMM.Add(allMeasModuleSortedByComID(i))
                    End If
                Next
                allMeasModuleEx = lstMM.ToArray()
            End If

            For j = 0 To mmSetting.Count - 1
                ' Empty entries are skipped, and entries beyond the module count are ignored.
                If Not mmSetting(j).IsEmpty AndAlso j < allMeasModuleEx.Length Then
                    ModuleHelper.SetModelName(allMeasModuleEx(j), mmSetting(j).Instrument)
                    ModuleHelper.SetSerialName(allMeasModuleEx(j), mmSetting(j).Serial)
                End If
            Next
        End If

        ' Needs the real-time controller's calculation channels, which were loaded above.
        TryResumeDisplaySettingOfCalculationChannel(allMeasModuleSortedByComID)

        ''レイアウトメニュー処理
        InitMonitor()
        ''レイアウト準備ができていない状態でモニタをスタートすると、
        ''ロガーボタンが全部表示されない不具合があった
        OpenChildWindow(isSwitchModule)
        ' Rebuilds the module-list menu to match the configurations that now exist.
        CreateModuleListMenu()

        ' 排他メニューを設定
        SetVisibleDependentUponManageMode()
        ' Re-enables the controls and the status timer that ShutDownFunc disabled before a list
        ' switch; it then puts the UI in the stopped-monitor state.
        AllControlDisable = False
        StatusTimerEnabled = True
        MonitorStopped(Nothing)

        ' The interval alarm watch display is switched on when the loaded list is in that mode. It
        ' is never switched off here.
        If SystemManager.IsIntAlarmWatchMode Then
            Dim dispData As StructHighLevelSetting = ModuleAppSetting.HighLevelSetting
            dispData.fDispIntAlarmWatch = True
            ModuleAppSetting.HighLevelSetting = dispData
        End If

        ' モジュール結線を更新
        MakeCombineTable()

        ' 前の状態を保存
        BeforeCombineTable = ModuleHelper.DeepClone(mController.GENNECTXSSU_Combine)

        ' The real-time controller gets the new manager only at the end, after the layout and the
        ' combine table are ready.
        mMainController.RTMainController.SystemManager = SystemManager

    End Sub

    ''' <summary>
    ''' Fills in a missing unit for the members of calculation modules, using the unit of the
    ''' calculation channel whose Id equals the member name. Each step returns quietly when its
    ''' source is missing.
    ''' </summary>
    Private Sub TryResumeDisplaySettingOfCalculationChannel(mm As ClassMeasModule())
        If mm Is Nothing Then
            Return
        End If

        If mMainController Is Nothing OrElse mMainController.RTMainController Is Nothing Then
            Return
        End If

        If mMainController.RTMainController.CalcChannels Is Nothing Then
            Return
        End If

        Dim calcIds As New Dictionary(Of String, String)
        For Each ci In mMainController.RTMainController.CalcChannels
            If ci Is Nothing Then
                Continue For
            End If

            ' Only channels whose upper-cased model starts with CALC_MODEL count; a later channel
            ' with the same Id overwrites an earlier one.
            If ci.Model IsNot Nothing AndAlso ci.Model.ToUpperInvariant.StartsWith(CALC_MODEL) Then
                calcIds(ci.Id) = ci.CalcUnit
            End If
        Next

        For Each m In mm

            ' Only calculation modules that have members are processed.
            If m Is Nothing OrElse m.ModuleType <> MODULE_CALC OrElse
                m.MeasMember Is Nothing Then
                Continue For
            End If

            '' 演算ch側の単位設定(ClassMeasMember.SetMemberDisplaySetting())で
            '' メンバーのNameとtagが同一であることを前提にIDの記録で処理している
            '' 処理そのものは演算ch単位にしないと過剰な処理になると思うが、
            '' インストルメントの実装に対して深入りすることを避けているのかもしれないので
            '' 提供されたコードの処理を尊重し、その範囲を超えて変更することは避ける

            Dim mmIds As New Dictionary(Of String, ModuleMeasMember.ClassMeasMemberSetting.StructDisp)

            ' Members are keyed by setting name; when names repeat, the last member's display
            ' setting wins.
            For Each mme In m.MeasMember
                Dim memberSetting = mme.GetMemberSetting
                If memberSetting IsNot Nothing Then
                    mmIds(memberSetting.Name) = memberSetting.Disp
                End If
            Next

            For Each n In mmIds.Keys.ToList()
                Dim ds = mmIds(n)

                ' An existing unit is never overwritten. For example, a member "CH1" with a blank
                ' unit and a calculation channel "CH1" with unit "V" gets "V".
                If String.IsNullOrWhiteSpace(ds.DefUnitWithoutExp) AndAlso calcIds.ContainsKey(n) Then
                    Dim u = calcIds(n)

                    If Not String.IsNullOrEmpty(u) Then
                        ds.DefUnitWithoutExp = u
                        m.UpdateMemberDisplaySetting(ds, n)
                    End If
                End If
            Next

        Next
    End Sub

#End Region

#Region "モジュールリスト"
    ''' <summary>
    ''' モジュールリスト(ユーザーメニュー)の削除
    ''' </summary>
    ''' <param name="ListName">モジュールリストの名前</param>
    Public Sub DeleteModuleList(ByVal ListName As String)
        ' The menu is rebuilt right after the removal, so the deleted list disappears from it.
        SystemManager.RemoveConfiguration(ListName, True)
        CreateModuleListMenu()
    End Sub
#End Region

    ''' <summary>
    '''モジュールリスト(ユーザーメニュー)のクローズを行う
    ''' </summary>
    ''' <param name="fShutDownByExtApp">Windowsシャットダウンなどの他アプリによるシャットダウン</param>
    Private Sub CloseModuleList(ByVal fShutDownByExtApp As Boolean)

        ' A Nothing list name makes ShutDownFunc dispose the form instead of loading another list.
        NewListName = Nothing
        SystemManager.ReserveShutDown(AddressOf ShutDownFunc)

        If fShutDownByExtApp Then
            ' この関数の呼び出し元はメインウィンドウのクローズ処理内部
            ' 本関数の呼び出し元に制御が戻ると処理が継続してしまう
            ' 本関数からシステム終了処理をすべてブロックする

            Do
                'ブロック中にペイントメッセージを処理
                Application.DoEvents()
            Loop While SystemManager IsNot Nothing
        End If

    End Sub

    ''' <summary>
    '''モジュールリスト(ユーザーメニュー)の変更を行う
    ''' </summary>
    ''' <param name="NewList">新しいユーザーメニュー名</param>
    Public Sub ChangeModuleList(ByVal NewList As String)
        ' ShutDownFunc reads the new name once the current list has shut down, then loads it.
        NewListName = NewList
        SystemManager.ReserveShutDown(AddressOf ShutDownFunc)
    End Sub

    ''見入り
    Private Sub AddMonitorEventHandler()
        ' Removing the handlers first makes repeated calls add each handler once; in VB, removing
        ' a handler that is not attached does nothing.
        RemoveHandler mController.LoggingAborted, AddressOf Monitor_LoggingAborted
        RemoveHandler mController.MeasurementNotify, AddressOf Monitor_QmeasCompleted
        RemoveHandler SystemManager.GetAlarmManager.AlarmOccur, AddressOf AlarmOccured

        AddHandler mController.LoggingAborted, AddressOf Monitor_LoggingAborted
        AddHandler mController.MeasurementNotify, AddressOf Monitor_QmeasCompleted
        AddHandler SystemManager.GetAlarmManager.AlarmOccur, AddressOf AlarmOccured
    End Sub

    ''見入り
    Private Sub RemoveMonitorEventHandler()
        RemoveHandler mController.LoggingAborted, AddressOf Monitor_LoggingAborted
        RemoveHandler mController.MeasurementNotify, AddressOf Monitor_QmeasCompleted
        RemoveHandler SystemManager.GetAlarmManager.AlarmOccur, AddressOf AlarmOccured
    End Sub

    Private Sub RestoreFunc()
        ' Reports whether copying the list from Source to Target succeeded.
        If ClassSystemManager.CopyList(Source, Target, True) Then
            AppMsgBox(My.Resources.FormMDI_Res.Res_RestoreOK, MsgBoxStyle.OkOnly)
        Else
            AppMsgBox(My.Resources.FormMDI_Res.Res_RestoreNG, MsgBoxStyle.Exclamation)
        End If
    End Sub

    <CLSCompliant(False)>
    Friend Sub RestoreModuleList(ByVal NewList As String, ByVal aFunc As ModuleSystem.Delegate_ArgumentIsNothing)
        ' ShutDownFunc runs aFunc after the current list has shut down and before NewList loads.
        Func = aFunc
        NewListName = NewList
        SystemManager.ReserveShutDown(AddressOf ShutDownFunc)
    End Sub

    ''' <summary>
    ''' Callback given to ReserveShutDown. Its order matters: the layout is saved and the windows
    ''' closed while the manager is still alive, then the manager is shut down and cleared, which
    ''' releases CloseModuleList's loop. Func runs on no open list, and then the form is disposed or
    ''' the next list is loaded.
    ''' </summary>
    Private Sub ShutDownFunc()

        Application.UseWaitCursor = True

        ' In the map editor, the child windows are left open and the controls stay enabled.
        If Not InMapEditor() Then
            StatusTimerEnabled = False
            AllControlDisable = True
            CloseChildWindow()
        End If

        SystemManager.ShutDown()
        SystemManager = Nothing

        ' Func is cleared after use, so a later shutdown does not run it again.
        If Func IsNot Nothing Then
            Func()
            Func = Nothing
        End If

        If NewListName Is Nothing Then
            Dispose()
            Application.UseWaitCursor = False
        Else
            LoadModuleList(NewListName, True)
            Application.UseWaitCursor = False
            ' Listeners are told only after the new list has fully loaded.
            RaiseEvent ModuleListChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' Creates the layout manager and the child windows for the current SystemManager, makes sure
    ''' the layout files exist, and then loads the current layout.
    ''' </summary>
    Private Sub OpenChildWindow(Optional ByVal isSwitchModule As Boolean = False)
        ' レイアウトマネージャーを作成
        LayoutManager = New ClassLayoutManager(SystemManager)
        'レイアウトを保存して
        If isSwitchModule Then
            ' On a list switch, the current layout is reset to the top view and saved before any
            ' layout is loaded.
            LayoutManager.CurrentLayout = ClassCurrentLayout.Load
            LayoutManager.CurrentLayout.CurrentLayoutName = ClassLayoutManager.TOP_LAYOUT_VIEW
            LayoutManager.CurrentLayout.Save()
        End If
        'レイアウトイベントをハンドルする
        AddHandler LayoutManager.LoadLayoutEvent, AddressOf LayoutManager_LoadLayoutEvent
        AddHandler LayoutManager.MenuMeasValueDigitEvent, AddressOf ReceiveEventMeasValueDigitChanged
        'インスタンス化してグローバル的な場所（Form_MDIじゃないところ）にセット
        FormMainView = New FormModuleList(SystemManager, LayoutManager)
        ' The manager gets the layout view's container and picture box; CloseChildWindow clears
        ' both again.
        SystemManager.LayoutOwnerControl = FormMainView.GetLayoutOwnerControl
        SystemManager.LayoutPictureBox = FormMainView.GetLayoutPictureBox
        SystemManager.EntryRefresher(AddressOf RefreshDisplay)
        '表示してる
        FormMainView.Show()

        '機器情報フォームをインスタンス化
        fMonitorList = New FormMonitorList(SystemManager)
        '動かした時に一緒についてくるように設定
        fMonitorList.Owner = Me
        '隠したり表示コードが走った時にEventHandlerを動かす
        AddHandler fMonitorList.VisibleChanged, AddressOf MonitorList_VisibleChanged

        'アラームリスト
        frmAlarmList = New FormAlarmList(SystemManager.GetAlarmManager, SystemManager, 0)
        frmAlarmList.Owner = Me
        'WAVEリスト
        frmWaveList = New FormWaveList(SystemManager.GetAlarmManager, SystemManager)
        frmWaveList.Owner = Me

        ''レイアウトを元に戻す

        LayoutManager.CurrentLayout = ClassCurrentLayout.Load

        ' Each missing layout file (the default template, the top view and the current layout) is
        ' written from the layout manager's current state, so LoadLayout below always finds its
        ' file.
        If Not File.Exists(SystemManager.GetLayoutSettingPath(True) + ClassLayoutManager.DEFAULT_LAYOUT_TEMPLATE + ".xml") Then
            Dim normalLayoutData As ClassLayoutSave = New ClassLayoutSave
            LayoutManager.ToClassLayoutSave(normalLayoutData, False)
            ObjectSerialize(SystemManager.GetLayoutSettingPath(True) + ClassLayoutManager.DEFAULT_LAYOUT_TEMPLATE + ".xml", normalLayoutData, True)
        End If
        If Not File.Exists(SystemManager.GetLayoutSettingPath(True) + ClassLayoutManager.TOP_LAYOUT_VIEW + ".xml") Then
            Dim normalLayoutData As ClassLayoutSave = New ClassLayoutSave
            LayoutManager.ToClassLayoutSave(normalLayoutData, False)
            ObjectSerialize(SystemManager.GetLayoutSettingPath(True) + ClassLayoutManager.TOP_LAYOUT_VIEW + ".xml", normalLayoutData, True)
        End If

        If Not File.Exists(SystemManager.GetLayoutSettingPath(True) + LayoutManager.CurrentLayout.CurrentLayoutName + ".xml") Then
            Dim normalLayoutData As ClassLayoutSave = New ClassLayoutSave
            LayoutManager.ToClassLayoutSave(normalLayoutData, False)
            ObjectSerialize(SystemManager.GetLayoutSettingPath(True) + LayoutManager.CurrentLayout.CurrentLayoutName + ".xml", normalLayoutData, True)
        End If

        LayoutManager.LoadLayout(LayoutManager.CurrentLayout.CurrentLayoutName, False)

        ' 連続記録等の経過時間表示
        If ModuleAppSetting.ElipasedTimeParamSetting.DispElipasedTimeDlg Then
            If frmElapsedTime IsNot Nothing Then
                frmElapsedTime.Show()
            End If
        End If

    End Sub

    Private Sub CloseChildWindow()
        ' The current layout name and its contents are saved before the layout manager is closed,
        ' so the next OpenChildWindow can restore them.
        LayoutManager.CurrentLayout.Save()

        LayoutManager.SaveLayout(LayoutManager.CurrentLayout.CurrentLayoutName, True, False, False)

        LayoutManager.Close()
        LayoutManager = Nothing

        '機器情報フォームのクローズと冗長だったフォームハンドル群をNothing
        If fMonitorList IsNot Nothing Then
            fMonitorList.Dispose()
            fMonitorList = Nothing
        End If

        If frmAlarmList IsNot Nothing Then
            frmAlarmList.Dispose()
            frmAlarmList = Nothing
        End If

        If frmWaveList IsNot Nothing Then
            frmWaveList.Dispose()
            frmWaveList = Nothing
        End If
        ' デバッグっぽい奴（不要と化している）
        DisposeDebugWindow()

        ' Any other owned windows are closed as well.
        For Each TargetForm As Form In OwnedForms
            TargetForm.Close()
        Next

        'フォームのクローズと変数Nothingはデバッグかな？今は必要ないはず
        FormMainView.Dispose()
        FormMainView = Nothing
        ' The manager's references to the disposed view are cleared, so it does not use them
        ' afterwards.
        SystemManager.LayoutOwnerControl = Nothing
        SystemManager.LayoutPictureBox = Nothing

    End Sub

#End Region

#Region "Form Window"

#Region "MDI"

    ''' <summary>
    ''' 子フォームであるDockフォームからMDIClientコントロールの参照を取得するために必要なメソッド
    ''' </summary>
    <System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
    Private Function GetMdiClient(ByVal f As Form) As MdiClient
        ' Finds the MdiClient among the form's own controls; returns Nothing if there is none.
        For Each ctl As Control In f.Controls
            If TypeOf ctl Is MdiClient Then
                Return CType(ctl, MdiClient)
            End If
        Next
        Return Nothing
    End Function

    Public Function GetMdiClient() As MdiClient
        Return GetMdiClient(Me)
    End Function

#End Region

#End Region

    Private Sub FormMDI_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If InMapEditor() Then
            Return
        End If

        If AllControlDisable Then
            Return
        End If

        ' 各種ショートカットキー
        If LayoutManager IsNot Nothing Then
            ' F1 to F8 are contiguous values in the Keys enumeration, so this range check passes
            ' only those eight keys to the layout shortcuts.
            If Keys.F1 <= e.KeyCode And e.KeyCode <= Keys.F8 Then
                LayoutManager.ShortKeyPress(e.KeyCode.ToString)
            End If
        End If

        ' Escape leaves full screen, except when this option is enabled.
        If Not IsOptionBravirexMultiTestEnabled() Then
            If e.KeyCode = Keys.Escape AndAlso IsFullScreen Then
                DisplayFullScreen(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 他クラスからconfigurationModuleListForm
    ''' での操作を行うためのラッパ.だが最後まで判断がつかなかった
    ''' </summary>
    ''' <returns>LayoutManager</returns>
    <CLSCompliant(False)>
    Public Function GetLayoutManager() As ClassLayoutManager
        Return LayoutManager
    End Function

#Region "その他"
    Private Function InMapEditor() As Boolean
        ' Relies on SystemManager being set, so this must not be called after ShutDownFunc has
        ' cleared it and before the next list loads.
        Return SystemManager.InMapEditor
    End Function

#End Region

#Region "IView Support Method"
    Public Function GetLayoutForm() As FormModuleList
        Return FormMainView
    End Function


    Public Function GetLayoutOwnerControl() As ScrollableControl
        ' FormMainView is Nothing between CloseChildWindow and the next OpenChildWindow, so this
        ' and GetLayoutPictureBox need the layout form to be open.
        Return FormMainView.GetLayoutOwnerControl()
    End Function

    Public Function GetLayoutPictureBox() As PictureBox
        Return FormMainView.GetLayoutPictureBox()
    End Function

#End Region
End Class
