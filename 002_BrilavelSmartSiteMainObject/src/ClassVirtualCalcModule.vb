' Implements a calculation module that derives each channel's value by evaluating a stored RPN
' expression over other members' values in Calculate. Its device-communication overrides do no
' work and report 1, and IsNeedSendSetting is False. The constructor either loads the saved
' StructSaveCALC through the module manager or builds default channel settings. On both paths it
' then sets up the alarm collection state, which is kept in its own XML file. Settings pass in and
' out as clones through GetSetting and SetSetting. SaveFile and LoadFile persist Identity,
' SettingCALC and the member settings together, and recording only toggles the base class
' collection setting.
Imports HiLibRPN = Brilavel.SmartSite.LibRPN
Imports HiLib = Brilavel.SmartSite.Lib
Imports HiLibBridge = Brilavel.SmartSite.LibBridge

Public Class ClassVirtualCalcModule
    Inherits ClassMeasModule

#Region "プロパティ類の初期化"
    ''' <summary>
    ''' This value is handed to SetMeasValueDashboard for every result that Calculate stores.
    ''' </summary>
    Public Overrides ReadOnly Property UnitType() As ClassMeasModule.DefaultUnitType
        Get
            Return DefaultUnitType.ContainsSub
        End Get
    End Property
    ''' <summary>
    ''' Channel count. The setter also writes it to the SystemManager so both copies stay equal.
    ''' </summary>
    Private m_CH_COUNT_CALC As Integer = 1
    Private Property CH_COUNT_CALC() As Integer
        Get
            Return m_CH_COUNT_CALC
        End Get
        Set(ByVal Value As Integer)
            SystemManager.SetChCountModel(ComID, ModuleID, Value)
            m_CH_COUNT_CALC = Value
        End Set
    End Property
    Public Overrides Function GetFullName() As String
        Return SysDefine.GetDefaultModuleName(HiLib.ModuleSystem.ModuleIDVirtualCalc)
    End Function
    Public Overrides Function GetStringID() As String
        Return SysDefine.GetDefaultModuleName(HiLib.ModuleSystem.ModuleIDVirtualCalc)
    End Function
    Private SettingCALC As ModuleCALC.ClassSettingCALC
    ''' <summary>
    ''' Holds InternalID, and the Version and DataEnabled fields touched by CopyPCAlarmToIntAlarm.
    ''' It is saved and loaded as part of StructSaveCALC.
    ''' </summary>
    Private Identity As H2300.ClassModuleIdentity = New H2300.ClassModuleIdentity
    Private CLassRPN As HiLibRPN.RPNCalc = New HiLibRPN.RPNCalc
    Protected Record As H2300.ClassRecord = New H2300.ClassRecord
    Private m_AlarmCollectSetting As Module2300MeasModule.ClassAlarmCollectSetting
    ''' <summary>
    ''' Guards m_AlarmCollectSetting between the AlarmCollectSetting getter and setter.
    ''' </summary>
    Private ReadOnly m_AlarmCollectLock As New Object
#End Region

#Region "アプリケーションレイヤー向けのメソッドなど"
    Public Sub New(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        MyBase.New(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
        ' The saved channel count is read and written back through the setter. This must happen
        ' before CreateMeasMemberSetting sizes the channel array from CH_COUNT_CALC.
        Me.CH_COUNT_CALC = Manager.GetSystemManager.GetChCountModel(ComModule.ComID, ModuleID)
        ' The mask keeps only the high bits of the binary timestamp, and the low bits then receive
        ' the IDs. Example: ComID 2, ModuleID 3 and ModuleType 5 add &H20000 + &H300 + 5 =
        ' &H20305. LoadFile or SetDefaultValue replaces the value afterwards.
        Identity.InternalID = Now().ToBinary And &HFFFFFFFFFF000000L
        Identity.InternalID += (ComModule.ComID << 16) + (ModuleID << 8) + ModuleType
        AddHandler MyManager.InitializeCompleted, New ClassModuleManager.InitializeCompletedEventHandler(AddressOf ModuleManager_InitializeCompleted)
        AddHandler SystemManager.ComCheckCompleted, AddressOf SystemManager_ComCheckCompleted
        ' OrElse short-circuits, so LoadFile is tried only for an existing module whose XML file
        ' exists. A failed load shows its own message and then falls through to the defaults
        ' below.
        If fNewCreate OrElse Not MyManager.IsExistXmlSettingFile(Me) OrElse Not Me.LoadFile() Then
            SettingCALC = New ModuleCALC.ClassSettingCALC
            MeasMemberSetting = CreateMeasMemberSetting()
            ' Also overwrites the InternalID built above with a hash of the default module
            ' comment.
            Me.SetDefaultValue(Manager, ModuleType, ModuleID, ComModule, fNewCreate)
            SetMeasMember(MeasMemberSetting)  '基本クラスの配列変数も初期化しておく
        End If
        ' Alarm collection state is set up on both the loaded and default paths.
        InitAlarmCollect(fNewCreate)
    End Sub
    ''' <summary>
    ''' Detaches the two handlers attached in the constructor. VB matches the newly built delegate
    ''' because it names the same method on the same instance.
    ''' </summary>
    Protected Overrides Sub DisposeFunc()
        RemoveHandler MyManager.InitializeCompleted, New ClassModuleManager.InitializeCompletedEventHandler(AddressOf ModuleManager_InitializeCompleted)
        RemoveHandler SystemManager.ComCheckCompleted, AddressOf SystemManager_ComCheckCompleted
    End Sub
    Protected Overrides Sub RemoveFunc()
        ' The alarm settings file is left alone in the map editor. Delete failures are logged
        ' as errors (MSGLVL_RESULT_ERR) and swallowed, so removal still completes.
        If Not SystemManager.InMapEditor Then
            Try
                System.IO.File.Delete(GetAlarmSettingFileName())
            Catch ex As Exception
                HiLib.ModuleSystem.ClassLog.OutLog(GetAlarmSettingFileName() & ": " & ex.Message, HiLib.ModuleSystem.ClassLog.MSGLVL_RESULT_ERR)
            End Try
        End If
    End Sub
    Public Overrides ReadOnly Property InternalID() As Long
        Get
            Return Identity.InternalID
        End Get
    End Property
    Public NotOverridable Overrides Sub SetInternalID(ByVal id As Long)
        Identity.InternalID = id
    End Sub
    ''' <summary>
    ''' SettingCALC is assigned on both constructor paths, either by LoadFile or by the default
    ''' branch.
    ''' </summary>
    Public Overrides ReadOnly Property ModuleComment() As String
        Get
            Return SettingCALC.Comment
        End Get
    End Property
    Public Overrides ReadOnly Property IsNeedSendSetting() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Always 0 here. The version checks below therefore compare 0 against their thresholds and
    ''' return False for this class.
    ''' </summary>
    Public Overrides ReadOnly Property Version() As Integer
        Get
            Return 0
        End Get
    End Property
    Private Sub SetDefaultValue(ByVal Manager As ClassModuleManager, ByVal ModuleType As Integer, ByVal ModuleID As Integer, ByVal ComModule As ClassComModule, ByVal fNewCreate As Boolean)
        ' String.GetHashCode returns an Integer, which is widened to the Long that InternalID
        ' holds.
        SetInternalID(GetSystemManager.GetDefaultModuleComment.GetHashCode)
        For iCH As Integer = 0 To MeasMemberSetting.Length - 1
            MeasMemberSetting(iCH).Comment = GetSystemManager.GetDefaultChComment(iCH)
            MeasMemberSetting(iCH).Name = GetSystemManager.GetDefaultChId(iCH)
            'デフォルトの単位などをセットする
            MeasMemberSetting(iCH).Disp.DgtCustomized = False
            MeasMemberSetting(iCH).Disp.IsDgtModeCustom = False
            MeasMemberSetting(iCH).Disp.UnitWithoutExp = GetSystemManager.GetDefaultUnit(iCH)
            MeasMemberSetting(iCH).Disp.DefUnitWithoutExp = GetSystemManager.GetDefaultUnit(iCH)
            MeasMemberSetting(iCH).Disp.DgtNum = 1
            MeasMemberSetting(iCH).Disp.DefDgtNum = 1
            MeasMemberSetting(iCH).Disp.DgtExpIndex = HiLib.ModuleValue.ToExpIndex(0)
            MeasMemberSetting(iCH).Disp.DefDgtExpIndex = HiLib.ModuleValue.ToExpIndex(0)
            ' GetAlarmLowHigh fills LoValue and HiValue through its ByRef arguments, and its
            ' return value decides whether the channel alarm is enabled.
            MeasMemberSetting(iCH).Alarm.Enabled = GetSystemManager.GetAlarmLowHigh(iCH, MeasMemberSetting(iCH).Alarm.LoValue, MeasMemberSetting(iCH).Alarm.HiValue)
        Next
    End Sub

    Private Sub ModuleManager_InitializeCompleted(ByVal sender As ClassModuleManager)
    End Sub
    Private Sub SystemManager_ComCheckCompleted(ByVal sender As ClassSystemManager)
    End Sub
    ''' <summary>
    ''' Returns False and shows an error whenever there is no data, the cast fails, or SettingCALC
    ''' or the member array is missing. On False the constructor rebuilds defaults.
    ''' </summary>
    Public Overrides Function LoadFile() As Boolean
        Dim data As Object = MyManager.DeserializeSetting(Me, GetType(ModuleCALC.StructSaveCALC))
        If data IsNot Nothing Then
            Try
                Dim obj As ModuleCALC.StructSaveCALC = DirectCast(data, ModuleCALC.StructSaveCALC)
                Identity = obj.Identity
                SettingCALC = obj.SettingCALC
                MeasMemberSetting = obj.MemberSetting
                If SettingCALC Is Nothing OrElse MeasMemberSetting Is Nothing Then
                    ' Example: Parent.ID 1 and ID 2 format as "01" and "-02" in the message.
                    MessageBox.Show(String.Format(My.Resources.Res_ClassVirtualCalcModule.Res_LoadFileError, Me.Parent.ID.ToString("00"), Me.ID.ToString("-00")))
                    Return False
                End If
                ' Pushes the loaded settings into the base class member array that Calculate and
                ' recording use.
                SetMeasMember(MeasMemberSetting)
                Return True
            Catch
                MessageBox.Show(String.Format(My.Resources.Res_ClassVirtualCalcModule.Res_LoadFileError, Me.Parent.ID.ToString("00"), Me.ID.ToString("-00")))
                Return False
            End Try
        Else
            MessageBox.Show(String.Format(My.Resources.Res_ClassVirtualCalcModule.Res_LoadFileError, Me.Parent.ID.ToString("00"), Me.ID.ToString("-00")))
            Return False
        End If
    End Function
    ''' <summary>
    ''' The counterpart of LoadFile, packing the same three parts into StructSaveCALC for the
    ''' manager to serialize.
    ''' </summary>
    Public Overrides Function SaveFile() As Boolean
        Dim obj As ModuleCALC.StructSaveCALC
        obj.Identity = Identity
        obj.SettingCALC = SettingCALC
        obj.MemberSetting = MeasMemberSetting
        Return MyManager.SerializeSetting(Me, obj)
    End Function
    ''' <summary>
    ''' Hands out clones of the calculation setting and of every member setting, so a dialog's edits
    ''' stay separate until SetSetting.
    ''' </summary>
    Public Sub GetSetting(ByRef c As ModuleCALC.ClassSettingCALC, ByRef m() As ModuleMeasMember.ClassMeasMemberSetting)
        c = SettingCALC.Clone()
        Dim MemberSetting(Me.MeasMemberSetting.GetUpperBound(0)) As ModuleMeasMember.ClassMeasMemberSetting
        For i As Integer = 0 To MemberSetting.GetUpperBound(0)
            MemberSetting(i) = MeasMemberSetting(i).Clone
        Next
        m = MemberSetting
    End Sub
    Public Sub GetSetting(ByRef r As H2300.ClassRecord, ByRef l As Module230x.ClassLowPower, ByRef m() As ModuleMeasMember.ClassMeasMemberSetting)
        Dim MemberSetting(Me.MeasMemberSetting.GetUpperBound(0)) As ModuleMeasMember.ClassMeasMemberSetting
        For i As Integer = 0 To MemberSetting.GetUpperBound(0)
            MemberSetting(i) = MeasMemberSetting(i).Clone
        Next
        m = MemberSetting
    End Sub
    ''' <summary>
    ''' The loop is bounded by the current member array. m needs at least that many elements, and
    ''' any extra elements are ignored.
    ''' </summary>
    Public Sub SetSetting(ByVal c As ModuleCALC.ClassSettingCALC, ByVal m() As ModuleMeasMember.ClassMeasMemberSetting, ByVal ModuleID As Integer)
        SetModuleID(ModuleID)
        SettingCALC = c.Clone()
        For i As Integer = 0 To MeasMemberSetting.GetUpperBound(0)
            MeasMemberSetting(i) = m(i).Clone()
        Next
        SetMeasMember(MeasMemberSetting)
    End Sub

    ''' <summary>
    ''' Versions of 900 and above are shifted down by 700 before comparing. For example, 930 becomes
    ''' 230, which is at least 229 and returns True, while 228 stays 228 and returns False.
    ''' </summary>
    Public Function IsAlarmNewVersion() As Boolean
        Dim version As Integer = Me.Version
        If version >= 900 Then
            version -= 700
        End If
        Return version >= 229
    End Function
    Public Function IsEnabledVersionReadAlarmInstID2() As Boolean
        Dim version As Integer = Me.Version
        If version >= 900 Then
            version -= 700
        End If
        Return version >= 238
    End Function
    Public Function IsEnabledVersionAlarmAtRecInterval() As Boolean
        Dim version As Integer = Me.Version
        If version >= 900 Then
            version -= 700
        End If
        Return version >= 244
    End Function
    Public ReadOnly Property IsEnabledVersionAlarmFilter16bit As Boolean
        Get
            ' MODULE_2304 and MODULE_2343 never qualify, whatever their version.
            If Me.ModuleType = MODULE_2304 Then Return False
            Select Case Me.ModuleType
                Case MODULE_2304, MODULE_2343
                    Return False
            End Select
            Dim version As Integer = Me.Version
            If version >= 900 Then
                version -= 700
            End If
            Return version >= 260
        End Get
    End Property

#Region "アラーム集録設定 -> Modelであるべき"
    ''' <summary>
    ''' An existing module first seeds CollectedAlarmTime from RecordStartDate. A readable settings
    ''' file then replaces the whole object, that field included.
    ''' </summary>
    Private Sub InitAlarmCollect(ByVal fNewCreate As Boolean)
        m_AlarmCollectSetting = New Module2300MeasModule.ClassAlarmCollectSetting

        If Not fNewCreate Then
            Dim Time2300 As Integer = H2300.To2300Time(Me.RecordStartDate)
            m_AlarmCollectSetting.CollectedAlarmTime = Time2300

            Dim FileName As String = GetAlarmSettingFileName()
            'setting file
            If IO.File.Exists(FileName) Then
                Try
                    m_AlarmCollectSetting = CType(HiLib.ModuleSystem.ObjectDeserialize(FileName, m_AlarmCollectSetting.GetType), Module2300MeasModule.ClassAlarmCollectSetting)
                Catch ex As Exception
                    'ファイルが正しくないときは初期化
                    FileName = String.Format(My.Resources.Res_Class2300MeasModule.Res_ExistError, Me.FullName) & ex.Message
                    HiLib.ModuleSystem.LogException(FileName)
                    HiLib.ModuleSystem.AppMsgBox(FileName, MsgBoxStyle.Exclamation)
                    ' After a bad file is reported, a fresh default object is used, so
                    ' CollectedAlarmTime does not keep the seed set above.
                    m_AlarmCollectSetting = New Module2300MeasModule.ClassAlarmCollectSetting
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' The getter returns a clone taken under the lock. The setter stores the value and writes the
    ''' file under the same lock, so a reader never sees a half-finished replacement.
    ''' </summary>
    Public Property AlarmCollectSetting() As Module2300MeasModule.ClassAlarmCollectSetting
        Get
            SyncLock m_AlarmCollectLock
                Return m_AlarmCollectSetting.Clone()
            End SyncLock
        End Get
        Set(ByVal Value As Module2300MeasModule.ClassAlarmCollectSetting)
            '読みとりイベントをとめることが出来ないため SyncLockで直接保護
            SyncLock m_AlarmCollectLock
                m_AlarmCollectSetting = Value
                HiLib.ModuleSystem.ObjectSerialize(GetAlarmSettingFileName, m_AlarmCollectSetting, True)
            End SyncLock
        End Set
    End Property
    Public Sub SaveAlarmCollectSetting()
        HiLib.ModuleSystem.ObjectSerialize(GetAlarmSettingFileName, m_AlarmCollectSetting, True)
    End Sub
    ''' <summary>
    ''' Example: Parent.ID 1 and ID 2 give "A001_001_002.xml" inside the alarm settings folder.
    ''' </summary>
    Private Function GetAlarmSettingFileName() As String
        'ACU-ID_ALARM-CH_ALARM-ID
        Return SystemManager.GetAlarmSettingsPath(True) + "A" + Me.Parent.ID.ToString("000") + Me.Parent.ID.ToString("_000") + Me.ID.ToString("_000") + ".xml"
    End Function
