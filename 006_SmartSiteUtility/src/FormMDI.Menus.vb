' Drives the main window's menus and tray icon. Popup handlers recompute each menu item's
' visibility, enabled state or text just before the menu opens, from ModuleAppSetting, module
' option flags and SystemManager's monitoring, recording and collecting state. Click handlers
' mostly create a modal dialog, show it and dispose it, sometimes refreshing the menus or toolbar
' afterwards. Manage mode, login user, demo mode (kept as BUTTON_DEMO's visibility), the
' elapsed-time window and the single debug window are state that several handlers here share.
' InitResources must run before the menus are shown, because it fixes the resource culture that
' every later text lookup uses.
Imports System.Globalization
Imports HiLibLayout
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject
Imports MonitoringLibrary.XAccess
Imports MonitoringLibrary.XModels
Imports MonitoringLibrary.Xsubwindows
Imports MonitoringLibrary.XViews
Imports SmartSiteUtility.My.Resources
Imports SmartSiteUtility.Settings
Imports AdditionalControls
Imports MonitoringLibrary.XController
Imports GENNECTXHelper

Partial Public Class FormMDI
    Inherits System.Windows.Forms.Form
    Implements GENNECTXHelper.IView

#Region "Field"

#End Region

    Public Delegate Sub QmeasCompletedDelegate(_parameter As Dictionary(Of String, Object))
    Public Delegate Sub DelegateCompletedCallBack(IsRecording As Boolean)
    Public Delegate Sub ModuleListChangedEventHandler(sender As FormMDI)

