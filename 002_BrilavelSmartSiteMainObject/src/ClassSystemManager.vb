Imports System.IO
Imports HiLib = Brilavel.SmartSite.Lib

''' <summary>
''' システム管理: one module list (its folder Settings\&lt;list&gt;\ beside the application), its
''' module tree, alarm and record managers, the channel counts of its modules and the monitor state.
''' </summary>
Public Class ClassSystemManager

    Public Const SETTINGS_FOLDER As String = "Settings"

    ''' <summary>
    ''' モニター設定
    ''' </summary>
    <Serializable()>
    Public Class ClassMonitorSetting
        Public AutoStart As Boolean
    End Class

    Public Delegate Sub ShutDownFuncDelegate()
    Public Delegate Sub RefresherDelegate()

    Public Event ComCheckCompleted(ByVal sender As ClassSystemManager)
    Public Event MonitorStarted(ByVal sender As ClassSystemManager)
    Public Event MonitorStopped(ByVal sender As ClassSystemManager)
    Public Event AlarmModeChanged(ByVal sender As ClassSystemManager)
    Public Event MapEditClosing As FormClosingEventHandler
    Public Event MapEditClosed As FormClosedEventHandler
    Public Event MapEditDisposed As EventHandler

    Private ConfigName As String
    Private OwnerForm As Form
    Private ModuleManager As ClassModuleManager
    Private AlarmManager As ClassAlarmManager
    Private RecordManager As ClassRecordManager
    Private ChCount As New Dictionary(Of Integer, Integer)
    Private m_IntAlarmWatchMode As Boolean
    Private fBackGroundFunction As Boolean = True
    Private Refresher As RefresherDelegate
    Private PendingShutDown As ShutDownFuncDelegate
    Private DispObjects As New Dictionary(Of Integer, SysDefine.IDispObject)
    Private MonitorForms As New List(Of UserControl)

    Public _IsMonitoring As Boolean
    Public InMapEditor As Boolean
    Public LayoutOwnerControl As Control
    Public LayoutPictureBox As PictureBox
    Public MonitorSetting As New ClassMonitorSetting
    ''' <summary>
    ''' What the monitor was started with (the monitor command's parameters) and its interval.
    ''' </summary>
    Public MonitorParam As Dictionary(Of String, Object)
    Public IntervalMs As Integer
    Public UseLanWan As Boolean
    Public WanMode As Boolean

    ''' <summary>
    ''' With fOpen the module list is read at once; otherwise Open reads it.
    ''' </summary>
    Public Sub New(ByVal ConfigName As String, Optional ByVal fOpen As Boolean = False, Optional ByVal Owner As Form = Nothing)
        Me.ConfigName = ConfigName
        OwnerForm = Owner
        ModuleAppSetting.SysManNewCount += 1
        ModuleManager = New ClassModuleManager(Me)
        AlarmManager = New ClassAlarmManager(Me)
        RecordManager = New ClassRecordManager(Me)
        If fOpen Then Open()
    End Sub

#Region "モジュールリスト"
    Public Shared Function GetSettingsRoot() As String
        Return Path.Combine(HiLib.ModuleSystem.AppPathYen, SETTINGS_FOLDER)
    End Function

    Public Function GetConfigurationName() As String
        Return ConfigName
    End Function

    ''' <summary>
    ''' The list's folder, without a trailing separator.
    ''' </summary>
    Public Function GetConfigurationPath() As String
        Return Path.Combine(GetSettingsRoot(), ConfigName)
    End Function

    Private Function SubPath(ByVal Name As String, ByVal fYen As Boolean) As String
        Dim p As String = Path.Combine(GetConfigurationPath(), Name)
        Directory.CreateDirectory(p)
        Return If(fYen, p & Path.DirectorySeparatorChar, p)
    End Function

    Public Function GetLayoutSettingPath(ByVal fYen As Boolean) As String
        Return SubPath("Layout", fYen)
    End Function

    Public Function GetAlarmSettingsPath(ByVal fYen As Boolean) As String
        Return SubPath("Alarm", fYen)
    End Function

    ''' <summary>
    ''' Where the map editor keeps the list's instruments and selected channels.
    ''' </summary>
    Public Function GetModelChSettingsPath(ByVal fYen As Boolean) As String
        Return SubPath("ModelCh", fYen)
    End Function

    Public Function GetAlarmLogPath(ByVal fYen As Boolean) As String
        Return SubPath("AlarmLog", fYen)
    End Function

    ''' <summary>
    ''' Reads (again) the module list from its folder.
    ''' </summary>
    Public Sub Open()
        ModuleManager.Close()
        Directory.CreateDirectory(GetConfigurationPath())
        ModuleManager.Load()
        AlarmManager.Attach()
    End Sub

    ''' <summary>
    ''' Saves the module list and its modules' settings.
    ''' </summary>
    Public Function SaveSetting() As Boolean
        Return ModuleManager.Save()
    End Function

    ''' <summary>
    ''' Stops the alarm watch; the modules stay (the map editor updates them), and Open reads them again.
    ''' </summary>
    Public Sub Close()
        AlarmManager.Detach()
    End Sub

    Public Sub ShutDown()
        If IsMonitoring Then StopMonitor()
        SaveSetting()
        Close()
        ModuleAppSetting.SysManFinalizeCount += 1
    End Sub

    ''' <summary>
    ''' Runs the function at once when nothing runs in the background, otherwise as soon as the
    ''' background work is allowed again.
    ''' </summary>
    Public Sub ReserveShutDown(ByVal Func As ShutDownFuncDelegate)
        If fBackGroundFunction Then
            Func()
        Else
            PendingShutDown = Func
        End If
    End Sub

    Public Shared Function GetConfigurationList() As String()
        If Not Directory.Exists(GetSettingsRoot()) Then Return New String() {}
        Return Directory.GetDirectories(GetSettingsRoot()).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n).ToArray()
    End Function

    ''' <summary>
    ''' Copies a list's folder; with fOverWrite an existing target is replaced.
    ''' </summary>
    Public Shared Function CopyList(ByVal Source As String, ByVal Target As String, ByVal fOverWrite As Boolean) As Boolean
        Try
            If Not Directory.Exists(Source) Then Return False
            If Directory.Exists(Target) Then
                If Not fOverWrite Then Return False
                Directory.Delete(Target, True)
            End If
            Directory.CreateDirectory(Target)
            For Each d As String In Directory.GetDirectories(Source, "*", SearchOption.AllDirectories)
                Directory.CreateDirectory(d.Replace(Source, Target))
            Next
            For Each f As String In Directory.GetFiles(Source, "*", SearchOption.AllDirectories)
                File.Copy(f, f.Replace(Source, Target), True)
            Next
            Return True
        Catch ex As Exception
            HiLib.ModuleSystem.LogException(ex.Message)
            Return False
        End Try
    End Function

    Public Function CopyConfiguration(ByVal Source As String, ByVal Target As String, ByVal fOverWrite As Boolean) As Boolean
        If Source = ConfigName Then SaveSetting()
        Return CopyList(Path.Combine(GetSettingsRoot(), Source), Path.Combine(GetSettingsRoot(), Target), fOverWrite)
    End Function

    ''' <summary>
    ''' Renames the open list's folder.
    ''' </summary>
    Public Function RenameConfiguration(ByVal NewName As String, ByVal fOverWrite As Boolean) As Boolean
        SaveSetting()
        If Not CopyList(GetConfigurationPath(), Path.Combine(GetSettingsRoot(), NewName), fOverWrite) Then Return False
        Try
            Directory.Delete(GetConfigurationPath(), True)
        Catch ex As Exception
            HiLib.ModuleSystem.LogException(ex.Message)
        End Try
        ConfigName = NewName
        Return True
    End Function

    Public Function RemoveConfiguration(ByVal Name As String, ByVal fRecursive As Boolean) As Boolean
        Try
            Directory.Delete(Path.Combine(GetSettingsRoot(), Name), fRecursive)
            Return True
        Catch ex As Exception
            HiLib.ModuleSystem.LogException(ex.Message)
            Return False
        End Try
    End Function
