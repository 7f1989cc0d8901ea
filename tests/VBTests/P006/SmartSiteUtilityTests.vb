Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Brilavel.SmartSite.LibBridge
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember
Imports BRILAVEL.GENNECT.One.Common.Model
Imports GENNECTXHelper
Imports MonitoringLibrary.XAccess
Imports MonitoringLibrary.XController
Imports MonitoringLibrary.XView
Imports SmartSiteUtility
Imports Xunit

Namespace P006
    ' One class, so that the tests (which share the module creators and the Settings folder) run
    ' one after another.
    Public Class SmartSiteUtilityTests
        Implements IDisposable

        ''' <summary>
        ''' Every list NewList creates is recorded here, so Dispose can delete each settings folder
        ''' a test made.
        ''' </summary>
        Private ReadOnly Lists As New List(Of String)
        ''' <summary>
        ''' A per-instance folder in the temp path for the backups, removed in Dispose.
        ''' </summary>
        Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "P006_" & Guid.NewGuid().ToString("N"))

        Public Sub New()
            ' The creators SysMain registers at start-up.
            ClassBridge.ComModuleCreator = Function(mgr, t, id, f)
                                               Select Case t
                                                   Case SysDefine.MODULE_HUB : Return New Class_HUB(DirectCast(mgr, ClassModuleManager), t, id)
                                                   Case SysDefine.MODULE_VCOM : Return New ClassVirtualComModule(DirectCast(mgr, ClassModuleManager), t, 90)
                                                   Case Else : Return New Class235x(DirectCast(mgr, ClassModuleManager), t, id)
                                               End Select
                                           End Function
            ClassBridge.MeasModuleCreator = Function(mgr, t, id, c, f) ModuleHelper.CreateMeasModule(DirectCast(c, ClassComModule), DirectCast(mgr, ClassModuleManager), t, id, f)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Each deletion is wrapped on its own, so one missing folder does not stop the rest
            ' from being removed.
            For Each n As String In Lists
                Try
                    Directory.Delete(Path.Combine(ClassSystemManager.GetSettingsRoot(), n), True)
                Catch
                End Try
            Next
            Try
                Directory.Delete(TempDir, True)
            Catch
            End Try
        End Sub

        ' A list with one LAN instrument of two channels, saved, as FormMDI makes it after the map editor.
        Private Function NewList(model As String) As ClassSystemManager
            Dim Name As String = "P006_" & Guid.NewGuid().ToString("N")
            Lists.Add(Name)
            ' Whatever model string is passed, the measurement module added below is always of
            ' type MODULE_LR8450, with channels CH1 and CH2 in V and A and no alarms.
            Dim sm As New ClassSystemManager(Name, True)
            Dim root As TreeNode = sm.GetModuleManager.GetRouteTreeNode()
            Dim cm As ClassComModule = sm.GetModuleManager.AddModuleCom(SysDefine.E_MODULEMODE.MM_GPIB, root)
            sm.SetChCountModel(cm.ComID, 1, 2)
            Dim ids As New List(Of String) From {"CH1", "CH2"}
            sm.SetModuleChannel(New Dictionary(Of String, String), model, "1", ids, ids, New List(Of String) From {"V", "A"}, New List(Of Object) From {Nothing, Nothing})
            sm.GetModuleManager.AddModuleMeas(SysDefine.MODULE_LR8450, SysDefine.SearchTreeNode(root, cm))
            ' The list is saved, so reopening it, backing it up or combining it works from its
            ' file.
            Assert.True(sm.SaveSetting())
            Return sm
        End Function

        <Fact>
        Public Sub ModuleListIsBackedUpAndRestoredAndTheOpenListIsLeftToTheMainWindow()
            Dim sm As ClassSystemManager = NewList("LR8450")
            Dim Name As String = sm.GetConfigurationName()
            Dim ListFolder As String = Path.Combine(ClassSystemManager.GetSettingsRoot(), Name)

            ' The backup lands in a folder named after the list inside TempDir, and its backup
            ' info records the list name.
            Assert.True(FormSettingBackUp.BackUpLists({Name}, TempDir))
            Assert.Contains(Name, FormSettingBackUp.GetBackUpLists(TempDir))
            Assert.Equal(Name, ModuleAppSetting.GetBackUpInfo(Path.Combine(TempDir, Name)).ListName)

            ' Another list is open: the backed-up list comes back at once.
            Directory.Delete(ListFolder, True)
            Dim IncludesCurrent As Boolean = True
            ' The open list is "other", so the restored list is not the current one:
            ' IncludesCurrent comes back False and the files are copied.
            Assert.True(FormSettingBackUp.RestoreLists({Name}, TempDir, "other", IncludesCurrent))
            Assert.False(IncludesCurrent)
            Assert.True(File.Exists(Path.Combine(ListFolder, ClassModuleManager.MODULE_LIST_FILE)))
            Dim Restored As New ClassSystemManager(Name, True)
            Assert.Single(Restored.GetAllMeasModule())

            ' The open list is not copied over while open; the main window restores it after closing it.
            Directory.Delete(ListFolder, True)
            ' Now the name matches the open list; IncludesCurrent becomes True and nothing is
            ' copied, so the folder stays missing.
            Assert.True(FormSettingBackUp.RestoreLists({Name}, TempDir, Name, IncludesCurrent))
            Assert.True(IncludesCurrent)
            Assert.False(Directory.Exists(ListFolder))
            ' A folder without backup info is no backup.
            Directory.CreateDirectory(Path.Combine(TempDir, "plain"))
            Assert.DoesNotContain("plain", FormSettingBackUp.GetBackUpLists(TempDir))
        End Sub

        <Fact>
        Public Sub CombinedListGetsTheOtherListsModulesUnderFreeComIDs()
            Dim a As ClassSystemManager = NewList("LR8450")
            Dim b As ClassSystemManager = NewList("LR8450")
            ' The second list is closed first, so CombineList reads it by name only.
            b.Close()
            Assert.True(FormModuleListCombine.CombineList(a, b.GetConfigurationName()))
            Dim Coms() As ClassComModule = a.GetAllComModule()
            Assert.Equal(2, Coms.Length)
            ' Both com modules survive with two different IDs after combining, and both
            ' measurement modules come with them.
            Assert.Equal(2, Coms.Select(Function(c) c.ComID).Distinct().Count())
            Assert.Equal(2, a.GetAllMeasModule().Length)
        End Sub

        <Fact>
        Public Sub ManageModePasswordRefusesAWrongOne()
            Assert.False(DialogInputpassword.CheckPassword("wrong", "secret"))
            Assert.True(DialogInputpassword.CheckPassword("secret", "secret"))
            ' An empty entry matches a password that was never set.
            Assert.True(DialogInputpassword.CheckPassword("", Nothing))
            Assert.False(FormLogin.CheckLogin(ClassLoginUser.DefaultAdminUser, "wrong", "secret"))
            Assert.True(FormLogin.CheckLogin(ClassLoginUser.DefaultAdminUser, "secret", "secret"))
            ' The guest user logs in with an empty entry even when a password is set.
            Assert.True(FormLogin.CheckLogin(ClassLoginUser.DefaultGuestUser, "", "secret"))
        End Sub

        <Fact>
        Public Sub AlarmLimitsAreCheckedAndAnEmptyOneIsUnset()
            Dim s As New ClassMeasMemberSetting()
            Dim Msg As String = ""
            ' A low limit of 10 above a high limit of 5 is refused, with a message explaining why.
            Assert.False(DialogAlarmSetting.SetAlarm(s, False, True, "10", "5", Msg))
            Assert.NotEqual("", Msg)
            Assert.False(DialogAlarmSetting.SetAlarm(s, False, True, "abc", "5", Msg))
            ' An empty low limit is not an error; it is stored as Single.MinValue, and the alarm
            ' is enabled with the high limit of 5.
            Assert.True(DialogAlarmSetting.SetAlarm(s, False, True, "", "5", Msg))
            Assert.True(s.Alarm.Enabled)
            Assert.Equal(Single.MinValue, s.Alarm.LoValue)
            Assert.Equal(5.0F, s.Alarm.HiValue)
            ' The internal alarm is kept apart.
            Assert.True(DialogAlarmSetting.SetAlarm(s, True, True, "1", "2", Msg))
            Assert.Equal(1.0F, s.IntAlarm.LoValue)
            Assert.Equal(5.0F, s.Alarm.HiValue)
        End Sub

        <Fact>
        Public Sub RecordingStartsOnModulesWithChannelsAndStops()
            Dim sm As ClassSystemManager = NewList("LR8450")
            Dim Msg As String = ""
            Assert.False(sm.IsRecording)
            ' The list's single instrument has two channels, so recording starts with no extra
            ' argument.
            Assert.True(FormStartStop.StartRecord(sm, Nothing, Msg))
            Assert.True(sm.IsRecording)
            FormStartStop.StopRecord(sm)
            Assert.False(sm.IsRecording)
        End Sub

        ' After a restart FormMDI.MakeCombineTable finds each instrument's module by the hash of
        ' "model#serial"; the monitor values reach no module when it is not found.
        <Fact>
        Public Sub ReopenedInstrumentModuleIsFoundByItsModelAndSerial()
            Dim Name As String = NewList("LR8450").GetConfigurationName
            Dim sm As New ClassSystemManager(Name, True)
            Dim m As ClassMeasModule = Assert.Single(sm.GetAllMeasModule())
            ' The ID is the hash of the string "model#serial", computed in this same process,
            ' widened to Long.
            Assert.Equal(CLng("LR8450#1".GetHashCode), m.InternalID)

            ' Its monitor window goes on the layout panel, also while the picture box is hidden (no
            ' background picture), and its Digits menu lists its channels in the digit dialog.
            sm.LayoutOwnerControl = New Panel
            ' A hidden picture box stands in for a layout with no background picture; the window
            ' must still go on the panel.
            sm.LayoutPictureBox = New PictureBox With {.Visible = False}
            ' The creator is set only around ShowMonitor and cleared afterwards, so no later test
            ' inherits it.
            ClassBridge.MonitorWindowCreator = Function(o, s) New FormMonitor(Nothing, o, s)
            Dim w As FormMonitor = m.ShowMonitor(New MonitorSave With {.NowMonitorSize = 1})
            ClassBridge.MonitorWindowCreator = Nothing
            Assert.Same(sm.LayoutOwnerControl, w.Parent)
            ' Its tiles take the size the layout saved, and it is saved again with it.
            Assert.Equal(1, DirectCast(w.Controls(0).Controls(0), Brilavel.SmartSite.LibLayout.ControlMonitor).MonitorSize)
            Assert.Equal(1, w.SaveMonitor().NowMonitorSize)
            Dim Channels As List(Of String) = Nothing
            AddHandler w.MeasValueDigitEvent, Sub(ms, ch) Channels = ch
            ' Clicking the first menu item raises MeasValueDigitEvent, whose channel list the
            ' handler above keeps.
            w.ContextMenu.MenuItems(0).PerformClick()
            ' The digit dialog lists both channels of the instrument.
            Assert.Equal(2, New MonitoringLibrary.XViews.DigitDisplaySettingForm(New List(Of ClassMeasModule) From {m}, Channels).ViewMeasMembers.Count)
        End Sub

        ' MAP, then Start with the instrument unchanged: FormMDI closes the list for the map editor
        ' (ActionOpenMap), the editor's Start hands the instruments back to UpdateModuleSetting and
        ' saves the list, and FormMDI opens it again (MapEditor_Disposed). An alarm before and one after.
        <Fact>
        Public Sub UnchangedInstrumentKeepsItsAlarmsAfterStart()
            Dim sm As ClassSystemManager = NewList("LR8450")
            Dim Rec As New H2300.ClassRecord
            Dim Low As New Module230x.ClassLowPower
            Dim Settings() As ClassMeasMemberSetting = Nothing
            ModuleHelper.GetSetting(sm.GetAllMeasModule()(0), Rec, Low, Settings)
            Settings(0).Alarm.Enabled = True
            ' With a high limit of 5, the value 10 set below raises an alarm.
            Settings(0).Alarm.HiValue = 5
            Settings(0).Disp.DgtNum = 7
            ModuleHelper.SetSetting(sm.GetAllMeasModule()(0), Rec, Low, Settings, 1)
            sm.SaveSetting()
            sm.Open()
            sm.GetAllMeasModule()(0).GetMeasMember(0).SetMeasValueDashboard(10, "10", "10", "", False, Nothing)

            ' The language SysMain sets at start, before any form.
            GetType(FormMDI).Assembly.GetType("SmartSiteUtility.SysMain").GetMethod("InitializeLanguage", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
            Using Main As New FormMDI()
                ' The controllers FormMDI makes at start (LoadModuleList), holding the list's instrument.
                Dim mvc As New MainViewController()
                mvc.Initiate(Main, New DataViewerModel())
                Dim rt As New RealTimeLoggingMainController(mvc)
                mvc.RTMainController = rt
                DirectCast(Main, IView).AddController(mvc)
                DirectCast(Main, IView).AddController(rt)
                ' Reflection puts the list into FormMDI's private field, as loading a list at
                ' start would.
                GetType(FormMDI).GetField("SystemManager", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Main, sm)
                Dim m As ClassMeasModule = sm.GetAllMeasModule()(0)
                ' The combine table ties the instrument's model and serial to the module's ComID
                ' and ModID.
                rt.GENNECTXSSU_Combine.MeasurementCombineList.Add(New MeasurementCombineTable With {.ComID = m.ComID, .ModID = m.ModuleID, .Model = "LR8450", .Serial = "1"})
                rt.SelectedChannels = New Dictionary(Of String, List(Of ChannelInfo)) From {{"LR8450#1", New List(Of ChannelInfo) From {New ChannelInfo("LR8450", "1", "CH1", "CH1", True), New ChannelInfo("LR8450", "1", "CH2", "CH2", True)}}}
                mvc.Model.RepositoryInterface.LanRepository.Add(New LanInterface With {.Instrument = "LR8450", .Serial = "1", .Ip = "127.0.0.1", .InstrumentPort = "LR8450", .IsChecked = True})

                ' The list is closed as the map editor requires; the product update and
                ' UpdateModuleSetting then hand the unchanged instrument back.
                sm.Close()
                rt.UpdateProduct(mvc.Model.RepositoryInterface.GetLanProductInfo(False))
                Main.UpdateModuleSetting()
                sm.SaveSetting()
                sm.Open()
                ' A second alarm, raised after the list was reopened.
                sm.GetAllMeasModule()(0).GetMeasMember(0).SetMeasValueDashboard(10, "10", "10", "", False, Nothing)
            End Using

            ModuleHelper.GetSetting(Assert.Single(sm.GetAllMeasModule()), Rec, Low, Settings)
            ' The alarm limit and digit count survive the round trip through the map editor.
            Assert.True(Settings(0).Alarm.Enabled)
            Assert.Equal(5.0F, Settings(0).Alarm.HiValue)
            Assert.Equal(7, Settings(0).Disp.DgtNum)
            ' The alarm list shows the new alarm; the first one went with its removed member.
            Dim a As ClassAlarmData = Assert.Single(sm.GetAlarmManager().GetAlarmList())
            ' The alarm text begins with the member's model#serial and its channel number.
            Assert.StartsWith("LR8450#1 #01", FormAlarmList.GetAlarmItemTexts(a)(1))
        End Sub

        ' After the map editor swaps an instrument's two channels, each layout item follows its
        ' channel once (FormMDI.UpdateLayoutList), also in a list of two instruments.
        <Fact>
        Public Sub LayoutItemFollowsItsSwappedChannelOnce()
            Dim sm As ClassSystemManager = NewList("LR8450")
            ' A second com module and measurement module give the list two instruments, each with
            ' two channels.
            Dim root As TreeNode = sm.GetModuleManager.GetRouteTreeNode()
            Dim cm As ClassComModule = sm.GetModuleManager.AddModuleCom(SysDefine.E_MODULEMODE.MM_GPIB, root)
            sm.SetChCountModel(cm.ComID, 1, 2)
            sm.GetModuleManager.AddModuleMeas(SysDefine.MODULE_LR8450, SysDefine.SearchTreeNode(root, cm))
            Dim m As ClassMeasModule = sm.GetAllMeasModule()(0)
            ' The layout file is the current layout's name with ".xml", inside the list's layout
            ' folder.
            Dim LayoutFile As String = sm.GetLayoutSettingPath(True) & Brilavel.SmartSite.LibLayout.ClassCurrentLayout.Load().CurrentLayoutName & ".xml"
            Dim Layout As New Brilavel.SmartSite.LibLayout.ClassLayoutSave
            ' One layout part shows channel 0 of the first instrument.
            Layout.LayoutParts.Add(New Brilavel.SmartSite.LibLayout.ControlSave With {.MemberList = New List(Of SysDefine.MeasMemberSaveLoad) From {New SysDefine.MeasMemberSaveLoad With {.ComID = m.ComID, .ModuleID = m.ModuleID, .MemberIndex = 0}}})
            Assert.True(Brilavel.SmartSite.Lib.ModuleSystem.ObjectSerialize(LayoutFile, Layout, False))

            GetType(FormMDI).Assembly.GetType("SmartSiteUtility.SysMain").GetMethod("InitializeLanguage", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
            Using Main As New FormMDI()
                GetType(FormMDI).GetField("SystemManager", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Main, sm)
                ' The swap maps 0 to 1 and 1 to 0. Applied twice, the item would end back on 0, so
                ' the expected 1 shows it moved only once.
                Dim Swap As New List(Of FormMDI.ChLayoutCombineInfoClass) From {New FormMDI.ChLayoutCombineInfoClass(m.ComID, m.ModuleID, 0, 1), New FormMDI.ChLayoutCombineInfoClass(m.ComID, m.ModuleID, 1, 0)}
                GetType(FormMDI).GetMethod("UpdateLayoutList", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, New Object() {Swap})
            End Using

            Layout = DirectCast(Brilavel.SmartSite.Lib.ModuleSystem.ObjectDeserialize(LayoutFile, GetType(Brilavel.SmartSite.LibLayout.ClassLayoutSave)), Brilavel.SmartSite.LibLayout.ClassLayoutSave)
            ' Read back from disk, so UpdateLayoutList must have saved the changed layout file.
            Assert.Equal(1, Layout.LayoutParts(0).MemberList(0).MemberIndex)
        End Sub

        ' The elapsed-time window closed with its title bar's close button is no longer displayed
        ' at the next start (Mono draws that title bar and sends no WM_SYSCOMMAND).
        <Fact>
        Public Sub ElapsedTimeWindowClosedByItsCloseButtonStaysHidden()
            ModuleAppSetting.InitSSUSetting()
            ' The window starts out marked for display, so the test can see the close clear this
            ' flag.
            ModuleAppSetting.ElipasedTimeParamSetting.DispElipasedTimeDlg = True
            ' The culture SysMain resolves from the saved "AUTO" at start.
            GetType(FormElapsedTime).Assembly.GetType("SmartSiteUtility.Settings").GetProperty("Default").GetValue(Nothing).Language = "en-US"
            Using f As New FormElapsedTime()
                f.Show()
                Application.DoEvents()
                Dim wp As MethodInfo = GetType(Form).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
                For Each msg As Integer In {&HA1, &HA2}
                    ' A non-client button press and release. The point is packed with y in the
                    ' high word and x in the low word: 10 pixels below the top and 14 left of the
                    ' right edge, on the title bar's close button.
                    wp.Invoke(f, New Object() {Message.Create(f.Handle, msg, New IntPtr(2), New IntPtr(((f.Top + 10) << 16) Or (f.Right - 14)))})
                Next
                Assert.False(f.Visible)
                ' Closing the window this way also clears the saved flag, so it is not shown at
                ' the next start.
                Assert.False(ModuleAppSetting.ElipasedTimeParamSetting.DispElipasedTimeDlg)
            End Using
        End Sub
    End Class
End Namespace