#Region "Form Function"
#Region "2354 Function"

    ''' <summary>
    ''' Acts only in manage mode; otherwise it returns at once and the 2354 items keep whatever
    ''' state they had. The items are visible when at least one communication module has type
    ''' COMMODULE_2354. They are disabled while such a module is present and data is being
    ''' collected. For example, a 2354 module while collecting leaves the items shown but greyed.
    ''' With no 2354 module the items are hidden whatever the collecting state.
    ''' </summary>
    Private Sub Menu2354VisibleControl()
        If Not ModuleAppSetting.IsManageMode Then Exit Sub

        Dim _Is2354ModuleConnected As Boolean = False
        For Each _comm As ClassComModule In SystemManager.GetAllComModule()
            If _comm.ModuleType = SysDefine.eMODULE_TYPE.COMMODULE_2354 Then
                _Is2354ModuleConnected = True
                Exit For
            End If
        Next
        Dim _Enabled As Boolean = True
        ' `And` does not short-circuit, so IsDataCollecting is called even when no 2354 module was
        ' found.
        If (_Is2354ModuleConnected And SystemManager.IsDataCollecting()) Then _Enabled = False

        Menu2354WriteConfig.Enabled = _Enabled
        Menu2354ReadCFRecordData.Enabled = _Enabled
        MenuBar2354.Enabled = _Enabled

        Menu2354WriteConfig.Visible = _Is2354ModuleConnected
        Menu2354ReadCFRecordData.Visible = _Is2354ModuleConnected
        MenuBar2354.Visible = _Is2354ModuleConnected
    End Sub
#End Region

#Region "Alarm"

    ''' <summary>
    ''' Runs on every opening of the Alarm menu, so the items follow the current setting and
    ''' monitoring state rather than the state at startup.
    ''' </summary>
    Private Sub MenuAlarm_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuAlarm.Popup
        Dim _AlarmIntWatchDisp = ModuleAppSetting.HighLevelSetting.fDispIntAlarmWatch

        MenuAlarm2342Bar.Visible = _AlarmIntWatchDisp
        MenuAlarmIntAlarm.Visible = _AlarmIntWatchDisp

        ' Internal alarm settings cannot be opened while monitoring is running.
        MenuAlarmIntAlarm.Enabled = Not SystemManager.IsMonitoring()

        ' This branch only hides the two items; nothing in this handler makes them visible again
        ' once the option is on.
        If Not Module9768Option.IsOptionShowAlarmSetting Then
            MenuItem2.Visible = False
            MenuAllAlarmSetting.Visible = False
        End If
    End Sub

    Private Sub MenuAlarmList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAlarmList.Click
        ' Reuses the existing alarm list window instead of creating one. If it does not exist, the
        ' click does nothing.
        If frmAlarmList IsNot Nothing Then
            frmAlarmList.Visible = True
        End If
    End Sub

    Private Sub MenuAlarmSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAlarmSetting.Click
        ' ShowDialog does not dispose a form when it closes, so each modal dialog here is disposed
        ' explicitly after it returns. The same create, show and dispose pattern repeats in the
        ' handlers below.
        Dim _Dialog As New DialogAlarmSetting(SystemManager)
        _Dialog.ShowDialog()
        _Dialog.Dispose()
    End Sub

    Private Sub MenuAlarmIntAlarm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAlarmIntAlarm.Click
        Dim _Dialog As New DialogIntAlarmSetting(SystemManager)
        _Dialog.ShowDialog()
        _Dialog.Dispose()
    End Sub

    Private Sub MenuAlarm2342_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAlarm2342.Click
        Dim _DLG As New FormOut2342Setting(SystemManager)
        _DLG.ShowDialog()
        _DLG.Dispose()
    End Sub

    Private Sub MenuAllAlarmSetting_Click(sender As Object, e As EventArgs) Handles MenuAllAlarmSetting.Click
        Dim frmAllAlarmSetting As New FormAllAlarmSetting(SystemManager, Nothing)
        frmAllAlarmSetting.ShowDialog()
        frmAllAlarmSetting.Dispose()
    End Sub

#End Region
#End Region

    Private Sub CreateMenuForSoltetiaCity()
        ' SoltetiaCityモデルの削除
    End Sub

#Region "Tool"
    ''' <summary>
    ''' Captions are chosen on each opening: the mode item names the mode the user would switch to,
    ''' and the demo item depends on whether BUTTON_DEMO, the demo-mode flag, is showing.
    ''' </summary>
    Private Sub MenuTool_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuTool.Popup
        Dim _ManageSetting = ModuleAppSetting.ManageModeSetting

        If _ManageSetting.fManageMode Then
            MenuToolModeChange.Text = FormMDI_Res.Res_ModeChange1
        Else
            MenuToolModeChange.Text = FormMDI_Res.Res_ModeChange2
        End If

        If BUTTON_DEMO.Visible = True Then
            MenuToolDemoMode.Text = FormMDI_Res.Res_FinishtoDemoMode
        Else
            MenuToolDemoMode.Text = FormMDI_Res.Res_SwitchtoDemoMode
        End If

        ' Switching modes is possible only when two-mode operation is configured. Demo mode cannot
        ' be toggled during monitoring.
        MenuToolModeChange.Enabled = _ManageSetting.fUseTwoMode
        MenuToolDemoMode.Enabled = Not SystemManager.IsMonitoring()

        ' The check mark mirrors the elapsed-time window's actual visibility, which
        ' MenuChangeToDisplayTime_Click toggles.
        MenuIToolDisplayTime.Checked = frmElapsedTime.Visible

    End Sub

    ''' <summary>
    ''' Does nothing unless two-mode operation is enabled. Entering manage mode needs the configured
    ''' password, and any dialog result other than OK aborts with no change. Leaving manage mode
    ''' needs no password.
    ''' </summary>
    Private Sub ChangeManageMode()
        Dim _ManageSetting = ModuleAppSetting.ManageModeSetting

        If _ManageSetting.fUseTwoMode Then
            If Not _ManageSetting.fManageMode Then
                Dim _DlgInput As New DialogInputpassword(_ManageSetting.Password)
                Dim _Result As DialogResult = _DlgInput.ShowDialog
                _DlgInput.Dispose()

                If _Result <> System.Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If

            ' The flag is toggled on the local setting and then assigned back, so ModuleAppSetting
            ' holds the new mode.
            _ManageSetting.fManageMode = Not _ManageSetting.fManageMode

            ModuleAppSetting.ManageModeSetting = _ManageSetting

            Dim _message As String = ""

            ' The current user is cleared first and then replaced by the default admin or guest
            ' user matching the new mode, so the login user always follows the mode.
            ClassLoginUser.SetCurrentLoginUser(Nothing)
            If _ManageSetting.fManageMode = True Then
                ClassLoginUser.SetCurrentLoginUser(ClassLoginUser.DefaultAdminUser)
                _message = "Change to Management Mode"
            Else
                ClassLoginUser.SetCurrentLoginUser(ClassLoginUser.DefaultGuestUser)
                _message = "Change to Operating Mode"
            End If

            ClassLog.OutLog("ChangeManagemode:" & _message, ClassLog.LogLevel.VeryHigh)

            ' Re-applies the mode-dependent visibility after the mode and user have both changed.
            SetVisibleDependentUponManageMode()
        End If
    End Sub

    Private Sub MenuToolModeSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolModeSetting.Click
        Dim _Dlg As New DialogManageMode(SystemManager)
        ' Visibility is refreshed only when the dialog is confirmed with OK; cancelling leaves the
        ' UI as it was.
        If _Dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            SetVisibleDependentUponManageMode()
        End If
        _Dlg.Dispose()
    End Sub

    Private Sub MenuToolModeChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolModeChange.Click
        ChangeManageMode()
    End Sub

    ''' <summary>
    ''' The user is cleared and both logout flags are set before Close, so they are already in place
    ''' when the form's closing events run.
    ''' </summary>
    Private Sub MenuToolLogout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuToolLogout.Click
        ClassLoginUser.SetCurrentLoginUser(Nothing)
        ClassLoginUser.ReLogin = True
        fFormClosingByLogout = True
        Me.Close()
    End Sub

    Private Sub MenuToolDispLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuToolDispLog.Click
        Dim _Dlg As New FormLog
        Call _Dlg.ShowDialog()
        _Dlg.Dispose()
    End Sub