#End Region

#Region "モジュール"
    ''' <summary>
    ''' The main window the list was opened for.
    ''' </summary>
    Public Function GetMainForm() As Form
        Return OwnerForm
    End Function

    ''' <summary>
    ''' The Modbus server function of the Modbus option (ModbusServer.exe); this build holds none,
    ''' so there is none to hand over.
    ''' </summary>
    Public Function GetFuncModbusServer() As Object
        Return Nothing
    End Function

    Public ReadOnly Property GetModuleManager() As ClassModuleManager
        Get
            Return ModuleManager
        End Get
    End Property

    Public Function GetAlarmManager() As ClassAlarmManager
        Return AlarmManager
    End Function

    Public Function GetRecordManager() As ClassRecordManager
        Return RecordManager
    End Function

    Public Function GetAllComModule() As ClassComModule()
        Return ModuleManager.GetAllComModule()
    End Function

    Public Function GetComModule(ByVal ComID As Integer) As ClassComModule
        Return ModuleManager.GetComModule(ComID)
    End Function

    Public Function GetAllMeasModule() As ClassMeasModule()
        Return ModuleManager.GetAllMeasModule()
    End Function

    Public Function GetMeasModule(ByVal ComID As Integer, ByVal ModuleID As Integer) As ClassMeasModule
        Return ModuleManager.GetMeasModule(ComID, ModuleID)
    End Function

    Public Function GetAllMeasMember() As ClassMeasMember()
        Return GetAllMeasModule().SelectMany(Function(m) m.MeasMember).ToArray()
    End Function

    ''' <summary>
    ''' The member a stored key names (Nothing when the module or the index is gone, or the
    ''' module's type differs).
    ''' </summary>
    Public Function GetMeasMember(ByVal key As SysDefine.MeasMemberSaveLoad) As ClassMeasMember
        Dim m As ClassMeasModule = GetMeasModule_Monitor(key)
        If m Is Nothing Then Return Nothing
        Return m.GetMeasMember(key.MemberIndex)
    End Function

    ''' <summary>
    ''' The module a stored monitor key names, when its type still matches.
    ''' </summary>
    Public Function GetMeasModule_Monitor(ByVal key As SysDefine.MeasMemberSaveLoad) As ClassMeasModule
        Dim m As ClassMeasModule = GetMeasModule(key.ComID, key.ModuleID)
        If m Is Nothing OrElse m.ModuleType <> key.ModuleType Then Return Nothing
        Return m
    End Function

    ''' <summary>
    ''' No display objects are registered in a module list, so every ID gives Nothing.
    ''' </summary>
    Public Function GetDispObject(ByVal ObjectID As Integer) As SysDefine.IDispObject
        Dim o As SysDefine.IDispObject = Nothing
        DispObjects.TryGetValue(ObjectID, o)
        Return o
    End Function

    ''' <summary>
    ''' The monitor windows open on the layout.
    ''' </summary>
    Public Function GetAllMonitorFormList() As List(Of UserControl)
        Return New List(Of UserControl)(MonitorForms)
    End Function

    ''' <summary>
    ''' Puts a module's monitor window on the layout and keeps it until it is disposed.
    ''' </summary>
    Friend Sub AddMonitorForm(ByVal w As UserControl)
        MonitorForms.Add(w)
        AddHandler w.Disposed, Sub(sender, e) MonitorForms.Remove(DirectCast(sender, UserControl))
        If LayoutOwnerControl IsNot Nothing Then
            LayoutOwnerControl.Controls.Add(w)
        End If
    End Sub

    ''' <summary>
    ''' The object a stored key names: the member, the module (MemberIndex -1) or the com module.
    ''' </summary>
    Public Function GetSaveLoadObject(ByVal key As SysDefine.MeasMemberSaveLoad) As SysDefine.ISaveLoadObject
        If SysDefine.IsModuleTypeCom(key.ModuleType) Then Return GetComModule(key.ComID)
        Dim m As ClassMeasModule = GetMeasModule(key.ComID, key.ModuleID)
        If m Is Nothing OrElse m.ModuleType <> key.ModuleType Then Return Nothing
        If key.MemberIndex < 0 Then Return m
        Return m.GetMeasMember(key.MemberIndex)
    End Function
