' Keeps the application-wide user settings in one serializable ClassSSUSetting object and exposes
' its fields through ModuleAppSetting. InitSSUSetting must run first. It builds defaults, replaces
' them with SSUtil.xml from the application folder when that file loads, or else takes only the
' last module list name from the legacy SSUtil.ini, and then applies option-dependent overrides.
' Every property reads or writes the single private SSUSetting instance. Only the
' ManageModeSetting setter and the first-run option path write the file themselves, so other
' changes persist only when a caller invokes SaveSSUSetting. Backup information is kept apart, as
' one small XML file per backup folder.
Imports HiLib = Brilavel.SmartSite.Lib

''' <summary>
''' The whole object, nested setting classes included, is handed to the library's serialize and
''' deserialize helpers by ModuleAppSetting, which is why it carries the Serializable attribute.
''' </summary>
<Serializable()> _
Public Class ClassSSUSetting

    ''' <summary>前回起動時のモジュールリスト名称</summary>
    Public LastModuleListName As String

    '管理者モード設定
    ''' <summary>管理者モード</summary>
    Public ManageModeSetting As StructManageModeSetting

    ''' <summary>メインフォーム</summary>
    Public FormMDISetting      As StructFormMDISetting

    ''' <summary>モジュール一覧</summary>
    Public FormModuleListSetting      As StructFormModuleListSetting

    ''' <summary>一括集録設定</summary>
    Public FormRoundCollectSetting     As StructFormRoundCollectSetting

    ''' <summary>全般</summary>
    Public HighLevelSetting       As StructHighLevelSetting

    ''' <summary>
    ''' An existence flag plus a path. ModuleAppSetting.Setting968830 reads and replaces it only as
    ''' a whole, and does not save.
    ''' </summary>
    Public Check968830 As StructCheck968830

    ''' <summary>LAN設定：再接続UDP</summary>
    Public LanEveryDisconnect As Boolean

    Public LanUDPEnabled As Boolean

    ''' <summary>LAN設定：接続エラーの場合に接続ダイアログ</summary>
    Public LanRetryOnConnectError As Boolean

    ''' <summary>通常モード時にRec停止しない</summary>
    Public RecordNotStop As Boolean

    ''' <summary>外部メモリフルで停止しない</summary>
    Public fDispMemoryFullStop As Boolean

    ''' <summary>計算チャンネルを編集できる</summary>
    Public DispVirtualCalcModule As Boolean

    ''' <summary>外部アプリケーション設定</summary>
    Public DispExtAppSetting As Boolean

    ''' <summary>ラジオログ設定</summary>
    Public RadioLog As ClassRadioLogSetting = New ClassRadioLogSetting()

    ''' <summary>サーバーUDP設定</summary>
    Public ServerSetting As ClassServerSetting = New ClassServerSetting()

    ''' <summary>外部メモリwaveにしない</summary>
    Public RecordNotWave As Boolean

    ''' <summary>ツールバー強調表示</summary>
    Public ToolBarEmphasis As Boolean

    ''' <summary>記録計で上付き文字を出さない</summary>
    Public NoSuperscriptionRecord As Boolean

    ''' <summary>測定チャンネル記録時、測定モジュール種類毎にフォルダを分ける</summary>
    Public DivideRecFolderForComModule As Boolean

    ''' <summary>新メール画面設定</summary>
    Public UseNewMailForm As Boolean

    ''' <summary>2354 Cf Error警告なし</summary>
    Public Disable2354CfErrorWarning As Boolean
    ''' <summary>
    ''' Bit field. Bit 0 (&amp;H1) records that the first-start RecordNotStop default has already
    ''' been applied, so InitSSUSetting applies it only once.
    ''' </summary>
    Public AnyData As Integer  'Flag

    ''' <summary>イベントタイマー設定</summary>
    Public ElipasedTimeParam As ClassElipasedTimeParam = New ClassElipasedTimeParam()

    ''' <summary>
    ''' Defaults for a fresh object, kept when no SSUtil.xml loads. Structure fields not set here
    ''' keep their .NET defaults (False, 0, Nothing). ConstDate is created here so a fresh setting
    ''' never holds a Nothing list.
    ''' </summary>
    Sub New()
        LastModuleListName = Global.My.Resources.Res_Common.Res_Standard
        With FormModuleListSetting
            .ModuleListVisible = True
            .SplitterDistance = 280
            .TabSelectedIndex = 0
            .TopViewVisible = False
        End With

        With FormRoundCollectSetting
            .ConstDate = New List(Of Date)
            .Hour = 1
        End With

        ' With no saved settings the program starts in manager mode, with the two-mode switch off
        ' and an empty password.
        ManageModeSetting.fManageMode = True
        ManageModeSetting.fUseTwoMode = False
        ManageModeSetting.Password = ""
    End Sub

    ''' <summary>
    ''' Clone relies on the library's CloneSerializableObject helper to give an independent copy. A
    ''' dialog can edit the copy without touching the stored setting until the copy is assigned back
    ''' through RadioLogSetting.
    ''' </summary>
    <Serializable()> _
    Public Class ClassRadioLogSetting
        Public Enabled As Boolean
        ''' <summary>
        ''' Defaults of 10 and 3 minutes apply until a loaded file supplies other values.
        ''' </summary>
        Public IntervalMinute As Integer = 10
        Public OffsetMinute As Integer = 3

        Public Function Clone() As ClassRadioLogSetting
            Return CType(HiLib.ModuleSystem.CloneSerializableObject(Me), ClassRadioLogSetting)
        End Function
    End Class

    ''' <summary>
    ''' Same cloning pattern as ClassRadioLogSetting, holding the single server flag.
    ''' </summary>
    <Serializable()> _
 Public Class ClassServerSetting
        Public fMeasValueHoldInAlarm As Boolean

        Public Function Clone() As ClassServerSetting
            Return CType(HiLib.ModuleSystem.CloneSerializableObject(Me), ClassServerSetting)
        End Function
    End Class

    ''' <summary>
    ''' Colors are stored as ARGB integers from Color.ToArgb, so they round-trip as plain numbers.
    ''' They default to the current system control colors.
    ''' </summary>
    Public Class ClassElipasedTimeParam
        Public BackColor As Integer = SystemColors.Control.ToArgb
        Public TextColor As Integer = SystemColors.ControlText.ToArgb
        Public TextSize As Integer = 0
        Public ElapsedTime As Integer = 0
        Public OtherTime As Integer = 0
        Public Location As Point = New Point(-1, -1)
        Public ClientSize As Size = New Size(0, 0)
        ''' <summary>
        ''' Four entries. The constructor below starts indices 0 and 2 as True and 1 and 3 as False.
        ''' </summary>
        Public DisplayMode() As Boolean = New Boolean(3) {}
        Public DispElipasedTimeDlg As Boolean = False
        Public DispTitleBar As Boolean = False

        Sub New()
            Me.DisplayMode(0) = True
            Me.DisplayMode(1) = False
            Me.DisplayMode(2) = True
            Me.DisplayMode(3) = False
        End Sub
    End Class


    ''' <summary>
    ''' The structures below are value types. The ModuleAppSetting getters therefore hand out
    ''' copies, and a change made to a copy reaches SSUSetting only when the copy is assigned back
    ''' through the matching setter.
    ''' </summary>
    Public Structure StructCheck968830
        Public fExist As Boolean
        Public Path9688 As String
    End Structure

    Public Structure StructFormMDISetting
        Public fDataEnabled As Boolean
        Public WindowState As FormWindowState
        Public Location As Point
        Public FormSize As Size
        Public FullScreenState As Boolean
    End Structure

    Public Structure StructFormModuleListSetting
        Public ModuleListVisible As Boolean
        Public SplitterDistance As Integer
        Public TabSelectedIndex As Integer
        Public TopViewVisible As Boolean
    End Structure

    ''' <summary>
    ''' ConstDate is a reference held inside a value type. Copying the structure copies only that
    ''' reference, which is why the FormRoundCollectSetting getter builds a new list.
    ''' </summary>
    Public Structure StructFormRoundCollectSetting
        Public fBlockCollect As Boolean
        Public Hour As Integer
        Public Minute As Integer

        ''' <summary>一括集録時刻</summary>
        Public ConstDate As List(Of Date)
    End Structure

    Public Structure StructHighLevelSetting
        Public fDispIntAlarmWatch As Boolean
        ''' <summary>2341/2355で積算表示</summary>
        Public fDispIntegMonitor As Boolean
        Public fDispZeroSuppress As Boolean
        Public fDispAlarmAtRecInterval As Boolean

        ''' <summary>2341/2355で運転時間設定表示</summary>
        Public fDisp2341OperatingTime As Boolean

        ''' <summary>2304の立ち上がり、立下り、両方</summary>
        Public fDisp2304EdgeSelect As Boolean

        ''' <summary>2305の予熱時間設定表示</summary>
        Public fDisp2305PreHeat As Boolean

        Public fDispLoginMode As Boolean
    End Structure

    ''' <summary>
    ''' Replacing this structure through ModuleAppSetting.ManageModeSetting saves the file at once,
    ''' unlike the other settings.
    ''' </summary>
    Public Structure StructManageModeSetting
        Public fManageMode As Boolean '指定がない場合は、管理者モード
        Public fUseTwoMode As Boolean
        Public Password As String
        Public fUseLoginMode As Boolean
    End Structure
