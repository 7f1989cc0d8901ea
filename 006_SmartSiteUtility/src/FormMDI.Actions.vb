' Runs the toolbar and menu actions of the main MDI form: starting and stopping live monitoring or
' demo capture, recording and data collection, and managing the module lists stored as folders
' under Settings. Monitor and demo start build one shared parameter dictionary, pass it to a
' controller command, and begin capture only if that command leaves "result" True. Stopping runs a
' fixed sequence that ends in MonitorStopped, which resets the toolbar. Sample batches arrive on
' another thread and are marshalled to the UI thread, tagged with communication IDs and handed to
' every communication module. Many dialogs are wrapped in SetBackGroundFunction(False)/(True) and
' followed by SetAllControlProperty so the controls reflect any changes made in the dialog.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports GENNECTXHelper
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject
Imports BRILAVEL.GENNECT.Communication
Imports BRILAVEL.GENNECT.CommunicationLib
Imports BRILAVEL.GENNECT.One.Common
Imports BRILAVEL.GENNECT.One.Common.IpcCommunication.Dispatchers
Imports BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids
Imports BRILAVEL.GENNECT.One.Common.Model.EventArg
Imports MonitoringLibrary.XController
Imports MonitoringLibrary.XHelper

Partial Public Class FormMDI
    Inherits System.Windows.Forms.Form

    Implements IView