#End Region

#Region "チャンネル数"
    Private Shared Function ChKey(ByVal ComID As Integer, ByVal ModuleID As Integer) As Integer
        Return (ComID << 16) Or (ModuleID And &HFFFF)
    End Function

    ''' <summary>
    ''' The channel count a module of this ComID and ModuleID is created with (0 when none set).
    ''' </summary>
    Public Function GetChCountModel(ByVal ComID As Integer, ByVal ModuleID As Integer) As Integer
        Dim n As Integer = 0
        ChCount.TryGetValue(ChKey(ComID, ModuleID), n)
        Return n
    End Function

    Public Sub SetChCountModel(ByVal ComID As Integer, ByVal ModuleID As Integer, ByVal Count As Integer)
        ChCount(ChKey(ComID, ModuleID)) = Count
    End Sub

    Public Sub DeleteChCountModel(ByVal ComID As Integer, ByVal ModuleID As Integer)
        ChCount.Remove(ChKey(ComID, ModuleID))
    End Sub

    Public Sub AllDeleteChCountModel()
        ChCount.Clear()
    End Sub
#End Region

#Region "新規モジュールのチャンネル情報"
    Private NewModel As String = ""
    Private NewSerial As String = ""
    Private NewIds As New List(Of String)
    Private NewNames As New List(Of String)
    Private NewUnits As New List(Of String)
    Private NewAlarms As New List(Of Object)
    Private OldUnits As New Dictionary(Of String, String)

    ''' <summary>
    ''' The channels the next module created takes: its model and serial, the channel IDs, names
    ''' and units (a unit not read from the instrument falls back to OldUnit of the channel ID), and
    ''' the alarm limits as {low, high} (Nothing: no alarms).
    ''' </summary>
    Public Sub SetModuleChannel(ByVal OldUnit As Dictionary(Of String, String), ByVal Model As String, ByVal Serial As String, ByVal Ids As List(Of String), ByVal Names As List(Of String), ByVal Units As List(Of String), ByVal Alarms As List(Of Object))
        OldUnits = If(OldUnit, New Dictionary(Of String, String))
        NewModel = If(Model, "")
        NewSerial = If(Serial, "")
        NewIds = If(Ids, New List(Of String))
        NewNames = If(Names, New List(Of String))
        NewUnits = If(Units, New List(Of String))
        NewAlarms = If(Alarms, New List(Of Object))
    End Sub

    Public Function GetDefaultModel() As String
        Return NewModel
    End Function

    Public Function GetDefaultSerial() As String
        Return NewSerial
    End Function

    Public Function GetDefaultModuleComment() As String
        Return NewModel & "#" & NewSerial
    End Function

    Public Function GetDefaultChId(ByVal Index As Integer) As String
        If Index < NewIds.Count Then Return NewIds(Index)
        Return "CH" & (Index + 1).ToString
    End Function

    Public Function GetDefaultChComment(ByVal Index As Integer) As String
        If Index < NewNames.Count Then Return NewNames(Index)
        Return GetDefaultChId(Index)
    End Function

    Public Function GetDefaultUnit(ByVal Index As Integer) As String
        Dim u As String = If(Index < NewUnits.Count, NewUnits(Index), "")
        If String.IsNullOrEmpty(u) Then
            Dim old As String = Nothing
            If OldUnits.TryGetValue(GetDefaultChId(Index), old) Then u = old
        End If
        Return If(u, "")
    End Function

    ''' <summary>
    ''' True with the limits when the channel has an alarm set; an unset side stays at
    ''' Single.MinValue / Single.MaxValue.
    ''' </summary>
    Public Function GetAlarmLowHigh(ByVal Index As Integer, ByRef Lo As Single, ByRef Hi As Single) As Boolean
        Lo = Single.MinValue
        Hi = Single.MaxValue
        If Index >= NewAlarms.Count OrElse NewAlarms(Index) Is Nothing Then Return False
        Dim a As Object() = TryCast(NewAlarms(Index), Object())
        If a Is Nothing OrElse a.Length < 2 Then Return False
        Dim fSet As Boolean = False
        If a(0) IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(a(0).ToString) Then
            Lo = CSng(Convert.ToDouble(a(0), Globalization.CultureInfo.InvariantCulture))
            fSet = True
        End If
        If a(1) IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(a(1).ToString) Then
            Hi = CSng(Convert.ToDouble(a(1), Globalization.CultureInfo.InvariantCulture))
            fSet = True
        End If
        Return fSet
    End Function