#Region "Modbus"
    Private Sub MenuToolModbusOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolModbusOption.Click
        ' Both Modbus dialogs receive SystemManager and the Modbus server object that it returns.
        Dim _DLG As New FormModbusOption(SystemManager, SystemManager.GetFuncModbusServer)

        _DLG.ShowDialog()

        _DLG.Dispose()
    End Sub

    Private Sub MenuToolModbusAddressmap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolModbusAddressmap.Click
        Dim _DLG As New FormModbusExport(SystemManager, SystemManager.GetFuncModbusServer())
        _DLG.ShowDialog()
        _DLG.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Each click flips demo mode. While the demo button is shown, the map and monitor entry points
    ''' in the menu and on the toolbar are disabled. For example, a hidden button becomes visible,
    ''' _IsNoDemoMode becomes False, and MenuFileMap, MenuMonitorStart, BUTTON_MAP and BUTTON_MON
    ''' are disabled.
    ''' </summary>
    Private Sub MenuChangeToDemoMode_Click(sender As Object, e As EventArgs) Handles MenuToolDemoMode.Click
        BUTTON_DEMO.Visible = Not BUTTON_DEMO.Visible

        Dim _IsNoDemoMode = Not BUTTON_DEMO.Visible

        MenuFileMap.Enabled = _IsNoDemoMode
        MenuMonitorStart.Enabled = _IsNoDemoMode

        MenuFileMap.Enabled = _IsNoDemoMode
        BUTTON_MAP.Enabled = _IsNoDemoMode
        BUTTON_MON.Enabled = _IsNoDemoMode

    End Sub

    ''' <summary>
    ''' Toggles the elapsed-time window and stores the new state in DispElipasedTimeDlg, so the
    ''' stored setting always matches what is on screen.
    ''' </summary>
    Private Sub MenuChangeToDisplayTime_Click(sender As Object, e As EventArgs) Handles MenuIToolDisplayTime.Click
        If frmElapsedTime.Visible Then
            frmElapsedTime.Hide()
            ModuleAppSetting.ElipasedTimeParamSetting.DispElipasedTimeDlg = False
        Else
            frmElapsedTime.Show()
            ModuleAppSetting.ElipasedTimeParamSetting.DispElipasedTimeDlg = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The test tool and version-up items appear only when SysMain.DispToolMenu is set. The
    ''' demand-option manual appears only when the demand function is enabled.
    ''' </summary>
    Private Sub MenuHelp_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuHelp.Popup
        MenuTestTool.Visible = SysMain.DispToolMenu
        MenuVerup.Visible = SysMain.DispToolMenu

        MenuDemandHelpOpen.Visible = Module9768Option.IsDemandFuncEnabled
    End Sub

    Private Sub MenuHelpOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpOpen.Click

        ' The path is built by plain concatenation, so AppPathYen must already end with a
        ' separator for the file to be found in the help folder.
        Dim cstrFilePath As String = ModuleSystem.AppPathYen & "help\SSUtil.pdf"

        Try
            ' A missing file is reported with its full path and nothing is launched. Any exception
            ' during the launch is caught and shown as a generic message instead.
            If Not System.IO.File.Exists(cstrFilePath) Then
                MsgBox(String.Format(FormMDI_Res.Res_HelpOpenError1, cstrFilePath), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' ShellExecute with the OPEN verb hands the PDF to whatever program is registered for
            ' that file type, and the main window is its owner handle.
            DLLDeclare.ShellExecute(Me.Handle.ToInt32, "OPEN", cstrFilePath, vbNullString, vbNullString, 1)

        Catch ex As Exception
            MsgBox(FormMDI_Res.Res_HelpOpenError2, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as MenuHelpOpen_Click, but for the demand-option manual.
    ''' </summary>
    Private Sub MenuDemandHelpOpen_Click(sender As Object, e As EventArgs) Handles MenuDemandHelpOpen.Click
        Dim cstrFilePath As String = ModuleSystem.AppPathYen & "help\取扱説明書_2354デマンドオプション.pdf"

        Try
            If Not System.IO.File.Exists(cstrFilePath) Then
                MsgBox(String.Format(FormMDI_Res.Res_HelpOpenError1, cstrFilePath), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            DLLDeclare.ShellExecute(Me.Handle.ToInt32, "OPEN", cstrFilePath, vbNullString, vbNullString, 1)

        Catch ex As Exception
            MsgBox(FormMDI_Res.Res_HelpOpenError2, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    Private Sub MenuVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVersion.Click
        Dim VerForm As New FormAbout
        ' The About form is given the main controller before it is shown.
        VerForm.Controller = mMainController
        VerForm.ShowDialog()
        VerForm.Dispose()
    End Sub

    Private Sub MenuDebugWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDebugWindow.Click
        ' Keeps at most one modeless debug window. A click while it is open does nothing, and
        ' after it closes the next click creates a new one.
        If DebugWindow Is Nothing Then
            DebugWindow = New FormDebugMsg(SystemManager)
            AddHandler DebugWindow.FormClosed, New FormClosedEventHandler(AddressOf DebugWindow_FormClosed)
            DebugWindow.Show()
        End If
    End Sub
    Private Sub DebugWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Unhooks the handler and clears the field, so MenuDebugWindow_Click sees Nothing and can
        ' create a fresh window.
        RemoveHandler DebugWindow.FormClosed, New FormClosedEventHandler(AddressOf DebugWindow_FormClosed)
        DebugWindow = Nothing
    End Sub
    ''' <summary>
    ''' Explicit teardown of the debug window. It is safe to call when no window exists.
    ''' </summary>
    Private Sub DisposeDebugWindow()
        If DebugWindow Is Nothing Then Exit Sub
        DebugWindow.Dispose()

        DebugWindow = Nothing

    End Sub

    Private Sub MenuTestTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTestTool.Click
        Dim _DLG As New FormTest(SystemManager.GetAllMeasModule(), SystemManager.GetAllComModule())

        _DLG.ShowDialog()

        ' The toolbar is refreshed from the current recording state once the test dialog closes,
        ' before the dialog is disposed.
        SetToolBar(SystemManager.IsRecording)

        _DLG.Dispose()
    End Sub

    Private Sub MenuVerup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuVerup.Click
        Dim _DLG As New DialogVersionUp(SystemManager, Nothing, False)
        _DLG.ShowDialog()
        _DLG.Dispose()
    End Sub

    ''' <summary>
    ''' Reverses the tray minimize done in FormMDI_Resize. It shows the form, restores its taskbar
    ''' button and normal window state, hides the tray icon and brings the window to the front.
    ''' </summary>
    Private Sub ToolStripMenuOpen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuOpen.Click
        Me.Visible = True
        If Me.ShowInTaskbar = False Then
            Me.ShowInTaskbar = True
        End If
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        Me.NotifySSUIcon.Visible = False
        Me.Activate()
        ClassLog.OutLog("アプリのアイコン化解除", ClassLog.LogLevel.VeryHigh)
    End Sub
    Private Sub ToolStripMenuFinish_Click(sender As Object, e As EventArgs) Handles ToolStripMenuFinish.Click
        ClassLog.OutLog("アイコンからアプリを終了", ClassLog.LogLevel.VeryHigh)
        ' The tray icon is hidden before Close, so it does not stay in the notification area after
        ' the application ends.
        Me.NotifySSUIcon.Visible = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Minimizing sends the window to the tray only when IsOptionDalleria is set; otherwise it
    ''' minimizes normally. Hiding the form also removes its taskbar button.
    ''' </summary>
    Private Sub FormMDI_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Module9768Option.IsOptionDalleria Then
            If Me.WindowState = FormWindowState.Minimized Then
                Me.NotifySSUIcon.Visible = True
                Me.Visible = False
                ClassLog.OutLog("アプリのアイコン化", ClassLog.LogLevel.VeryHigh)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The resource culture is set first from Settings.Default.Language, so every lookup below uses
    ''' that language. An unknown culture name makes the CultureInfo constructor throw. The
    ''' mode-change caption set here is replaced by MenuTool_Popup each time the Tool menu opens.
    ''' </summary>
    Private Sub InitResources()
        FormMDI_Res.Culture = New CultureInfo(Settings.Default.Language)

        MenuFile.Text = FormMDI_Res.Res_File

        MenuFileMap.Text = FormMDI_Res.Res_FileMap
        MenuFileListShow.Text = FormMDI_Res.Res_FileListShow
        MenuFileEdit.Text = FormMDI_Res.Res_FileEdit
        MenuFileRename.Text = FormMDI_Res.Res_FileRename

        MenuListBackUp.Text = FormMDI_Res.Res_ListBackUp
        MenuListRestore.Text = FormMDI_Res.Res_ListRestore


        MenuFileNew.Text = FormMDI_Res.Res_FileNew
        MenuFileCopy.Text = FormMDI_Res.Res_FileCopy
        MenuItem9.Text = FormMDI_Res.Res_FileSelect
        MenuFileCombine.Text = FormMDI_Res.Res_FileCombine
        MenuFileDelete.Text = FormMDI_Res.Res_FileDelete
        MenuFileChange.Text = FormMDI_Res.Res_FileChange
        MenuFileRoundCollect.Text = FormMDI_Res.Res_FileRoundCollect

        MenuFileDetail.Text = FormMDI_Res.Res_FileDetail
        MenuFileAllView.Text = FormMDI_Res.Res_FileAllView
        MenuFileExportMain.Text = FormMDI_Res.Res_FileExportMain
        MenuFileExport.Text = FormMDI_Res.Res_FileExport

        MenuFileExit.Text = FormMDI_Res.Res_FileExit

        MenuMonitor.Text = FormMDI_Res.Res_Monitor
        MenuMonitorStart.Text = FormMDI_Res.Res_MonitorStart
        MenuMonitorSetting.Text = FormMDI_Res.Res_MonitorSetting

        MenuRec.Text = FormMDI_Res.Res_Rec
        MenuRecViewer.Text = FormMDI_Res.Res_RecViewer

        MenuRecStartStop.Text = FormMDI_Res.Res_RecStartStop
        MenuRecCollectSetting.Text = FormMDI_Res.Res_RecCollectSetting
        MenuRecCollect.Text = FormMDI_Res.Res_RecCollect
        MenuRecCollectBlock.Text = FormMDI_Res.Res_RecCollectBlock
        MenuRecTimeAdjust.Text = FormMDI_Res.Res_RecTimeAdjust

        Menu2354WriteConfig.Text = FormMDI_Res.Res_2354WriteConfig
        Menu2354ReadCFRecordData.Text = FormMDI_Res.Res_2354ReadCFRecordData

        MenuAlarm.Text = FormMDI_Res.Res_Alarm
        MenuAlarmList.Text = FormMDI_Res.Res_AlarmList
        MenuAlarmSetting.Text = FormMDI_Res.Res_AlarmSetting
        MenuAlarmEx.Text = FormMDI_Res.Res_AlarmEx
        MenuAlarm2342.Text = FormMDI_Res.Res_Alarm2342
        MenuAlarmIntAlarm.Text = FormMDI_Res.Res_AlarmIntAlarm
        MenuAlarmDelete.Text = FormMDI_Res.Res_AlarmDelete

        MenuTool.Text = FormMDI_Res.Res_Tool
        MenuToolModeChange.Text = FormMDI_Res.Res_ToolModeChange
        MenuToolModeSetting.Text = FormMDI_Res.Res_ToolModeSetting
        MenuToolClient.Text = FormMDI_Res.Res_ToolClient
        MenuToolClientServerSetting.Text = FormMDI_Res.Res_ToolClientServerSetting
        MenuToolClientGetServerSetting.Text = FormMDI_Res.Res_ToolClientGetServerSetting
        MenuToolModbusOption.Text = FormMDI_Res.Res_ToolModbusOption
        MenuToolModbusAddressmap.Text = FormMDI_Res.Res_ToolModbusAddressmap

        MenuHelp.Text = FormMDI_Res.Res_Help
        MenuHelpOpen.Text = FormMDI_Res.Res_HelpOpen
        MenuVersion.Text = FormMDI_Res.Res_Version
        MenuDebugWindow.Text = FormMDI_Res.Res_DebugWindow
        MenuTestTool.Text = FormMDI_Res.Res_TestTool
        MenuVerup.Text = FormMDI_Res.Res_Verup

        BUTTON_MAP.Text = FormMDI_Res.Res_MAP
        BUTTON_LIST.Text = FormMDI_Res.Res_LIST
        BUTTON_CHECK.Text = FormMDI_Res.Res_CHECK
        BUTTON_MON.Text = FormMDI_Res.Res_MON
        BUTTON_MONLIST.Text = FormMDI_Res.Res_MONLIST
        BUTTON_REC.Text = FormMDI_Res.Res_REC1
        BUTTON_COLLECT.Text = FormMDI_Res.Res_COLLECT
        BUTTON_AUTO.Text = FormMDI_Res.Res_AUTO
        BUTTON_WAVE.Text = FormMDI_Res.Res_WAVE
        BUTTON_TOPVIEW.Text = FormMDI_Res.Res_TOPVIEW

        LabelRecord.Text = FormMDI_Res.Res_Record

        MenuToolLogout.Text = FormMDI_Res.Res_Logout
        MenuToolDispLog.Text = FormMDI_Res.Res_DispLog
    End Sub

    ''' <summary>
    ''' A plain data holder linking a communication ID and a module ID to a member index before and
    ''' after a combine. It has settable properties and no validation.
    ''' </summary>
    Public Class ChLayoutCombineInfoClass
        Public Property ComID As Integer
        Public Property ModuleID As Integer
        Public Property OldMemberIndex As Integer
        Public Property NewMemberIndex As Integer
        Public Sub New(ByVal comid As Integer, ByVal modid As Integer, ByVal oldindex As Integer, ByVal newindex As Integer)
            Me.ComID = comid
            Me.ModuleID = modid
            Me.OldMemberIndex = oldindex
            Me.NewMemberIndex = newindex
        End Sub
    End Class

End Class