#Region "デリゲート"

    ''' <summary>
    ''' Toggles monitoring: when idle it validates and starts capture, and when running it stops
    ''' capture. executedByUser is passed to ClosingProc, and loggingAbortType only selects whether
    ''' a storage message is shown after stopping.
    ''' </summary>
    Public Sub ActionMonitor(Optional ByVal executedByUser As Boolean = True, Optional ByVal loggingAbortType As LoggingAbortEventArgs.ABORT_TYPE = LoggingAbortEventArgs.ABORT_TYPE.NONE)
        If SystemManager.IsMonitoring = False Then
            If AllControlDisable Then Return
            ' フォワードを表示している場合、MON開始時に33台目以降も表示させるべきではない
            If fMonitorList IsNot Nothing Then
                ' With the forward list visible, monitoring may not start above 32 items. For
                ' example, 33 items shows the message and returns, while 32 items lets the start
                ' go ahead.
                If fMonitorList.Visible AndAlso
                        fMonitorList.GetMonitorItemCount > 32 Then
                    AppMsgBox(My.Resources.FormMDI_Res.Res_CloseMonitorListBeforeMonitor & vbNewLine _
                              & String.Format(My.Resources.FormMDI_Res.Res_ReduceMeasItemsWithCount, 32), MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
            ' OpenExisting throws when no mapping named "schedule_start" exists, so the empty
            ' Catch is the normal path that lets the start continue. A successful open means a
            ' schedule is running, and the mapping is released by Using before the method exits.
            Try
                ' スケジュールが動作中の場合はモニタ開始しない.
                Using e As MemoryMappedFile = MemoryMappedFile.OpenExisting("schedule_start")
                    AppMsgBox(My.Resources.FormMDI_Res.Res_LoggingSchedule_Running, MsgBoxStyle.OkOnly)
                    Exit Sub
                End Using
            Catch notExistError As Exception
            End Try

            ' Shared in/out bag for the settings command. It reads the product and channel
            ' selections, and the command may set "result" to False to cancel the start. The same
            ' dictionary is later passed to StartMonitor.
            Dim inout As New Dictionary(Of String, Object) From {
                {"formMdi", Me},
                {"systemManager", SystemManager},
                {"result", True},
                {"productInfo", mMainController.RTMainController.ProductInfos},
                {"channels", mMainController.RTMainController.SelectedChannels},
                {"calcChannels", mMainController.RTMainController.CalcChannels}
            }
            mMainController.Execute(mMainController.CommandSettingMonitor, inout, Nothing)

            ' Runs whether or not the settings command succeeded.
            LayoutManager.ClearGetGraphLayoutNameCSV()

            If CBool(inout("result")) Then
                ' 取込をスタートさせる
                AddMonitorEventHandler()
                ' The logging configuration stores the interval as text, so it is parsed to
                ' milliseconds here.
                Dim intervalMs As Integer = Integer.Parse(mMainController.RTMainController.LoggingConfig("intervalMs"))
                ' 取込をスタートさせる
                SystemManager.StartMonitor(intervalMs, inout)

                ' StartMonitor may leave monitoring off, so the elapsed-time display only starts
                ' once the flag confirms capture is running.
                If SystemManager.IsMonitoring Then
                    frmElapsedTime.ElapsedStart()
                End If
            End If
        Else
            'モニター中	
            If mController.ClosingProc(executedByUser, True) Then
                frmElapsedTime.ElapsedStop()
                ' Disabled during the stop sequence; MonitorStopped re-enables it along with the
                ' other toolbar state.
                ToolBar1.Buttons("BUTTON_MON").Enabled = False
                SystemManager.StopMonitor()
                mMainController.Execute(mMainController.CommandStopMonitor, New Dictionary(Of String, Object), Nothing)
                RemoveMonitorEventHandler()
                MonitorStopped(SystemManager)
                ' Cleared only after MonitorStopped has refreshed the toolbar, so SetToolBar
                ' inside it still runs while this flag is True.
                SystemManager._IsMonitoring = False
                ' Only a logging abort passes Timeout. User stops use the default NONE and show no
                ' message.
                If loggingAbortType = LoggingAbortEventArgs.ABORT_TYPE.Timeout Then
                    AppMsgBox(My.Resources.FormMDI_Res.Res_StoppedLoggingStorageShort, MsgBoxStyle.OkOnly)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Demo counterpart of ActionMonitor with the same toggle and stop sequence. It does not check
    ''' for a running schedule, uses the demo settings command, passes False to ClosingProc, and
    ''' starts capture without the parameter dictionary.
    ''' </summary>
    Public Sub ActionDemo(Optional ByVal executedByUser As Boolean = True, Optional ByVal loggingAbortType As LoggingAbortEventArgs.ABORT_TYPE = LoggingAbortEventArgs.ABORT_TYPE.NONE)
        If Not SystemManager.IsMonitoring Then
            If AllControlDisable Then Return
            ' フォワードを表示している場合、DEMO開始時に33台目以降も表示させるべきではない
            If fMonitorList IsNot Nothing Then
                ' Same 32-item limit as monitor start while the forward list is visible.
                If fMonitorList.Visible AndAlso
                        fMonitorList.GetMonitorItemCount > 32 Then
                    AppMsgBox(My.Resources.FormMDI_Res.Res_CloseMonitorListBeforeMonitor & vbNewLine _
                              & String.Format(My.Resources.FormMDI_Res.Res_ReduceMeasItemsWithCount, 32), MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If

            Dim inout As New Dictionary(Of String, Object) From {
                {"formMdi", Me},
                {"systemManager", SystemManager},
                {"result", True},
                {"productInfo", mMainController.RTMainController.ProductInfos},
                {"channels", mMainController.RTMainController.SelectedChannels},
                {"calcChannels", mMainController.RTMainController.CalcChannels}
            }
            ' The demo settings command can veto the start by setting "result" to False in inout.
            mMainController.Execute(mMainController.CommandSettingDemo, inout, Nothing)

            If CBool(inout("result")) Then
                ' 取込をスタートさせる
                AddMonitorEventHandler()
                Dim intervalMs As Integer = Integer.Parse(mMainController.RTMainController.LoggingConfig("intervalMs"))
                ' 取込をスタートさせる
                SystemManager.StartMonitor(intervalMs, Nothing)

                ' The timer starts only if StartMonitor actually set the monitoring flag.
                If SystemManager.IsMonitoring Then
                    frmElapsedTime.ElapsedStart()
                End If
            End If
        Else
            'モニター中	
            If mController.ClosingProc(executedByUser, False) Then
                frmElapsedTime.ElapsedStop()
                ' The demo button is disabled here and re-enabled by MonitorStopped once the stop
                ' is complete.
                ToolBar1.Buttons("BUTTON_DEMO").Enabled = False
                SystemManager.StopMonitor()
                mMainController.Execute(mMainController.CommandStopMonitor, New Dictionary(Of String, Object), Nothing)
                RemoveMonitorEventHandler()
                MonitorStopped(SystemManager)
                ' Cleared after MonitorStopped, in the same order as the monitor stop path.
                SystemManager._IsMonitoring = False
                ' Only a logging abort passes Timeout, so user-initiated demo stops show no
                ' message.
                If loggingAbortType = LoggingAbortEventArgs.ABORT_TYPE.Timeout Then
                    AppMsgBox(My.Resources.FormMDI_Res.Res_StoppedLoggingStorageShort, MsgBoxStyle.OkOnly)
                End If
            End If
        End If
    End Sub

#End Region

#Region "メソッド"

    ''' <summary> MVCパターンを取り入れたアーキテクチャを初期化する </summary>
    Private Sub InitializeMVC()
        ' The factory receives this form as the view it wires controllers to.
        Dim factory As New FactoryMainView
        factory.Initialize(Me)
    End Sub

    Private Sub InitializeGennectIpcService()
        ' Without a receiver GUID the IPC dispatcher is never created, and mDispatcher stays
        ' unset.
        If GennectGlobalVariable.IpcGuidReceiver Is Nothing Then Exit Sub
        mDispatcherId = New IpcGuidDispatcher(GennectGlobalVariable.AppFriendlyName)

        mDispatcher = New Dispatcher(GennectGlobalVariable.AppFriendlyName, GennectGlobalVariable.IpcGuidReceiver)
        ' The dispatcher is started immediately after construction, using the same friendly name
        ' as the GUID dispatcher.
        mDispatcher.Start()
    End Sub

    ''' <summary> MVCパターン（ビューコントローラー）を初期化する </summary>
    Private Sub InitializeRTLoggingController(ByRef mainController As MainViewController)
        ' Wires the real-time logging controller to this form and to the given main controller.
        Dim factory As New FactoryRealTimeLogging
        factory.Initialize(Me, mainController)
    End Sub

    Private Sub Monitor_QmeasCompleted(ByVal _parameter As Dictionary(Of String, Object))
        ' The event is raised off the UI thread, and Invoke marshals the batch onto it. It also
        ' blocks the raising thread until QmeasCompletedInternal returns.
        Me.Invoke(New QmeasCompletedDelegate(AddressOf QmeasCompletedInternal), _parameter)
    End Sub

    Private Sub QmeasCompletedInternal(ByVal _parameter As Dictionary(Of String, Object))
        ' The parameter must hold a QmeasCompletedEventArgs under this exact key; DirectCast
        ' throws if it does not.
        Dim e As QmeasCompletedEventArgs = DirectCast(_parameter("QmeasCompletedEventArgs"), QmeasCompletedEventArgs)
        Dim lis As List(Of Dictionary(Of String, Object)) = e.Qmeas

        ' With no communication modules there is nobody to deliver to, so the batch is dropped
        ' before any lookup work.
        If SystemManager.GetAllComModule Is Nothing OrElse SystemManager.GetAllComModule.Length = 0 Then
            Exit Sub
        End If

        If Not lis Is Nothing AndAlso lis.Count > 0 Then
            For i As Integer = 0 To lis.Count - 1
                ' Each entry carries a "sensor" sub-dictionary that must contain "model", "serial"
                ' and "ch" keys.
                Dim model As String = DirectCast(lis(i)("sensor"), Dictionary(Of String, String))("model")
                Dim serial As String = DirectCast(lis(i)("sensor"), Dictionary(Of String, String))("serial")
                Dim ch As String = DirectCast(lis(i)("sensor"), Dictionary(Of String, String))("ch")

                Dim comId, modId, chIndex As Integer
                ' Preset to -1 before the lookup, so an entry whose sensor is not resolved is
                ' tagged -1 rather than 0.
                comId = -1
                modId = -1
                chIndex = -1

                mMainController.RTMainController.GENNECTXSSU_Combine.GetComModIDChIndex(model, serial, ch, comId, modId, chIndex)
                ' The IDs are written back into the same entry dictionaries, so the later module
                ' calls and any other holder of the list see them.
                lis(i)("ComID") = comId
                lis(i)("ModID") = modId
                lis(i)("ChIndex") = chIndex

            Next


            ' The whole tagged list goes to every communication module, and each one receives
            ' entries for all modules. Each module is fetched again by its own ComID.
            For i As Integer = 0 To SystemManager.GetAllComModule.Length - 1
                Dim retComID As Integer = SystemManager.GetAllComModule()(i).ComID
                SystemManager.GetComModule(retComID).MonitorSetValue(lis)
            Next

        End If


    End Sub

    ''' <summary>
    ''' Handles abort notifications from logging. It ignores arguments that are not
    ''' LoggingAbortEventArgs, and acts only while monitoring is on.
    ''' </summary>
    Private Sub Monitor_LoggingAborted(ByVal sender As Object, ByVal args As EventArgs)
        If args Is Nothing Then Return

        Dim eventargs As LoggingAbortEventArgs = TryCast(args, LoggingAbortEventArgs)
        If eventargs Is Nothing Then Return

        If SystemManager.IsMonitoring Then
            ' executedByUser=False makes ActionMonitor take its stop branch with a non-user close,
            ' and the abort type decides whether the storage message is shown.
            ActionMonitor(False, eventargs.Type)
        End If
    End Sub


#Region "マネージャー初期化（再計算後）"

    ''' <summary>
    ''' Switches the toolbar to its running state. An enabled monitor button means a monitor
    ''' session; otherwise the demo button is updated.
    ''' </summary>
    Private Sub MonitorStarted(ByVal sender As ClassSystemManager)
        If ToolBar1.Buttons("BUTTON_MON").Enabled Then
            With ToolBar1.Buttons("BUTTON_MON")
                ' Index 8 is used for the running state on both buttons, and MonitorStopped
                ' restores index 3.
                .ImageIndex = 8
                If sender.IsIntAlarmWatchMode Then
                    .Text = My.Resources.FormMDI_Res.Res_AlarmWatchStop
                Else
                    .Text = My.Resources.FormMDI_Res.Res_MonitorStop
                End If
                ' Keeps the menu caption identical to the button caption, including the
                ' alarm-watch wording.
                MenuMonitorStart.Text = .Text
            End With
            With ToolBar1
                ' Map and check are disabled during monitoring and re-enabled in MonitorStopped.
                .Buttons("BUTTON_MAP").Enabled = False
                .Buttons("BUTTON_CHECK").Enabled = False
            End With
        Else
            With ToolBar1.Buttons("BUTTON_DEMO")
                .ImageIndex = 8
                .Text = My.Resources.FormMDI_Res.Res_DemoStop
            End With
        End If
        SetToolBar(SystemManager.IsRecording)
    End Sub

    ''' <summary>
    ''' Restores the idle toolbar. Unlike MonitorStarted, it picks the button by whether the demo
    ''' button is visible rather than by which button is enabled.
    ''' </summary>
    Private Sub MonitorStopped(ByVal sender As ClassSystemManager)
        If Not ToolBar1.Buttons("BUTTON_DEMO").Visible Then
            With ToolBar1.Buttons("BUTTON_MON")
                .ImageIndex = 3
                If SystemManager.IsIntAlarmWatchMode = True Then
                    .Text = My.Resources.FormMDI_Res.Res_AlarmWatchStart2
                    MenuMonitorStart.Text = .Text
                Else
                    .Text = My.Resources.FormMDI_Res.Res_MON
                    ' In normal mode the menu uses its own start caption instead of copying the
                    ' button caption as in alarm-watch mode.
                    MenuMonitorStart.Text = My.Resources.FormMDI_Res.Res_MonitorStart
                End If
                ' Re-enables the button that ActionMonitor disabled at the start of the stop
                ' sequence.
                .Enabled = True
            End With
            With ToolBar1
                .Buttons("BUTTON_MAP").Enabled = True
                .Buttons("BUTTON_CHECK").Enabled = True
            End With
        Else
            With ToolBar1.Buttons("BUTTON_DEMO")
                .ImageIndex = 3
                .Text = My.Resources.FormMDI_Res.Res_DemoStart
                .Enabled = True
            End With
        End If
        SetToolBar(SystemManager.IsRecording)
    End Sub

    Public Sub AlarmModeChanged(ByVal sender As ClassSystemManager)
        ' Reuses the idle-state refresh so the button text follows the new alarm-watch mode.
        MonitorStopped(sender)
    End Sub


    Private Sub ActionMonitorList()
        If Not fMonitorList Is Nothing Then
            Dim cnt As Integer
            cnt = fMonitorList.GetMonitorItemCount()

            ' Opening the list is refused while monitoring when it holds more than 32 items. For
            ' example, 40 items shows the message, and the toolbar button is pushed back to the
            ' list's hidden state. Hiding the list is always allowed.
            If cnt > 32 And SystemManager.IsMonitoring = True And fMonitorList.Visible = False Then
                AppMsgBox(String.Format(My.Resources.FormMDI_Res.Res_TooManyMeasItemsWithCount, cnt) & vbNewLine _
                          & String.Format(My.Resources.FormMDI_Res.Res_ReduceMeasItemsInstructionWithCount, 32), MsgBoxStyle.OkOnly)
                ToolBar1.Buttons("BUTTON_MONLIST").Pushed = fMonitorList.Visible
            Else
                fMonitorList.Visible = Not fMonitorList.Visible
            End If
        End If
    End Sub

    Private Sub MonitorList_VisibleChanged(sender As Object, e As EventArgs)
        ' Keeps the toolbar toggle in step however the list window is shown or hidden.
        ToolBar1.Buttons("BUTTON_MONLIST").Pushed = fMonitorList.Visible
    End Sub

#End Region

#Region "アラーム発生"

    Private Sub AlarmOccured(ByVal sender As ClassAlarmManager, ByVal AlarmList() As ClassAlarmData)
    End Sub

#End Region

#Region "アクション"

    ''' <summary>
    ''' When idle, a recording can only be started if at least one measurement module has record
    ''' members. When recording, the start/stop dialog opens directly.
    ''' </summary>
    Private Sub ActionRecord()
        If AllControlDisable Then Return
        If Not SystemManager.IsRecording Then
            '記録中以外は記録開始のチェック
            Dim isRecord As Boolean = False
            ' Stops at the first module with a non-zero RecMemberCount; an empty module list
            ' leaves isRecord False.
            For Each m As ClassMeasModule In SystemManager.GetAllMeasModule
                If m.RecMemberCount <> 0 Then
                    isRecord = True
                    Exit For
                End If
            Next
            If isRecord = False Then
                MsgBox(My.Resources.FormMDI_Res.Res_SelectItem, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        Dim f As New FormStartStop(SystemManager)
        f.ShowDialog()
        f.Dispose()
        ' Refreshes the controls after the dialog, since it may have started or stopped recording.
        SetAllControlProperty()

    End Sub

    Private Sub ActionCollect()
        ' False selects the plain collection; ActionBlockCollect passes True after confirmation.
        SystemManager.GetRecordManager.DataCollect(False)
    End Sub

    Private Sub ActionBlockCollect()
        If MsgBox(My.Resources.FormMDI_Res.Res_BlockCollect1 + vbNewLine + vbNewLine &
                  My.Resources.FormMDI_Res.Res_BlockCollect2 + vbNewLine &
                  My.Resources.FormMDI_Res.Res_BlockCollect3 + vbNewLine &
                  My.Resources.FormMDI_Res.Res_BlockCollect4 + vbNewLine + vbNewLine &
                  My.Resources.FormMDI_Res.Res_BlockCollect5, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            SystemManager.GetRecordManager.DataCollect(True)
        End If
    End Sub

    Private Sub ActionAutoCollect()
        Dim mr As ClassRecordManager = SystemManager.GetRecordManager
        ' Switching automatic collection off needs confirmation, while switching it on does not.
        If mr.AutoCollect Then
            '解除の場合
            If MsgBox(My.Resources.FormMDI_Res.Res_AskAutoCollectOff,
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <>
               MsgBoxResult.Yes Then
                ' The toolbar button has already toggled when clicked, so a declined prompt pushes
                ' it back to the unchanged setting.
                ToolBar1.Buttons("BUTTON_AUTO").Pushed = mr.AutoCollect
                Exit Sub
            End If
        End If
        mr.AutoCollect = Not mr.AutoCollect

        SetAllControlProperty()
        ClassLog.OutLog("Auto collect " + CStr(IIf(mr.AutoCollect, "ON", "OFF")), ClassLog.LogLevel.Low)
    End Sub

    Private Sub ActionShowList()

        ' Toggles the module list pane, then refreshes the controls so the toolbar and menus
        ' match.
        FormMainView.ModuleListVisible = Not FormMainView.ModuleListVisible

        SetAllControlProperty()

    End Sub

    Private Sub ActionCheck()
        If AllControlDisable = True Then Exit Sub
        ' Does nothing while another function is executing.
        If SystemManager.IsExecFunction() = True Then Exit Sub

        ' Background work is suspended for the modal check dialog and resumed after it closes.
        SystemManager.SetBackGroundFunction(False)
        Dim f As New FormComCheck(SystemManager)
        f.ShowDialog()
        f.Dispose()
        SystemManager.SetBackGroundFunction(True)

        ' The check may change which modules are present, so wave button visibility is recomputed.
        WaveButtonVisibleControl()
    End Sub


#End Region
    Private Sub ActionTopView()
        ' Loads the fixed top-view layout by its constant name; the False argument is passed
        ' through unchanged.
        LayoutManager.LoadLayout(ClassLayoutManager.TOP_LAYOUT_VIEW, False)
    End Sub

    Public Sub LayoutManager_LoadLayoutEvent(layoutNameEventArgs As LayoutNameEventArgs)
        ' Shows the loaded layout name and lets the elapsed-time form adapt, if that form has been
        ' created.
        FormMainView.LabelCurrentLayoutName.Text = layoutNameEventArgs.LayoutName
        If Not frmElapsedTime Is Nothing Then
            frmElapsedTime.ChangeLayout()
        End If
    End Sub

    Private Sub ActionWaveSelect()
        ' Only ever shows the wave list and never hides it.
        If Not frmWaveList Is Nothing Then
            frmWaveList.Visible = True
        End If
    End Sub

#Region "メニュー処理"

    Private Sub MenuFile_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFile.Popup
        ' File items that change configuration are enabled only when no function is executing, and
        ' the map item stays disabled whenever the demo button is visible.
        Dim f As Boolean = Not SystemManager.IsExecFunction
        If BUTTON_DEMO.Visible Then
            MenuFileMap.Enabled = False
        Else
            MenuFileMap.Enabled = f
        End If
        MenuFileEdit.Enabled = f
        MenuFileChange.Enabled = f
        MenuFileDetail.Enabled = f
    End Sub

    Private Sub MenuFileDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileDetail.Click
        ' Suspends background work while the communication detail dialog is modal, then refreshes
        ' controls before resuming.
        SystemManager.SetBackGroundFunction(False)
        Dim f As New DialogCommDetail(SystemManager)
        f.ShowDialog()
        f.Dispose()
        SetAllControlProperty()
        SystemManager.SetBackGroundFunction(True)


    End Sub

    Private Sub MenuFileMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileMap.Click
        ActionOpenMap()

    End Sub

    Private Sub MenuFileListShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileListShow.Click

        ' Calls the toggle only when the list is hidden, so this menu item can show the list but
        ' never hide it.
        If Not FormMainView.ModuleListVisible Then
            ActionShowList()
        End If
    End Sub

    Private Sub MenuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileExit.Click
        Me.Close()

    End Sub

    Private Sub MenuFileAllView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileAllView.Click
        Dim f As New FormAllModuleList(SystemManager)
        f.ShowDialog()
        f.Dispose()

    End Sub

    Private Sub MenuFileExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileExport.Click
        Dim f As New FormExport(SystemManager)
        f.ShowDialog()
        f.Dispose()
    End Sub

#Region "リスト操作"

    Private Sub MenuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileNew.Click

        Dim f As String = ""
        Dim caption As String

        With MenuFileNew
            ' The dialog caption is the menu text without its last three characters. For example,
            ' a 10-character text yields its first 7, and a text shorter than 3 characters makes
            ' Remove throw.
            caption = .Text.Remove(Len(.Text) - 3, 3)
        End With

TRYAGAIN:
        ' Cancel or an empty entry returns "", which leaves the method. Any name that fails either
        ' check prompts again.
        f = Trim(InputBox(My.Resources.FormMDI_Res.Res_InputFileNew, caption))
        If f <> "" Then
            If CheckFolderString(f, True) = False Then GoTo TRYAGAIN
            ' Rejects names whose folder already exists under Settings.
            If CheckName(f) = False Then GoTo TRYAGAIN
            ChangeModuleList(f)
        End If


    End Sub

    Private Sub MenuFileRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileRename.Click
        ' The current list name is both shown in the message and offered as the default input.
        Dim s As String = SystemManager.GetConfigurationName
        Dim msg As String = My.Resources.FormMDI_Res.Res_FileRename1 + vbNewLine + vbNewLine & _
                            My.Resources.FormMDI_Res.Res_CurModListName & s & vbNewLine

        Dim f As String = ""
        Dim caption As String
        With MenuFileRename
            caption = .Text.Remove(Len(.Text) - 3, 3)
        End With
TRYAGAIN:

        ' Any name whose folder already exists under Settings re-prompts, including an unchanged
        ' current name. Only an empty entry leaves without renaming.
        f = Trim(InputBox(msg, caption, s))
        If f <> "" Then
            If CheckFolderString(f, True) = False Then GoTo TRYAGAIN
            If CheckName(f) = False Then GoTo TRYAGAIN
            ' The menus are rebuilt only on a successful rename, so their item texts follow the
            ' new name.
            If SystemManager.RenameConfiguration(f, True) = True Then
                SetAllControlProperty()
                CreateModuleListMenu()
            End If
        End If

    End Sub

    Private Sub MenuFileCopyList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Copying needs a Yes to this warning, and the default button is No.
        If MsgBox(My.Resources.FormMDI_Res.Res_CopyListAttention, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, MenuFileCopy.Text) <> MsgBoxResult.Yes Then Exit Sub
        ' The clicked item's text is the source list name.
        Dim cTitle As String = CType(sender, MenuItem).Text

        Dim f As String
        Dim msg As String = My.Resources.FormMDI_Res.Res_InputFileNew & vbNewLine & vbNewLine & _
                            My.Resources.FormMDI_Res.Res_CopyFromModListName & cTitle

TRYAGAIN:
        f = Trim(InputBox(msg, MenuFileCopy.Text))
        If f <> "" Then
            If CheckFolderString(f, True) = False Then GoTo TRYAGAIN
            If CheckName(f) = False Then GoTo TRYAGAIN
            ' After a successful copy, the new list becomes the active one.
            If SystemManager.CopyConfiguration(cTitle, f, True) = True Then
                ChangeModuleList(f)
            End If
        End If

    End Sub

    Private Sub MenuFileChangeList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The item text is the list name; the current list's item is disabled when the menu is
        ' built.
        Dim m As MenuItem = CType(sender, MenuItem)
        ChangeModuleList(m.Text)

    End Sub

    Private Sub MenuFileDeleteList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim cTitle As String = CType(sender, MenuItem).Text

        ' Deletion needs a Yes, and the default button is No.
        If MsgBox(String.Format(My.Resources.FormMDI_Res.Res_FileDeleteList, cTitle), MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2) <> MsgBoxResult.Yes Then Exit Sub

        DeleteModuleList(cTitle)

    End Sub

    Private Function CheckName(ByVal s As String) As Boolean
        ' A list name is free only if no folder of that name exists under the application's
        ' Settings folder.
        If Directory.Exists(AppPathYen & "Settings\" & s) Then
            MsgBox(String.Format(My.Resources.FormMDI_Res.Res_FileAlreadyExist, s), MsgBoxStyle.Exclamation)
            Return (False)
        End If


        Return (True)

    End Function


    ''' <summary>
    ''' Rebuilds the Change, Delete and Copy submenus, with one item per stored list, in the order
    ''' GetConfigurationList returns.
    ''' </summary>
    Private Sub CreateModuleListMenu()
        Dim current As String = SystemManager.GetConfigurationName
        Dim af() As String = SystemManager.GetConfigurationList

        ' Sized by upper bound, so n names give n items per submenu. An empty list yields empty
        ' arrays and empty submenus.
        Dim mFileChange(af.GetUpperBound(0)) As MenuItem
        Dim mFileDelete(af.GetUpperBound(0)) As MenuItem
        Dim mFileCopy(af.GetUpperBound(0)) As MenuItem

        Dim fl As Integer
        For fl = 0 To mFileChange.GetUpperBound(0)
            mFileChange(fl) = New MenuItem(af(fl))
            If af(fl) = current Then
                ' The current list is checked and disabled, so it cannot be re-selected.
                mFileChange(fl).Checked = True
                mFileChange(fl).Enabled = False
            End If
            ' Delete items are cloned after the current-list flags are set, so the current list
            ' also appears checked and disabled under Delete. The Click handler is attached
            ' separately below.
            mFileDelete(fl) = mFileChange(fl).CloneMenu()
            ' Copy items are built fresh, so the current list stays enabled as a copy source.
            mFileCopy(fl) = New MenuItem(af(fl))

            AddHandler mFileChange(fl).Click, AddressOf MenuFileChangeList_Click
            AddHandler mFileDelete(fl).Click, AddressOf MenuFileDeleteList_Click
            AddHandler mFileCopy(fl).Click, AddressOf MenuFileCopyList_Click
        Next

        With MenuFileChange
            .MenuItems.Clear()
            .MenuItems.AddRange(mFileChange)
        End With

        With MenuFileDelete
            .MenuItems.Clear()
            .MenuItems.AddRange(mFileDelete)
        End With
        With MenuFileCopy
            ' The Copy submenu keeps its first two existing items ahead of the generated ones, so
            ' it must already hold at least two items.
            Dim m1 As MenuItem = .MenuItems(0)
            Dim m2 As MenuItem = .MenuItems(1)
            .MenuItems.Clear()
            .MenuItems.Add(m1)
            .MenuItems.Add(m2)
            .MenuItems.AddRange(mFileCopy)
        End With

    End Sub

#End Region

#Region "周回集計"

    Private Sub MenuFileRoundCollect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileRoundCollect.Click
        Dim f As New FormRoundCollect(SystemManager)
        f.ShowDialog()
        f.Dispose()


    End Sub



#End Region
#Region "リスト結合"

    Private Sub MenuFileCombine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileCombine.Click
        Dim CurrentModListName As String = SystemManager.GetConfigurationName
        Dim result As Boolean = False

        Dim f As New FormModuleListCombine(SystemManager)
        ' The result is captured before Dispose so the current list can be reloaded afterwards to
        ' show the combined content.
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            result = True
        End If
        f.Dispose()
        If result = True Then
            ChangeModuleList(CurrentModListName)
        End If

    End Sub

#End Region


#Region "バックアップ"

    Private Sub MenuListBackUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuListBackUp.Click
        Dim f As New FormSettingBackUp(False, SystemManager)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub MenuListRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuListRestore.Click
        Dim f As New FormSettingBackUp(True, SystemManager)
        f.ShowDialog()
        ' Only a confirmed restore reloads anything; the form is disposed on every path.
        If f.ResultOK = True Then
            If f.fActive = 1 Then 'またはどちらも無し
                ' With this option, the list named in the dialog becomes active; otherwise the
                ' current list is reloaded.
                If f.RadioOneInfo = True Then
                    ChangeModuleList(f.ModListBoxInfo)
                Else
                    ChangeModuleList(SystemManager.GetConfigurationName)
                End If
            ElseIf f.fActive = 2 Then
                ' Source and Target are set before RestoreModuleList runs with RestoreFunc as its
                ' callback. Source is the backup folder and Target the live Settings folder of the
                ' current list.
                Source = Path.Combine(f.RefPath, SystemManager.GetConfigurationName)
                Target = AppPathYen & "Settings\" & SystemManager.GetConfigurationName
                RestoreModuleList(SystemManager.GetConfigurationName, AddressOf RestoreFunc)
            End If

        End If
        f.Dispose()

    End Sub

#End Region

    Private Sub MenuMonitorStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMonitorStart.Click
        ' Menu starts use the defaults: user-initiated, with no abort type.
        ActionMonitor()

    End Sub

    Private Sub MenuMonitorSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMonitorSetting.Click
        Dim f As New DialogMonitorSetting(SystemManager)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub MenuRec_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuRec.Popup
        ' Collection and option items are usable only while recording.
        Dim f As Boolean = SystemManager.IsRecording
        MenuRecCollectSetting.Enabled = f
        MenuRecCollect.Enabled = f
        MenuRecCollectBlock.Enabled = f
        MenuRecOpt9688.Enabled = f
        MenuRecOptMail.Enabled = f
        MenuRecOptCsv.Enabled = f

        Menu2354VisibleControl()

        ' Record option items are shown only when that option is enabled and manage mode is on.
        Dim fVis As Boolean = If(Module9768Option.IsOptionRecordEnabled, ModuleAppSetting.IsManageMode, False)
        MenuRecOptBar.Visible = fVis
        MenuRecOpt9688.Visible = fVis
        MenuRecOptMail.Visible = fVis
        MenuRecOptCsv.Visible = fVis

        ' The PV option overrides the above and enables the CSV item even when not recording. For
        ' example, with PV and manage mode on but no recording, CSV is visible and enabled while
        ' the mail item stays hidden unless the record option is on.
        If Module9768Option.IsOptionPVEnabled AndAlso ModuleAppSetting.IsManageMode Then
            MenuRecOptBar.Visible = True
            MenuRecOptCsv.Visible = True
            MenuRecOptCsv.Enabled = True
        End If

        ' Multi-record items follow the same option-plus-manage-mode rule.
        Dim fSubMenuVis As Boolean = If(Module9768Option.IsOptionMultiTestEnabled, ModuleAppSetting.IsManageMode, False)
        MenuRecMultiRecord.Visible = fSubMenuVis
        MenuRecMultiRecordBar.Visible = fSubMenuVis
    End Sub

    Private Sub MenuRecViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRecViewer.Click

        Dim s As String = String.Empty
        If SystemManager.IsRecording Then
            ' The viewer is handed the recording file only while recording; otherwise it gets an
            ' empty path.
            s = SystemManager.GetRecordManager.HrpFile
        End If
        Brilavel.SmartSite.LibBridge.ModuleApp.OpenSmartSiteViewer(s, Nothing)

    End Sub

    Private Sub MenuRecStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRecStartStop.Click
        ActionRecord()

    End Sub

    Private Sub MenuRecCollect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRecCollect.Click
        ActionCollect()

    End Sub

    Private Sub MenuRecCollectBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRecCollectBlock.Click
        ActionBlockCollect()

    End Sub

    Private Sub MenuRecCollectSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRecCollectSetting.Click
        Dim f As New FormCollect(SystemManager)
        f.ShowDialog()
        f.Dispose()
        ' Collection settings may change toolbar state, so the controls are refreshed.
        SetAllControlProperty()

    End Sub

    Private Sub MenuRecTimeAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRecTimeAdjust.Click
        Dim f As New FormTimeAdjust(SystemManager)
        f.ShowDialog()
        f.Dispose()
    End Sub

#Region "TYPE2354"

    Private Sub Menu2354WriteConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu2354WriteConfig.Click
        ' Background work is suspended while the configuration is written, and resumed afterwards.
        SystemManager.SetBackGroundFunction(False)
        Dim f As New Form2354WriteConfigToCF(True, Nothing)
        f.ShowDialog()
        f.Dispose()
        SystemManager.SetBackGroundFunction(True)
    End Sub

    Private Sub Menu2354ReadCFRecordData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu2354ReadCFRecordData.Click
        ' Unlike the write dialog, reading runs without suspending background work.
        Dim f As New Form2354ReadCF(SystemManager)
        f.ShowDialog()
        f.Dispose()
    End Sub

#End Region
#End Region

#End Region

End Class