#End Region

#Region "モニター・アラーム"
    Public Property IsIntAlarmWatchMode As Boolean
        Get
            Return m_IntAlarmWatchMode
        End Get
        Set(value As Boolean)
            If m_IntAlarmWatchMode <> value Then
                m_IntAlarmWatchMode = value
                RaiseEvent AlarmModeChanged(Me)
            End If
        End Set
    End Property

    Public ReadOnly Property IsMonitoring As Boolean
        Get
            Return _IsMonitoring
        End Get
    End Property

    Public ReadOnly Property IsRecording As Boolean
        Get
            Return GetAllMeasModule().Any(Function(m) m.IsRecording)
        End Get
    End Property

    Public Function IsDataCollecting() As Boolean
        Return RecordManager.IsCollecting
    End Function

    ''' <summary>
    ''' Starts monitoring: the members' alarm judgement starts afresh. The values arrive through
    ''' ClassComModule.MonitorSetValue.
    ''' </summary>
    Public Sub StartMonitor(ByVal IntervalMs As Integer, ByVal Param As Dictionary(Of String, Object))
        Me.IntervalMs = IntervalMs
        MonitorParam = Param
        For Each m As ClassMeasModule In GetAllMeasModule()
            For Each mm As ClassMeasMember In m.MeasMember
                mm.InitAlarm()
            Next
        Next
        _IsMonitoring = True
        RaiseEvent MonitorStarted(Me)
    End Sub

    Public Sub StopMonitor()
        _IsMonitoring = False
        RaiseEvent MonitorStopped(Me)
    End Sub

    ''' <summary>
    ''' Computes every calculation module from the members' present values.
    ''' </summary>
    Public Sub CalcVirtualModules()
        Dim calcs As List(Of ClassVirtualCalcModule) = GetAllMeasModule().OfType(Of ClassVirtualCalcModule)().ToList()
        If calcs.Count = 0 Then Return
        Dim values As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        For Each m As ClassMeasModule In GetAllMeasModule()
            If TypeOf m Is ClassVirtualCalcModule Then Continue For
            For Each mm As ClassMeasMember In m.MeasMember
                If mm.IsMeasValueValid() Then values(mm.IDString) = mm.MeasValue
            Next
        Next
        For Each c As ClassVirtualCalcModule In calcs
            c.Calculate(values, IsIntAlarmWatchMode)
        Next
    End Sub

    ''' <summary>
    ''' False while a function (a dialog, a collection) runs in the foreground; a shut-down
    ''' reserved meanwhile runs when it is set back to True.
    ''' </summary>
    Public Sub SetBackGroundFunction(ByVal fEnabled As Boolean)
        fBackGroundFunction = fEnabled
        If fEnabled AndAlso PendingShutDown IsNot Nothing Then
            Dim f As ShutDownFuncDelegate = PendingShutDown
            PendingShutDown = Nothing
            f()
        End If
    End Sub

    ''' <summary>
    ''' True while a function has stopped the background work (SetBackGroundFunction(False)).
    ''' </summary>
    Public Function IsExecFunction() As Boolean
        Return Not fBackGroundFunction
    End Function

    Public Sub EntryRefresher(ByVal Func As RefresherDelegate)
        Refresher = Func
    End Sub

    Public Sub Refresh()
        If Refresher IsNot Nothing Then Refresher()
    End Sub

    Public Sub RaiseComCheckCompleted()
        RaiseEvent ComCheckCompleted(Me)
    End Sub

    Public Sub MapEdit_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        RaiseEvent MapEditClosing(sender, e)
    End Sub

    Public Sub MapEdit_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        RaiseEvent MapEditClosed(sender, e)
    End Sub

    Public Sub MapEdit_Disposed(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent MapEditDisposed(sender, e)
    End Sub
#End Region

End Class