#End Region

    ''' <summary>
    ''' Copies only enabled PC-side alarms into the internal alarm fields. Channels with the alarm
    ''' disabled keep their internal settings unchanged.
    ''' </summary>
    Public Overridable Sub CopyPCAlarmToIntAlarm()
        For Each m As ModuleMeasMember.ClassMeasMemberSetting In Me.MeasMemberSetting
            If m.Alarm.Enabled Then
                With m.Alarm
                    m.IntAlarm.Enabled = .Enabled
                    m.IntAlarm.HiValue = .HiValue
                    m.IntAlarm.LoValue = .LoValue
                    m.IntAlarm.FilterWidth = .FilterWidth
                End With
            End If
        Next
        ' MODULE_2331 and MODULE_2332 are also marked as version 230 with data enabled before saving.
        If Me.ModuleType = MODULE_2331 Or _
            Me.ModuleType = MODULE_2332 Then
            Me.Identity.Version = 230
            Me.Identity.DataEnabled = True
        End If
        ' Pushes the changed settings to the base class members and then saves them to file.
        SetMeasMember(MeasMemberSetting)
        SaveFile()
    End Sub
    Protected Overrides Function FuncSendSetting(ByVal CommRes As Object) As Integer
        Return 1
    End Function

    Public Overrides Function SettingCheck(ByVal CommRes As Object, ByVal fToPC As Boolean, ByRef fResultSame As Boolean) As Integer
        fResultSame = True
        Return 1
    End Function
    Public Overrides Function GetSettingFromRealModule(ByVal CommRes As Object) As Integer
        Return 1
    End Function

    ''' <summary>
    ''' Computes each channel that has an RPN expression from the values of the other members
    ''' (named by their IDString). A channel whose expression cannot be computed gets NaN; a
    ''' channel without an expression keeps the value handed to it from outside. A result is stored
    ''' as a monitored value is (number, text and standard-digit value), the form line graphs read.
    ''' </summary>
    Public Sub Calculate(ByVal Values As IDictionary(Of String, Double), ByVal IntAlarmWatchMode As Boolean)
        For i As Integer = 0 To MeasMember.GetUpperBound(0)
            ' Channels without an expression, or beyond the end of the expression list, are
            ' skipped and keep their current value.
            If i >= SettingCALC.Expressions.Count OrElse String.IsNullOrWhiteSpace(SettingCALC.Expressions(i)) Then Continue For
            Dim result As Double
            ' A failed evaluation stores NaN, so the channel shows an invalid reading rather than
            ' a stale one.
            If Not CLassRPN.Calc(SettingCALC.Expressions(i), Values, result) Then result = Double.NaN
            ' CSng narrows the result to Single. The invariant culture keeps '.' as the decimal
            ' point whatever the locale, and the same text fills both text arguments.
            Dim text As String = CSng(result).ToString(Globalization.CultureInfo.InvariantCulture)
            MeasMember(i).SetMeasValueDashboard(CSng(result), text, text, "", IntAlarmWatchMode, UnitType)
        Next
    End Sub

    ''' <summary>
    ''' Example: with CH_COUNT_CALC 3 this builds channels named CH1, CH2 and CH3. Each channel is
    ''' enabled, each comment equals its name, and scaling and module alarms are off.
    ''' </summary>
    Public Function CreateMeasMemberSetting() As ModuleMeasMember.ClassMeasMemberSetting()
        Dim TmpMeasMember As ModuleMeasMember.ClassMeasMemberSetting() = New ModuleMeasMember.ClassMeasMemberSetting(Me.CH_COUNT_CALC - 1) {}
        For i As Integer = 0 To TmpMeasMember.GetUpperBound(0)
            TmpMeasMember(i) = New ModuleMeasMember.ClassMeasMemberSetting
            With TmpMeasMember(i)
                .Name = "CH" & (i + 1).ToString
                .Comment = .Name
                .Enabled = True
                .ScaleEnabled = False
                .ModuleScale = False
                .ModuleAlarmOut = False
                .ModuleAlarmFilter = False  '新規アラームFilter設定
                ' Both digit counts start at -1, and SetDefaultValue then sets them to 1 on the
                ' default path.
                .Disp.DefDgtNum = -1
                .Disp.DgtNum = -1
            End With
        Next
        Return TmpMeasMember
    End Function

    Protected Overrides Function ShowSettingFormFunc() As DialogResult
        Return HiLibBridge.ClassBridge.ShowSettingFormFunc(Me, SystemManager.InMapEditor, 0)
    End Function
