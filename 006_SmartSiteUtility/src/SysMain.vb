' Starts the desktop application and supplies the callbacks that its shared library layer uses to
' build application-specific objects. Main runs its start-up steps in a fixed order: command-line
' globals, logging, culture, the single-instance check, log start, options and the optional
' server. It then registers creator and dialog delegates on LibBridge.ClassBridge and loops over
' login and the main MDI window until no re-login is requested. The delegates and public helpers
' share the module fields FormMain and ActiveSystemManager, which Main and CreateSystemManager
' set. The remaining helpers detect another running copy, read selected lines of a Shift_JIS file
' and map language codes to cultures.
Imports Brilavel.SmartSite
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject
Imports BRILAVEL.GENNECT.One.Common
Imports BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids
Imports BRILAVEL.GENNECT.One.Common.Model
Imports BRILAVEL.GENNECT.One.Common.Model.Log
Imports MonitoringLibrary
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports XSetting = MonitoringLibrary.XSetting

Module SysMain
    ''' <summary>
    ''' Main window of the current login pass, replaced by a new FormMDI on every pass.
    ''' MonitorWindowCreator and CreateSystemManager read it, so they only work once Main has
    ''' created it.
    ''' </summary>
    Private FormMain As FormMDI
    ''' <summary>
    ''' Last system manager built by CreateSystemManager; Nothing until that is first called.
    ''' </summary>
    Private ActiveSystemManager As ClassSystemManager
    ''' <summary>
    ''' Created only when the 9768 server option is enabled; Main closes it at shutdown only if it
    ''' exists.
    ''' </summary>
    Private SSUServer As ClassSSUServer

    Private m_DispToolMenu As Boolean