End Class

Public Module ModuleAppSetting

    ''' <summary>生成数 詳細ダイアログ用</summary>
    Public SysManNewCount As Integer

    ''' <summary>破棄数 詳細ダイアログ用</summary>
    Public SysManFinalizeCount As Integer

    ''' <summary>
    ''' Nothing until InitSSUSetting runs. Every accessor below dereferences it, so each one needs
    ''' that call first.
    ''' </summary>
    Private SSUSetting As ClassSSUSetting
    ''' <summary>
    ''' Appended directly to AppPathYen, not joined with Path.Combine, in both the load and the save
    ''' path.
    ''' </summary>
    Private SSU_XML_FILE As String = "SSUtil.xml"

    ''' <summary>
    ''' Always leaves SSUSetting non-Nothing. Defaults are created first, and each failure path
    ''' falls back to them.
    ''' </summary>
    Public Sub InitSSUSetting()
        Dim xmlName As String = HiLib.ModuleSystem.AppPathYen & SSU_XML_FILE
        SSUSetting = New ClassSSUSetting()
        If IO.File.Exists(xmlName) Then
            Try
                ' A Nothing result or an exception from the deserializer both end in fresh
                ' defaults. A damaged SSUtil.xml is therefore ignored rather than stopping
                ' startup, and it is overwritten at the next save.
                SSUSetting = CType(HiLib.ModuleSystem.ObjectDeserialize(xmlName, SSUSetting.GetType, 3), ClassSSUSetting)
                If SSUSetting Is Nothing Then
                    SSUSetting = New ClassSSUSetting()
                End If
            Catch ex As Exception
                SSUSetting = New ClassSSUSetting()
            End Try
        Else
            ' The legacy INI is consulted only when no XML exists. Only the LastConfiguration key
            ' of the System section is carried over, with the standard name passed as the fallback
            ' value.
            Dim oldName As String = HiLib.ModuleSystem.AppPathYen & "SSUtil.ini"
            If IO.File.Exists(oldName) Then '従来のファイル
                SSUSetting.LastModuleListName = HiLib.ModuleSystem.ReadIniFile(oldName, "System", "LastConfiguration", Global.My.Resources.Res_Common.Res_Standard)
            End If
        End If

        ' Example: on a first start AnyData is 0, so RecordNotStop becomes True, AnyData becomes 1
        ' and the file is saved. On later starts bit 0 is set, so a RecordNotStop value the user
        ' cleared afterwards is kept.
        If HiLib.Module9768Option.IsOptionPVEnabled Then
            If (SSUSetting.AnyData And &H1) = &H0 Then
                '初めての起動時、チェックボックスにチェック、かつ保存
                SSUSetting.RecordNotStop = True
                SSUSetting.AnyData = SSUSetting.AnyData Or &H1
                SaveSSUSetting()
            End If
        End If

        ' Forced on at every start while the option is enabled, overriding the loaded value for
        ' this session. Nothing is saved here.
        If HiLib.Module9768Option.IsOptionSoltetiaCityEnabled Then
            SSUSetting.UseNewMailForm = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole settings object at once, so every pending property change is persisted
    ''' together.
    ''' </summary>
    Public Sub SaveSSUSetting()
        HiLib.ModuleSystem.ObjectSerialize(HiLib.ModuleSystem.AppPathYen & SSU_XML_FILE, SSUSetting, True)
    End Sub

    Public Function GetLastModuleListName() As String
        Return SSUSetting.LastModuleListName
    End Function

    Public Sub SetLastModuleListName(ByVal m As String)
        SSUSetting.LastModuleListName = m
    End Sub

    ''' <summary>
    ''' The setter saves immediately. The other setters in this module only change memory.
    ''' </summary>
    Public Property ManageModeSetting() As ClassSSUSetting.StructManageModeSetting
        Get
            Return SSUSetting.ManageModeSetting
        End Get
        Set(ByVal Value As ClassSSUSetting.StructManageModeSetting)
            SSUSetting.ManageModeSetting = Value
            SaveSSUSetting()
        End Set
    End Property

    ''' <summary>イベントタイマー設定</summary>
    Public ReadOnly Property ElipasedTimeParamSetting() As ClassSSUSetting.ClassElipasedTimeParam
        Get
            Return SSUSetting.ElipasedTimeParam
        End Get
    End Property

    ''' <summary>
    ''' Depends only on ClassLoginUser.CurrentMode, not on the stored fManageMode flag. Any mode
    ''' other than OperationMode counts as manager mode.
    ''' </summary>
    Public Function IsManageMode() As Boolean
        '設定が既読み込みの場合に管理者モードかどうかを返す
        Return ClassLoginUser.CurrentMode <> ClassLoginUser.UserMode.OperationMode
    End Function

    Public Function IsLoginMode() As Boolean
        Return SSUSetting.ManageModeSetting.fUseLoginMode
    End Function

    ''' <summary>
    ''' Returns a copy of the structure. The setter stores the copy without saving.
    ''' </summary>
    Public Property FormMDISetting() As ClassSSUSetting.StructFormMDISetting
        Get
            Return SSUSetting.FormMDISetting
        End Get
        Set(ByVal Value As ClassSSUSetting.StructFormMDISetting)
            SSUSetting.FormMDISetting = Value
        End Set
    End Property
    Public Property FormModuleListSetting() As ClassSSUSetting.StructFormModuleListSetting
        Get
            Return SSUSetting.FormModuleListSetting
        End Get
        Set(ByVal Value As ClassSSUSetting.StructFormModuleListSetting)
            SSUSetting.FormModuleListSetting = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter copies the dates into a new list, so a caller editing the returned list cannot
    ''' change the stored one. The setter stores the caller's list reference as given, so later
    ''' edits to that list do show up in the stored setting.
    ''' </summary>
    Public Property FormRoundCollectSetting() As ClassSSUSetting.StructFormRoundCollectSetting
        Get
            'Deep Copy
            Dim s As ClassSSUSetting.StructFormRoundCollectSetting = SSUSetting.FormRoundCollectSetting
            With SSUSetting.FormRoundCollectSetting
                s.ConstDate = New List(Of Date)
                For i As Integer = 0 To .ConstDate.Count - 1
                    s.ConstDate.Add(.ConstDate(i))
                Next
            End With
            Return s
        End Get
        Set(ByVal Value As ClassSSUSetting.StructFormRoundCollectSetting)
            SSUSetting.FormRoundCollectSetting = Value
        End Set
    End Property
    Public Property HighLevelSetting() As ClassSSUSetting.StructHighLevelSetting
        Get
            Return SSUSetting.HighLevelSetting
        End Get
        Set(ByVal Value As ClassSSUSetting.StructHighLevelSetting)
            SSUSetting.HighLevelSetting = Value
        End Set
    End Property

    Public Property Setting968830() As ClassSSUSetting.StructCheck968830
        Get
            Return SSUSetting.Check968830
        End Get
        Set(ByVal Value As ClassSSUSetting.StructCheck968830)
            SSUSetting.Check968830 = Value
        End Set
    End Property

    ''' <summary>LAN設定：再接続UDP</summary>
    Public Property LanEveryDisconnect() As Boolean
        Get
            Return SSUSetting.LanEveryDisconnect
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.LanEveryDisconnect = Value
        End Set
    End Property

    ''' <summary>LAN設定：データイベント用UDPポートの有効</summary>
    Public Property LanUDPEnabled() As Boolean
        Get
            Return SSUSetting.LanUDPEnabled
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.LanUDPEnabled = Value
        End Set
    End Property

    ''' <summary>LAN設定：接続エラーの場合に接続ダイアログ</summary>
    Public Property LanRetryOnConnectError() As Boolean
        Get
            Return SSUSetting.LanRetryOnConnectError
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.LanRetryOnConnectError = Value
        End Set
    End Property

    ''' <summary>通常もーどの場合に停止しない</summary>
    Public Property SystemSettingRecordNotStop() As Boolean
        Get
            Return SSUSetting.RecordNotStop
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.RecordNotStop = Value
        End Set
    End Property

    ''' <summary>外部メモリフルになったら集録を停止する</summary>
    Public Property DispMemoryFullStopConfig() As Boolean
        Get
            Return SSUSetting.fDispMemoryFullStop
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.fDispMemoryFullStop = Value
        End Set
    End Property

    ''' <summary>計算チャンネルメニューを表示</summary>
    Public Property DispVirtualCalcModule() As Boolean
        Get
            Return SSUSetting.DispVirtualCalcModule
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.DispVirtualCalcModule = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live object, not a clone, so edits through it change the stored setting
    ''' directly. ServerSetting and ElipasedTimeParamSetting behave the same way.
    ''' </summary>
    Public Property RadioLogSetting() As ClassSSUSetting.ClassRadioLogSetting
        Get
            Return SSUSetting.RadioLog
        End Get
        Set(value As ClassSSUSetting.ClassRadioLogSetting)
            SSUSetting.RadioLog = value
        End Set
    End Property

    Public Property DispExtAppSetting() As Boolean
        Get
            Return SSUSetting.DispExtAppSetting
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.DispExtAppSetting = Value
        End Set
    End Property

    Public Property ServerSetting() As ClassSSUSetting.ClassServerSetting
        Get
            Return SSUSetting.ServerSetting
        End Get
        Set(value As ClassSSUSetting.ClassServerSetting)
            SSUSetting.ServerSetting = value
        End Set
    End Property

    ''' <summary>通常もーどの場合waveしない</summary>
    Public Property SystemSettingRecordNotWave() As Boolean
        Get
            Return SSUSetting.RecordNotWave
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.RecordNotWave = Value
        End Set
    End Property

    ''' <summary>起動メインフォームのツールバーを強調表示</summary>
    Public Property ToolBarEmphasisSetting() As Boolean
        Get
            Return SSUSetting.ToolBarEmphasis
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.ToolBarEmphasis = Value
        End Set
    End Property

    ''' <summary>記録計ファイルで上付き文字を使わない</summary>
    Public Property NoSuperscriptionRecordSetting() As Boolean
        Get
            Return SSUSetting.NoSuperscriptionRecord
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.NoSuperscriptionRecord = Value
        End Set
    End Property

    Public Property DivideRecFolderForComModule() As Boolean
        Get
            Return SSUSetting.DivideRecFolderForComModule
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.DivideRecFolderForComModule = Value
        End Set
    End Property


    ''' <summary>新メール画面設定</summary>
    Public Property UseNewMailForm() As Boolean
        Get
            Return SSUSetting.UseNewMailForm
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.UseNewMailForm = Value
        End Set
    End Property

    ''' <summary>2354 Cf Error警告なし</summary>
    Public Property Disable2354CfErrorWarning() As Boolean
        Get
            Return SSUSetting.Disable2354CfErrorWarning
        End Get
        Set(ByVal Value As Boolean)
            SSUSetting.Disable2354CfErrorWarning = Value
        End Set
    End Property

    ''' <summary>
    ''' 設定のバックアップ日時を保存
    ''' </summary>
    ''' <param name="FolderPath">保存パス</param>
    ''' <param name="Listname">モジュールリスト名</param>
    Public Sub WriteBackUpInfo(ByVal FolderPath As String, _
                               ByVal Listname As String)
        ' Records which module list was backed up and when, using the current local time. The
        ' record is written as BackUpInfo.xml inside the given folder.
        Dim info As ClassBackUpInfo = New ClassBackUpInfo
        info.ListName = Listname
        info.BackUpDate = Now()
        HiLib.ModuleSystem.ObjectSerialize(System.IO.Path.Combine(FolderPath, "BackUpInfo.xml"), info, False)
    End Sub

    ''' <summary>
    ''' バックアップを読み出す
    ''' </summary>
    ''' <param name="FolderPath">保存パス</param>
    ''' <returns>無ければnothing</returns>
    ''' <remarks></remarks>
    Public Function GetBackUpInfo(ByVal FolderPath As String) As ClassBackUpInfo
        ' Returns Nothing when the folder holds no BackUpInfo.xml. Exceptions from deserializing
        ' an existing file are not caught here.
        If Not IO.File.Exists(System.IO.Path.Combine(FolderPath, "BackUpInfo.xml")) Then
            Return Nothing
        Else
            Return CType(HiLib.ModuleSystem.ObjectDeserialize(System.IO.Path.Combine(FolderPath, "BackUpInfo.xml"), GetType(ClassBackUpInfo), 3), ClassBackUpInfo)
        End If
    End Function

    ''' <summary>
    ''' One backup record; GetBackUpInfo reads it back with the same type.
    ''' </summary>
    <Serializable()>
    Public Class ClassBackUpInfo
        Public ListName As String
        Public BackUpDate As Date
    End Class

End Module