#End Region

#Region "測定・集録関連　->Modelであるべき"
    Public Overrides Function CheckRecord(ByVal s As ModuleRecord.ClassRecordSetting, ByRef msg As String) As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property RecIntervalSec As Integer
        Get
            Dim time As Integer = 0
            Return If(time = 0, 3600, 1)
        End Get
    End Property
    ''' <summary>
    ''' Turns recording on using RecIntervalSec and the stop date of the given setting, then
    ''' computes an aligned start time. The result is written back because GetCollectionSetting
    ''' returns an object that takes effect only through SetCollectionSetting.
    ''' </summary>
    Public Overrides Sub SetRecordSetting(s As ModuleRecord.ClassRecordSetting)
        '集録設定
        Dim colset As ModuleRecord.ClassCollectionSetting = GetCollectionSetting()
        With colset
            .Recording = True
            .IntervalSec = RecIntervalSec
            .StopDate = s.Setting.RecStopDate
            '録音開始、再開始初期値をセット
            Dim time As Integer  '2300型時刻
            ' A Date equals Nothing when it holds the default value. Recording starts from now
            ' when no next date exists or when stopping in normal mode is allowed, and otherwise
            ' resumes from the stored next date.
            If .NextDate = Nothing OrElse ModuleAppSetting.SystemSettingRecordNotStop = False Then
                '連続録音
                time = H2300.To2300Time(Date.Now)
            Else
                '連続録音、録音停止後
                time = H2300.To2300Time(.NextDate)
            End If
            ' The time is rounded down to a multiple of the interval. For example, 7300 with an
            ' interval of 3600 becomes 7200, and that value becomes both the start date and the
            ' next date.
            time -= time Mod .IntervalSec    '割り切りいい時刻
            .StartDate = H2300.ToDate(time)
            .NextDate = .StartDate
        End With
        SetCollectionSetting(colset)
    End Sub
    ''' <summary>
    ''' Clears only the Recording flag and leaves the dates as they are, so SetRecordSetting can
    ''' resume from NextDate.
    ''' </summary>
    Public Sub RecordStop()
        Dim rset As ModuleRecord.ClassCollectionSetting = GetCollectionSetting()
        rset.Recording = False
        SetCollectionSetting(rset)
    End Sub

    ''' <summary>
    ''' Converts each recorded value with the current culture's default formatting. If a conversion
    ''' throws, the fixed text "0.0000E+00" is used in its place.
    ''' </summary>
    Public Overrides Function FormatRecMember(ByVal RecData() As Single) As String()
        Dim ret(RecData.GetUpperBound(0)) As String
        For i As Integer = 0 To ret.GetUpperBound(0)
            Try
                ret(i) = RecData(i).ToString '文字列に置き換える
            Catch
                ret(i) = "0.0000E+00"
            End Try
        Next
        Return ret
    End Function

    '集録許可関連
    Protected Overrides Sub GetRecMember(ByVal MemberList As List(Of ClassMeasMember), _
                ByVal AttrList As List(Of ClassMeasModule.EnumRecAttribute), _
                ByVal RecordMode As Integer, Optional ByVal fEnabledOnly As Boolean = True)
    End Sub
    ''' <summary>
    ''' Reads SaveAlarm from the ClassRecord created when the field was initialized.
    ''' </summary>
    Public ReadOnly Property IsRecordSaveAlarm() As Boolean
        Get
            Return Record.SaveAlarm
        End Get
    End Property
#End Region

End Class