#Disable Warning BC42105 ' 関数 'Main' から値が返されることはありません

    ''' <summary>
    ''' Order matters here. Global variables from the command line must be read before
    ''' InitializeLanguage, which prefers their UiLanguage. The culture must also be set before the
    ''' duplicate-instance message box reads localized resources.
    ''' </summary>
    Friend Sub Main()
#Enable Warning BC42105 ' 関数 'Main' から値が返されることはありません
        XmlSerializerBugFix()

        InitializeGennectGlobalVariable()

        InitializeLoggingSetting()

        InitializeLanguage()

        [Lib].ModuleSystem.SetApplicationName(IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName))

        'すでにアプリケーションが起動されているか調べる
        If PrevInstance() = True Then
            ' Shown before logging starts, and End then stops the process at once, so a second
            ' copy writes no log entries.
            MsgBox(String.Format(My.Resources.Res_SysMain.Res_PrevInstanceExist1, My.Application.Info.AssemblyName) + vbCrLf + My.Resources.Res_SysMain.Res_PrevInstanceExist2, MsgBoxStyle.Exclamation)
            'すでに起動していると判断する場合

            'アプリケーションを終了する
            End
        End If

        'ログ初期化
        MainObject.ClassLogEx.LogStart()
        [Lib].ModuleSystem.ClassLog.FileHeader = String.Empty
        ' Because this runs after the single-instance check, a rejected second copy never reaches
        ' ClearLog.
        [Lib].ModuleSystem.ClassLog.ClearLog()
        [Lib].ModuleSystem.ClassLog.OutLog("Apprication Start", [Lib].ModuleSystem.ClassLog.LogLevel.High)

        'コマンドライン引数の解析
        For Each Arg As String In My.Application.CommandLineArgs
            ' Arguments are compared upper-cased, so "/sim" and "/SIM" both turn on simulation
            ' mode.
            Select Case Arg.ToUpperInvariant
                Case "/SIM"
                    'シミュレーションモード指定
                    [Lib].ModuleSystem.SetSIMULATION(True)
                Case "/SSU_SERVER"
            End Select
        Next
        Dim Use9768Server As Boolean = [Lib].Module9768Option.IsServerEnabled
        MainObject.ModuleAppSetting.InitSSUSetting()

        If Use9768Server = True Then
            SSUServer = New ClassSSUServer
        End If

        ' Registered once, before the first login pass, and kept for every later re-login pass.
        ' The library layer calls these to construct modules, monitor windows and dialogs defined
        ' in this application.
        LibBridge.ClassBridge.ComModuleCreator = AddressOf ComModuleCreator
        LibBridge.ClassBridge.MeasModuleCreator = AddressOf MeasModuleCreator
        LibBridge.ClassBridge.MonitorWindowCreator = AddressOf MonitorWindowCreator
        LibBridge.ClassBridge.SettingFormShower = AddressOf SettingFormShower
        LibBridge.ClassBridge.MapEditorSendSettingShower = AddressOf MapEditorSendSettingShower
        LibBridge.ClassBridge.AllPcAlarmSettingShower = AddressOf AllPcAlarmSettingShower

        Do
            ' ReLogin is cleared at the start of every pass; something during the pass must set it
            ' True again for the loop to repeat with a fresh login and a new main window.
            MainObject.ClassLoginUser.ReLogin = False

            Dim ManageModeSetting = MainObject.ModuleAppSetting.ManageModeSetting
            ' Login mode shows the login dialog; two-mode without manage mode signs in the default
            ' guest; every other combination signs in the default admin.
            If ManageModeSetting.fUseLoginMode Then
                'ログイン必須
                Dim FormLoginObj As FormLogin = New FormLogin
                Dim ret = FormLoginObj.ShowDialog()
                FormLoginObj.Dispose()

                ' A cancelled or closed login dialog ends the loop, but the shutdown steps below
                ' still run: the server is closed and the logs are ended.
                If ret <> DialogResult.OK Then
                    Exit Do
                End If
                MainObject.ClassLoginUser.SetCurrentLoginUser(FormLoginObj.LoginUser)
            ElseIf ManageModeSetting.fUseTwoMode AndAlso Not ManageModeSetting.fManageMode Then
                'ログイン必須ではない
                'ゲストモード
                MainObject.ClassLoginUser.SetCurrentLoginUser(MainObject.ClassLoginUser.DefaultGuestUser)
            Else
                'ログイン必須ではない
                '管理者モード
                MainObject.ClassLoginUser.SetCurrentLoginUser(MainObject.ClassLoginUser.DefaultAdminUser)
            End If

            FormMain = New FormMDI()
            FormMain.IsMdiContainer = True
            ' Done on the thread that is about to run the message loop, and before
            ' Application.Run, so the new form is registered before it starts running.
            [Lib].ModuleSystem.SetMainFormAndMainThread(FormMain)

            Try
                ' Blocks until the main form closes. An exception escaping the run is logged at
                ' VeryHigh and does not prevent the settings save or the re-login check.
                System.Windows.Forms.Application.Run(FormMain)
            Catch ex As Exception
                [Lib].ModuleSystem.ClassLog.OutLog("main: " + ex.Message + vbCrLf + ex.StackTrace, [Lib].ModuleSystem.ClassLog.LogLevel.VeryHigh)
            End Try

            'アプリケーション終了時に設定を保存
            MainObject.ModuleAppSetting.SaveSSUSetting()

        Loop While MainObject.ClassLoginUser.ReLogin = True

        If SSUServer IsNot Nothing Then SSUServer.Close()
        MainObject.ClassLogEx.LogEnd()
        [Lib].ModuleSystem.ClassLog.OutLog("Apprication ShutDown", [Lib].ModuleSystem.ClassLog.LogLevel.High)
    End Sub

    ''' <summary>
    ''' Picks the communication module class by ModuleType: 2354, hub and virtual types get their
    ''' own classes, and any other type becomes a Class235x. The virtual module is always created
    ''' with the fixed MODULE_VCOM_COMID, not the passed ID.
    ''' </summary>
    Private Function ComModuleCreator(ByVal ModuleManager As Object, ByVal ModuleType As Integer, ByVal ID As Integer, ByVal fNewCreate As Boolean) As Object
        Dim NewModule As MainObject.ClassComModule = Nothing
        Dim ManagerObj As MainObject.ClassModuleManager = ModuleManager
        Select Case ModuleType
            Case SysDefine.eMODULE_TYPE.COMMODULE_2354
                NewModule = New MainObject.Class2354(ManagerObj, ModuleType, ID)
            Case SysDefine.eMODULE_TYPE.COMMODULE_HUB
                NewModule = New MainObject.Class_HUB(ManagerObj, ModuleType, ID)
            Case SysDefine.eMODULE_TYPE.VIRTUAL_COMMODULE
                NewModule = New MainObject.ClassVirtualComModule(ManagerObj, ModuleType, SysDefine.MODULE_VCOM_COMID)
            Case Else
                NewModule = New MainObject.Class235x(ManagerObj, ModuleType, ID)
        End Select
        Return NewModule
    End Function

    ''' <summary>
    ''' Converts the untyped bridge arguments and hands them to ModuleHelper.CreateMeasModule, which
    ''' decides the actual measurement module.
    ''' </summary>
    Private Function MeasModuleCreator(ModuleManager As Object, ByVal ModuleType As Integer, ByVal ID As Integer, ByVal ComModule As Object, ByVal fNewCreate As Boolean) As Object
        Dim ComModuleObj As MainObject.ClassComModule = ComModule
        Dim ManagerObj As MainObject.ClassModuleManager = ModuleManager

        Return MainObject.ModuleHelper.CreateMeasModule(ComModuleObj, ManagerObj, ModuleType, ID, fNewCreate)
    End Function

    Private Function MonitorWindowCreator(ModObj As Object, Save As LibBridge.MonitorSave) As UserControl
        Dim MeasModuleObj As MainObject.ClassMeasModule = ModObj
        Dim LayoutManager = FormMain.GetLayoutManager()

        ' The first Case lists meter types with no dedicated monitor form; they leave the Select
        ' and get the generic FormMonitor below. 2321, 2332_2 and 234x return dedicated forms.
        ' Every other type, including the listed 2351, 2353 and 2355 ones, gets Nothing.
        Select Case MeasModuleObj.ModuleType
            ' MODULE_LR8400 To MODULE_PW4001 takes in every type value in that inclusive range.
            Case SysDefine.eMODULE_TYPE.METERMODULE2301, SysDefine.eMODULE_TYPE.METERMODULE2302, SysDefine.eMODULE_TYPE.METERMODULE2303, SysDefine.eMODULE_TYPE.METERMODULE2304, SysDefine.eMODULE_TYPE.METERMODULE2305, SysDefine.eMODULE_TYPE.METERMODULE2331, SysDefine.eMODULE_TYPE.METERMODULE2343, SysDefine.eMODULE_TYPE.METERMODULE2306, SysDefine.MODULE_CALC, SysDefine.MODULE_LR8400 To SysDefine.MODULE_PW4001
            Case SysDefine.eMODULE_TYPE.METERMODULE2321
                Return New FormMonitor2321(LayoutManager, ModObj, Save)
            Case SysDefine.eMODULE_TYPE.METERMODULE2332_2
                Return New FormMonitor2332_2(LayoutManager, ModObj, Save)
            Case SysDefine.eMODULE_TYPE.METERMODULE2341, SysDefine.eMODULE_TYPE.METERMODULE2342
                Return New FormMonitor234x(LayoutManager, ModObj, Save)
            Case SysDefine.eMODULE_TYPE.METERMODULE2351_loger, SysDefine.eMODULE_TYPE.METERMODULE2351_BLE, SysDefine.eMODULE_TYPE.METERMODULE2353, SysDefine.eMODULE_TYPE.METERMODULE2355
                Return Nothing
            Case Else
                Return Nothing
        End Select
        Dim FormMonitor = New FormMonitor(LayoutManager, ModObj, Save)
        ' Only the generic monitor forwards digit changes to the main form; the dedicated forms
        ' above are returned without this handler.
        AddHandler FormMonitor.MeasValueDigitEvent, AddressOf FormMain.ReceiveEventMeasValueDigitChanged
        Return FormMonitor
    End Function

    ''' <summary>
    ''' Opens the modal setting dialog matching the module type and returns its result. A Nothing
    ''' module, or a type with no dialog here (2355 and anything unlisted), returns Cancel without
    ''' showing anything.
    ''' </summary>
    Private Function SettingFormShower(ModObj As Object, InMapEditor As Boolean, TabPageIndex As Integer) As DialogResult
        If (ModObj Is Nothing) Then Return DialogResult.Cancel

        Dim ModuleObj As SysDefine.IModule = ModObj
        Dim FormObj As Form = Nothing
        Select Case ModuleObj.ModuleType
            Case SysDefine.eMODULE_TYPE.METERMODULE2301 _
                 , SysDefine.eMODULE_TYPE.METERMODULE2302 _
                 , SysDefine.eMODULE_TYPE.METERMODULE2303 _
                 , SysDefine.eMODULE_TYPE.METERMODULE2304 _
                 , SysDefine.eMODULE_TYPE.METERMODULE2305
                FormObj = New LibForm.FormMeas230x(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2306
                FormObj = New LibForm.FormMeas2306(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2321
                FormObj = New LibForm.FormMeas2321(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2331
                FormObj = New LibForm.FormMeas2331(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2332_2
                FormObj = New LibForm.FormMeas2332(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2341
                FormObj = New LibForm.FormMeas2341(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2342
                FormObj = New LibForm.FormMeas2342(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2343
                FormObj = New LibForm.FormMeas2343(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2351_loger _
                , SysDefine.eMODULE_TYPE.METERMODULE2351_BLE _
                , SysDefine.eMODULE_TYPE.METERMODULE2351_listener _
                , SysDefine.eMODULE_TYPE.METERMODULE2353
                FormObj = New LibForm.FormCom2351to2353(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.COMMODULE_2354
                FormObj = New LibForm.FormCom2354(ModuleObj, InMapEditor)
            Case SysDefine.eMODULE_TYPE.METERMODULE2355
        End Select
        If FormObj Is Nothing Then Return DialogResult.Cancel
        Dim ShowDialog = FormObj.ShowDialog()
        ' ShowDialog does not dispose the form when it closes, so it is disposed here after its
        ' result is captured.
        FormObj.Dispose()
        Return ShowDialog
    End Function

    Private Function MapEditorSendSettingShower(ComModule As Object) As DialogResult

        Dim FormObj = New FormSendSetting()
        ' The dialog receives its communication module only through Tag, so Tag is set before
        ' ShowDialog.
        FormObj.Tag = ComModule
        Dim Ret = FormObj.ShowDialog()
        FormObj.Dispose()
        Return Ret

    End Function

    Private Function AllPcAlarmSettingShower(SysManager As Object, Optional Member As Object = Nothing) As DialogResult
        ' TryCast turns an omitted member, or one of another type, into Nothing instead of
        ' throwing, and the form then receives Nothing.
        Dim MeasMember = TryCast(Member, MainObject.ClassMeasMember)
        Dim FormObj = New FormAllAlarmSetting(SysManager, MeasMember)
        Dim Ret = FormObj.ShowDialog()
        FormObj.Dispose()
        Return Ret
    End Function

    Public Sub ToggleSimulationMode()
        ' Flips the same flag that the "/SIM" argument sets at start-up.
        [Lib].ModuleSystem.SetSIMULATION(Not [Lib].ModuleSystem.SIMULATION)
    End Sub

    Public Property DispToolMenu() As Boolean
        Get
            Return m_DispToolMenu
        End Get
        Set(ByVal Value As Boolean)
            m_DispToolMenu = Value
        End Set
    End Property

    Public ReadOnly Property VersionNumberString As String
        Get
            Dim RetString As String

            Dim GetVer As System.Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Dim SubVerstr As String
            If GetVer.Revision = 0 Then
                SubVerstr = ""
            Else
                SubVerstr = GetVer.Revision.ToString()
            End If
            RetString = GetVer.Major.ToString + "." + GetVer.Minor.ToString("0") + GetVer.Build.ToString("0") + SubVerstr

            Return RetString
        End Get
    End Property

    ''' <summary>
    ''' Builds a new system manager bound to the current main form and makes it the one
    ''' GetCurrentSystemManager returns. A Nothing name means the last used module list. The name is
    ''' then saved as the last one, so the next Nothing call reopens it. An empty string is not
    ''' Nothing and is passed on unchanged.
    ''' </summary>
    Public Function CreateSystemManager(ConfigName As String) As MainObject.ClassSystemManager
        If ConfigName Is Nothing Then
            'モジュールリストファイル名 取得
            ConfigName = MainObject.ModuleAppSetting.GetLastModuleListName
        End If
        ActiveSystemManager = New MainObject.ClassSystemManager(ConfigName, True, FormMain)
        MainObject.ModuleAppSetting.SetLastModuleListName(ConfigName)
        Return ActiveSystemManager
    End Function

    Public Function GetCurrentSystemManager() As MainObject.ClassSystemManager
        Return ActiveSystemManager
    End Function

    Public Function GetMainForm() As FormMDI
        Return FormMain
    End Function

    ''' <summary>
    ''' Another process of the same name, or (under Mono, where programs run in processes named
    ''' after the runtime, so that the name tells nothing) another runtime process whose program
    ''' argument is this program's assembly file.
    ''' </summary>
    Public Function PrevInstance() As Boolean
        Dim objProcesses() As Process
        Dim CurrentName As String = System.Diagnostics.Process.GetCurrentProcess.ProcessName
        ' The list by name includes this process itself, so an upper bound above 0 means at least
        ' two entries, that is, another copy. When that finds none, the /proc scan below still
        ' runs; where /proc is absent, File.Exists is False for every process and the result is
        ' False.
        If Not CurrentName.StartsWith("mono", StringComparison.OrdinalIgnoreCase) Then
            '起動しているプロセスを調べる
            objProcesses = System.Diagnostics.Process.GetProcessesByName(CurrentName)
            '起動しているプロセスのリストにこのプロセスと同じ名前の
            'プロセスがあればTrueを返す
            If UBound(objProcesses) > 0 Then
                'もう起動していると判断する場合
                Return True
            End If
        End If
        ' Matched by file name only, case-insensitively, so a copy started from another folder
        ' still counts.
        Dim AssemblyFile As String = IO.Path.GetFileName(System.Reflection.Assembly.GetEntryAssembly().Location)
        Dim CurrentId As Integer = System.Diagnostics.Process.GetCurrentProcess.Id
        For Each OtherProcess As Process In System.Diagnostics.Process.GetProcesses()
            Dim CmdLineFile As String = "/proc/" & OtherProcess.Id & "/cmdline"
            ' Skips this process and any process with no cmdline file under /proc.
            If OtherProcess.Id = CurrentId OrElse Not IO.File.Exists(CmdLineFile) Then Continue For
            Try
                ' The runtime's command line: mono [options] program.exe [arguments].
                Dim Args() As String = IO.File.ReadAllText(CmdLineFile).Split(ChrW(0))
                If Not IO.Path.GetFileName(Args(0)).StartsWith("mono", StringComparison.OrdinalIgnoreCase) Then Continue For
                ' Takes the first argument after the runtime that does not begin with "-", which
                ' passes over runtime options. For example, "mono --debug App.exe /SIM" yields
                ' "App.exe".
                Dim Program As String = Args.Skip(1).FirstOrDefault(Function(a) Not a.StartsWith("-"))
                If Program IsNot Nothing AndAlso String.Equals(IO.Path.GetFileName(Program), AssemblyFile, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Catch ex As Exception
                ' A process that ended meanwhile is not a running copy.
            End Try
        Next
        Return False
    End Function

    ''' <summary>
    ''' Starts a hidden command shell that runs conime.exe and returns without waiting for it. A
    ''' failure to start is swallowed, and the process handle is released in either case.
    ''' </summary>
    Private Sub XmlSerializerBugFix()
        Dim help As New Process
        Try
            With help.StartInfo
                .FileName = "cmd.exe"
                .CreateNoWindow = True
                .Arguments = " /C conime.exe"
                .WindowStyle = ProcessWindowStyle.Hidden
            End With
            help.Start()
        Catch ex As Exception
        Finally
            help.Close()
            help.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the lines at zero-based indexes 2 and 48 to 51 of a Shift_JIS text file, in file
    ''' order. Lines past the end are simply absent: a 50-line file yields indexes 2, 48 and 49. A
    ''' Nothing or missing path returns Nothing, and a read error shows its message in a box and
    ''' then also returns Nothing.
    ''' </summary>
    Public Function Demand9688FileRead(Path As String) As List(Of String)
        If (Path Is Nothing) OrElse (IO.File.Exists(Path) = False) Then Return Nothing
        Try
            Dim sjis As Encoding = Encoding.GetEncoding("shift_jis")
            Dim AllLines As String() = IO.File.ReadAllLines(Path, sjis)
            Dim Ret As New List(Of String)
            For Counter As Integer = 0 To AllLines.GetUpperBound(0)
                Select Case Counter
                    Case 2, 48, 49, 50, 51
                        Ret.Add(AllLines(Counter))
                End Select
            Next
            Return Ret
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function

#Region "Initialize Gennect Global Variable"
    ''' <summary>
    ''' Copies "key::value" arguments into both CommandArg and GennectGlobalVariable. Prefixes are
    ''' matched case-sensitively. Splitting on "::" with empty entries removed must give exactly two
    ''' parts: "UiLanguage::ja" gives "ja", while an empty value or one that itself contains "::" is
    ''' ignored.
    ''' </summary>
    Private Sub InitializeGennectGlobalVariable()
        For Each CommandLineArg In My.Application.CommandLineArgs
            If CommandLineArg.StartsWith("GennectGuid::") Then
                Dim CommandSplit = CommandLineArg.Split(New String() {"::"}, StringSplitOptions.RemoveEmptyEntries)
                Dim ProcessId As Integer = Nothing
                If CommandSplit IsNot Nothing And CommandSplit.Length = 2 AndAlso Integer.TryParse(CommandSplit(1), ProcessId) Then
                    ' The parsed integer is stored as both CommandArg's GennectGuid and the
                    ' receiver process id, and the IPC receiver is built from it.
                    CommandArg.GetInstance().GennectGuid = ProcessId
                    GennectGlobalVariable.ProcessIdReceiver = ProcessId
                    GennectGlobalVariable.IpcGuidReceiver = New IpcGuidReceiver(ProcessId, GennectGlobalVariable.ParentAppFriendlyName)
                End If
            ElseIf CommandLineArg.StartsWith("GennectRootDir::") Then
                Dim CommandSplit = CommandLineArg.Split(New String() {"::"}, StringSplitOptions.RemoveEmptyEntries)
                If CommandSplit IsNot Nothing And CommandSplit.Length = 2 Then
                    CommandArg.GetInstance().GennectRootDir = CommandSplit(1)
                    GennectGlobalVariable.DataRootDir = CommandSplit(1)
                End If

            ElseIf CommandLineArg.StartsWith("UiLanguage::") Then
                Dim CommandSplit = CommandLineArg.Split(New String() {"::"}, StringSplitOptions.RemoveEmptyEntries)
                If CommandSplit IsNot Nothing And CommandSplit.Length = 2 Then
                    CommandArg.GetInstance().UiLanguage = CommandSplit(1)
                    GennectGlobalVariable.UiLanguage = CommandSplit(1)
                End If
            End If
        Next

        ' Runs after the loop, once every argument has been read.
        InitializeDashboardLog()
    End Sub

    ''' <summary>
    ''' Loads the dashboard log and totals its operation counts by type into DashbaordLogOperation.
    ''' Counts that do not parse as Long are skipped, and repeated types add up: two "Open" entries
    ''' with counts "3" and "5" give 8. The dictionary stays empty when the log or its summary is
    ''' missing or empty.
    ''' </summary>
    Private Sub InitializeDashboardLog()
        AppGlobalVariable.DashboardLogManager = New DashboardLogManager(String.Empty)
        AppGlobalVariable.DashbaordLogOperation = New Dictionary(Of String, Long)
        AppGlobalVariable.DashboardLogManager.Load()
        If AppGlobalVariable.DashboardLogManager._Log Is Nothing OrElse AppGlobalVariable.DashboardLogManager._Log.LogOperationSummary Is Nothing OrElse AppGlobalVariable.DashboardLogManager._Log.LogOperationSummary.Count = 0 Then
            'No need for any behavior.
        Else
            For Each LogOperation In AppGlobalVariable.DashboardLogManager._Log.LogOperationSummary
                Dim LongValue As Long = Nothing
                If Long.TryParse(LogOperation.Count, LongValue) Then
                    If Not AppGlobalVariable.DashbaordLogOperation.ContainsKey(LogOperation.Type) Then
                        AppGlobalVariable.DashbaordLogOperation(LogOperation.Type) = 0
                    End If
                    AppGlobalVariable.DashbaordLogOperation(LogOperation.Type) += LongValue
                End If
            Next
        End If
    End Sub
#End Region

#Region "Initialize Monitoring Logging"
    Private Sub InitializeLoggingSetting()
        ' The returned instance is not used further; only the effect of the GetInstance call
        ' itself remains.
        Dim DashboardLoggingSetting = XSetting.DashboardLoggingUserSetting.GetInstance()
    End Sub
#End Region

#Region "Language"
    ''' <summary>
    ''' A UiLanguage passed on the command line overrides the saved setting. The code is matched
    ''' case-insensitively and mapped to a culture name, so "zh-Hans" becomes "zh-CN", and any code
    ''' not listed falls back to "en-US". The resolved name is written back to My.Settings.Language.
    ''' </summary>
    Private Sub InitializeLanguage()
        Dim _language As String = My.Settings.Language
        If Not String.IsNullOrEmpty(GennectGlobalVariable.UiLanguage) Then
            _language = GennectGlobalVariable.UiLanguage
        End If

        Select Case _language.ToUpperInvariant()
            Case "EN"
                _language = "en-US"
            Case "JA"
                _language = "ja-JP"
            Case "IT"
                _language = "it-IT"
            Case "ZH-HANS"
                _language = "zh-CN"
            Case "DE"
                _language = "de-DE"
            Case "FR"
                _language = "fr-FR"
            Case "ES"
                _language = "es-ES"
            Case "KO"
                _language = "ko-KR"
            Case Else
                _language = "en-US"
        End Select
        ' Both the formatting and UI cultures are set on this thread, the same one that later
        ' calls Application.Run for the main form.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(_language)
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(_language)

        My.Settings.Language = _language

    End Sub
#End Region
End Module
