Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Class FormMDI_Res

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SmartSiteUtility.FormMDI_Res", GetType(FormMDI_Res).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 2354 Read CFRecord Data.
        '''</summary>
        Friend Shared ReadOnly Property Res_2354ReadCFRecordData() As String
            Get
                Return ResourceManager.GetString("Res_2354ReadCFRecordData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 2354 Write Config.
        '''</summary>
        Friend Shared ReadOnly Property Res_2354WriteConfig() As String
            Get
                Return ResourceManager.GetString("Res_2354WriteConfig", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to AUTO.
        '''</summary>
        Friend Shared ReadOnly Property Res_AUTO() As String
            Get
                Return ResourceManager.GetString("Res_AUTO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm.
        '''</summary>
        Friend Shared ReadOnly Property Res_Alarm() As String
            Get
                Return ResourceManager.GetString("Res_Alarm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm2342.
        '''</summary>
        Friend Shared ReadOnly Property Res_Alarm2342() As String
            Get
                Return ResourceManager.GetString("Res_Alarm2342", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm Delete.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmDelete() As String
            Get
                Return ResourceManager.GetString("Res_AlarmDelete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm Ex.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmEx() As String
            Get
                Return ResourceManager.GetString("Res_AlarmEx", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm Int Alarm.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmIntAlarm() As String
            Get
                Return ResourceManager.GetString("Res_AlarmIntAlarm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm List.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmList() As String
            Get
                Return ResourceManager.GetString("Res_AlarmList", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm Setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmSetting() As String
            Get
                Return ResourceManager.GetString("Res_AlarmSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm Watch Start2.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmWatchStart2() As String
            Get
                Return ResourceManager.GetString("Res_AlarmWatchStart2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarm Watch Stop.
        '''</summary>
        Friend Shared ReadOnly Property Res_AlarmWatchStop() As String
            Get
                Return ResourceManager.GetString("Res_AlarmWatchStop", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ask Auto Collect Off.
        '''</summary>
        Friend Shared ReadOnly Property Res_AskAutoCollectOff() As String
            Get
                Return ResourceManager.GetString("Res_AskAutoCollectOff", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Block Collect1.
        '''</summary>
        Friend Shared ReadOnly Property Res_BlockCollect1() As String
            Get
                Return ResourceManager.GetString("Res_BlockCollect1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Block Collect2.
        '''</summary>
        Friend Shared ReadOnly Property Res_BlockCollect2() As String
            Get
                Return ResourceManager.GetString("Res_BlockCollect2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Block Collect3.
        '''</summary>
        Friend Shared ReadOnly Property Res_BlockCollect3() As String
            Get
                Return ResourceManager.GetString("Res_BlockCollect3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Block Collect4.
        '''</summary>
        Friend Shared ReadOnly Property Res_BlockCollect4() As String
            Get
                Return ResourceManager.GetString("Res_BlockCollect4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Block Collect5.
        '''</summary>
        Friend Shared ReadOnly Property Res_BlockCollect5() As String
            Get
                Return ResourceManager.GetString("Res_BlockCollect5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to CHECK.
        '''</summary>
        Friend Shared ReadOnly Property Res_CHECK() As String
            Get
                Return ResourceManager.GetString("Res_CHECK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to COLLECT.
        '''</summary>
        Friend Shared ReadOnly Property Res_COLLECT() As String
            Get
                Return ResourceManager.GetString("Res_COLLECT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Close Monitor List Before Monitor.
        '''</summary>
        Friend Shared ReadOnly Property Res_CloseMonitorListBeforeMonitor() As String
            Get
                Return ResourceManager.GetString("Res_CloseMonitorListBeforeMonitor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy From Mod List Name.
        '''</summary>
        Friend Shared ReadOnly Property Res_CopyFromModListName() As String
            Get
                Return ResourceManager.GetString("Res_CopyFromModListName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Copy List Attention.
        '''</summary>
        Friend Shared ReadOnly Property Res_CopyListAttention() As String
            Get
                Return ResourceManager.GetString("Res_CopyListAttention", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cur Mod List Name.
        '''</summary>
        Friend Shared ReadOnly Property Res_CurModListName() As String
            Get
                Return ResourceManager.GetString("Res_CurModListName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dashboard.
        '''</summary>
        Friend Shared ReadOnly Property Res_Dashboard() As String
            Get
                Return ResourceManager.GetString("Res_Dashboard", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Debug Window.
        '''</summary>
        Friend Shared ReadOnly Property Res_DebugWindow() As String
            Get
                Return ResourceManager.GetString("Res_DebugWindow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demo Start.
        '''</summary>
        Friend Shared ReadOnly Property Res_DemoStart() As String
            Get
                Return ResourceManager.GetString("Res_DemoStart", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demo Stop.
        '''</summary>
        Friend Shared ReadOnly Property Res_DemoStop() As String
            Get
                Return ResourceManager.GetString("Res_DemoStop", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Disp Log.
        '''</summary>
        Friend Shared ReadOnly Property Res_DispLog() As String
            Get
                Return ResourceManager.GetString("Res_DispLog", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to End {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_End() As String
            Get
                Return ResourceManager.GetString("Res_End", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to End Confirm {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_EndConfirm() As String
            Get
                Return ResourceManager.GetString("Res_EndConfirm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to End Confirm1 {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_EndConfirm1() As String
            Get
                Return ResourceManager.GetString("Res_EndConfirm1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Exec Function1.
        '''</summary>
        Friend Shared ReadOnly Property Res_ExecFunction1() As String
            Get
                Return ResourceManager.GetString("Res_ExecFunction1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File.
        '''</summary>
        Friend Shared ReadOnly Property Res_File() As String
            Get
                Return ResourceManager.GetString("Res_File", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File All View.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileAllView() As String
            Get
                Return ResourceManager.GetString("Res_FileAllView", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Already Exist {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileAlreadyExist() As String
            Get
                Return ResourceManager.GetString("Res_FileAlreadyExist", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Change.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileChange() As String
            Get
                Return ResourceManager.GetString("Res_FileChange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Combine.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileCombine() As String
            Get
                Return ResourceManager.GetString("Res_FileCombine", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Copy.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileCopy() As String
            Get
                Return ResourceManager.GetString("Res_FileCopy", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Delete.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileDelete() As String
            Get
                Return ResourceManager.GetString("Res_FileDelete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Delete List {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileDeleteList() As String
            Get
                Return ResourceManager.GetString("Res_FileDeleteList", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Detail.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileDetail() As String
            Get
                Return ResourceManager.GetString("Res_FileDetail", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Edit.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileEdit() As String
            Get
                Return ResourceManager.GetString("Res_FileEdit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Exit.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileExit() As String
            Get
                Return ResourceManager.GetString("Res_FileExit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Export.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileExport() As String
            Get
                Return ResourceManager.GetString("Res_FileExport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Export Main.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileExportMain() As String
            Get
                Return ResourceManager.GetString("Res_FileExportMain", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File List Show.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileListShow() As String
            Get
                Return ResourceManager.GetString("Res_FileListShow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Map.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileMap() As String
            Get
                Return ResourceManager.GetString("Res_FileMap", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to New....
        '''</summary>
        Friend Shared ReadOnly Property Res_FileNew() As String
            Get
                Return ResourceManager.GetString("Res_FileNew", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rename....
        '''</summary>
        Friend Shared ReadOnly Property Res_FileRename() As String
            Get
                Return ResourceManager.GetString("Res_FileRename", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Rename1.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileRename1() As String
            Get
                Return ResourceManager.GetString("Res_FileRename1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Round Collect.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileRoundCollect() As String
            Get
                Return ResourceManager.GetString("Res_FileRoundCollect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Select.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileSelect() As String
            Get
                Return ResourceManager.GetString("Res_FileSelect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Finishto Demo Mode.
        '''</summary>
        Friend Shared ReadOnly Property Res_FinishtoDemoMode() As String
            Get
                Return ResourceManager.GetString("Res_FinishtoDemoMode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Help.
        '''</summary>
        Friend Shared ReadOnly Property Res_Help() As String
            Get
                Return ResourceManager.GetString("Res_Help", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Help Open.
        '''</summary>
        Friend Shared ReadOnly Property Res_HelpOpen() As String
            Get
                Return ResourceManager.GetString("Res_HelpOpen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Help Open Error1 {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_HelpOpenError1() As String
            Get
                Return ResourceManager.GetString("Res_HelpOpenError1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Help Open Error2.
        '''</summary>
        Friend Shared ReadOnly Property Res_HelpOpenError2() As String
            Get
                Return ResourceManager.GetString("Res_HelpOpenError2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Input File New.
        '''</summary>
        Friend Shared ReadOnly Property Res_InputFileNew() As String
            Get
                Return ResourceManager.GetString("Res_InputFileNew", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to LAN.
        '''</summary>
        Friend Shared ReadOnly Property Res_LAN() As String
            Get
                Return ResourceManager.GetString("Res_LAN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to LIST.
        '''</summary>
        Friend Shared ReadOnly Property Res_LIST() As String
            Get
                Return ResourceManager.GetString("Res_LIST", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to List Back Up.
        '''</summary>
        Friend Shared ReadOnly Property Res_ListBackUp() As String
            Get
                Return ResourceManager.GetString("Res_ListBackUp", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to List Restore.
        '''</summary>
        Friend Shared ReadOnly Property Res_ListRestore() As String
            Get
                Return ResourceManager.GetString("Res_ListRestore", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Logging Schedule Running.
        '''</summary>
        Friend Shared ReadOnly Property Res_LoggingSchedule_Running() As String
            Get
                Return ResourceManager.GetString("Res_LoggingSchedule_Running", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Logout.
        '''</summary>
        Friend Shared ReadOnly Property Res_Logout() As String
            Get
                Return ResourceManager.GetString("Res_Logout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MAP.
        '''</summary>
        Friend Shared ReadOnly Property Res_MAP() As String
            Get
                Return ResourceManager.GetString("Res_MAP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MON.
        '''</summary>
        Friend Shared ReadOnly Property Res_MON() As String
            Get
                Return ResourceManager.GetString("Res_MON", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MONLIST.
        '''</summary>
        Friend Shared ReadOnly Property Res_MONLIST() As String
            Get
                Return ResourceManager.GetString("Res_MONLIST", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change to Operation Mode.
        '''</summary>
        Friend Shared ReadOnly Property Res_ModeChange1() As String
            Get
                Return ResourceManager.GetString("Res_ModeChange1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Change to Management Mode.
        '''</summary>
        Friend Shared ReadOnly Property Res_ModeChange2() As String
            Get
                Return ResourceManager.GetString("Res_ModeChange2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Monitor.
        '''</summary>
        Friend Shared ReadOnly Property Res_Monitor() As String
            Get
                Return ResourceManager.GetString("Res_Monitor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Monitor Setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_MonitorSetting() As String
            Get
                Return ResourceManager.GetString("Res_MonitorSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Monitor Start.
        '''</summary>
        Friend Shared ReadOnly Property Res_MonitorStart() As String
            Get
                Return ResourceManager.GetString("Res_MonitorStart", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Monitor Stop.
        '''</summary>
        Friend Shared ReadOnly Property Res_MonitorStop() As String
            Get
                Return ResourceManager.GetString("Res_MonitorStop", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Next Collect.
        '''</summary>
        Friend Shared ReadOnly Property Res_NextCollect() As String
            Get
                Return ResourceManager.GetString("Res_NextCollect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to QLogout.
        '''</summary>
        Friend Shared ReadOnly Property Res_QLogout() As String
            Get
                Return ResourceManager.GetString("Res_QLogout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to REC1.
        '''</summary>
        Friend Shared ReadOnly Property Res_REC1() As String
            Get
                Return ResourceManager.GetString("Res_REC1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rec.
        '''</summary>
        Friend Shared ReadOnly Property Res_Rec() As String
            Get
                Return ResourceManager.GetString("Res_Rec", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rec Collect.
        '''</summary>
        Friend Shared ReadOnly Property Res_RecCollect() As String
            Get
                Return ResourceManager.GetString("Res_RecCollect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rec Collect Block.
        '''</summary>
        Friend Shared ReadOnly Property Res_RecCollectBlock() As String
            Get
                Return ResourceManager.GetString("Res_RecCollectBlock", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rec Collect Setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_RecCollectSetting() As String
            Get
                Return ResourceManager.GetString("Res_RecCollectSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rec Start Stop.
        '''</summary>
        Friend Shared ReadOnly Property Res_RecStartStop() As String
            Get
                Return ResourceManager.GetString("Res_RecStartStop", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rec Time Adjust.
        '''</summary>
        Friend Shared ReadOnly Property Res_RecTimeAdjust() As String
            Get
                Return ResourceManager.GetString("Res_RecTimeAdjust", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rec Viewer.
        '''</summary>
        Friend Shared ReadOnly Property Res_RecViewer() As String
            Get
                Return ResourceManager.GetString("Res_RecViewer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Record.
        '''</summary>
        Friend Shared ReadOnly Property Res_Record() As String
            Get
                Return ResourceManager.GetString("Res_Record", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reduce Meas Items Instruction With Count {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_ReduceMeasItemsInstructionWithCount() As String
            Get
                Return ResourceManager.GetString("Res_ReduceMeasItemsInstructionWithCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reduce Meas Items With Count {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_ReduceMeasItemsWithCount() As String
            Get
                Return ResourceManager.GetString("Res_ReduceMeasItemsWithCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restore NG.
        '''</summary>
        Friend Shared ReadOnly Property Res_RestoreNG() As String
            Get
                Return ResourceManager.GetString("Res_RestoreNG", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restore OK.
        '''</summary>
        Friend Shared ReadOnly Property Res_RestoreOK() As String
            Get
                Return ResourceManager.GetString("Res_RestoreOK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select Item.
        '''</summary>
        Friend Shared ReadOnly Property Res_SelectItem() As String
            Get
                Return ResourceManager.GetString("Res_SelectItem", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Simulation.
        '''</summary>
        Friend Shared ReadOnly Property Res_Simulation() As String
            Get
                Return ResourceManager.GetString("Res_Simulation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stop Record.
        '''</summary>
        Friend Shared ReadOnly Property Res_StopRecord() As String
            Get
                Return ResourceManager.GetString("Res_StopRecord", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Stopped Logging Storage Short.
        '''</summary>
        Friend Shared ReadOnly Property Res_StoppedLoggingStorageShort() As String
            Get
                Return ResourceManager.GetString("Res_StoppedLoggingStorageShort", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Switchto Demo Mode.
        '''</summary>
        Friend Shared ReadOnly Property Res_SwitchtoDemoMode() As String
            Get
                Return ResourceManager.GetString("Res_SwitchtoDemoMode", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to TOPVIEW.
        '''</summary>
        Friend Shared ReadOnly Property Res_TOPVIEW() As String
            Get
                Return ResourceManager.GetString("Res_TOPVIEW", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Test Tool.
        '''</summary>
        Friend Shared ReadOnly Property Res_TestTool() As String
            Get
                Return ResourceManager.GetString("Res_TestTool", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Too Many Meas Items With Count {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_TooManyMeasItemsWithCount() As String
            Get
                Return ResourceManager.GetString("Res_TooManyMeasItemsWithCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool.
        '''</summary>
        Friend Shared ReadOnly Property Res_Tool() As String
            Get
                Return ResourceManager.GetString("Res_Tool", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool Client.
        '''</summary>
        Friend Shared ReadOnly Property Res_ToolClient() As String
            Get
                Return ResourceManager.GetString("Res_ToolClient", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool Client Get Server Setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_ToolClientGetServerSetting() As String
            Get
                Return ResourceManager.GetString("Res_ToolClientGetServerSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool Client Server Setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_ToolClientServerSetting() As String
            Get
                Return ResourceManager.GetString("Res_ToolClientServerSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool Modbus Addressmap.
        '''</summary>
        Friend Shared ReadOnly Property Res_ToolModbusAddressmap() As String
            Get
                Return ResourceManager.GetString("Res_ToolModbusAddressmap", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool Modbus Option.
        '''</summary>
        Friend Shared ReadOnly Property Res_ToolModbusOption() As String
            Get
                Return ResourceManager.GetString("Res_ToolModbusOption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool Mode Change.
        '''</summary>
        Friend Shared ReadOnly Property Res_ToolModeChange() As String
            Get
                Return ResourceManager.GetString("Res_ToolModeChange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tool Mode Setting.
        '''</summary>
        Friend Shared ReadOnly Property Res_ToolModeSetting() As String
            Get
                Return ResourceManager.GetString("Res_ToolModeSetting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Version.
        '''</summary>
        Friend Shared ReadOnly Property Res_Version() As String
            Get
                Return ResourceManager.GetString("Res_Version", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Verup.
        '''</summary>
        Friend Shared ReadOnly Property Res_Verup() As String
            Get
                Return ResourceManager.GetString("Res_Verup", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to WAN.
        '''</summary>
        Friend Shared ReadOnly Property Res_WAN() As String
            Get
                Return ResourceManager.GetString("Res_WAN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to WAVE.
        '''</summary>
        Friend Shared ReadOnly Property Res_WAVE() As String
            Get
                Return ResourceManager.GetString("Res_WAVE", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
