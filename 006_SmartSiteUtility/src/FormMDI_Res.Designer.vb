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
        '''  Looks up a localized string similar to File Already Exist {0}.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileAlreadyExist() As String
            Get
                Return ResourceManager.GetString("Res_FileAlreadyExist", resourceCulture)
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
        '''  Looks up a localized string similar to File Rename1.
        '''</summary>
        Friend Shared ReadOnly Property Res_FileRename1() As String
            Get
                Return ResourceManager.GetString("Res_FileRename1", resourceCulture)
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
        '''  Looks up a localized string similar to Logging Schedule Running.
        '''</summary>
        Friend Shared ReadOnly Property Res_LoggingSchedule_Running() As String
            Get
                Return ResourceManager.GetString("Res_LoggingSchedule_Running", resourceCulture)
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
        '''  Looks up a localized string similar to QLogout.
        '''</summary>
        Friend Shared ReadOnly Property Res_QLogout() As String
            Get
                Return ResourceManager.GetString("Res_QLogout", resourceCulture)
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
        '''  Looks up a localized string similar to Stopped Logging Storage Short.
        '''</summary>
        Friend Shared ReadOnly Property Res_StoppedLoggingStorageShort() As String
            Get
                Return ResourceManager.GetString("Res_StoppedLoggingStorageShort", resourceCulture)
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

    End Class
End Namespace
