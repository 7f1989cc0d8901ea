Imports System.IO
Imports System.Windows.Forms
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.LibBridge
Imports Brilavel.SmartSite.MainObject
Imports Xunit

Namespace P002
    ' One class, so that the tests (which share the module creators, SIMULATION and the Settings
    ' folder) run one after another.
    Public Class ObjectModelTests
        Implements IDisposable

        ''' <summary>
        ''' xUnit builds a fresh instance for each test, so every test gets its own settings folder
        ''' under the settings root, and Dispose removes it.
        ''' </summary>
        Private ReadOnly ListName As String = "P002_" & Guid.NewGuid().ToString("N")

        Public Sub New()
            ' The creators the program registers at start-up (SysMain).
            ClassBridge.ComModuleCreator = Function(mgr, t, id, f)
                                               Select Case t
                                                   Case SysDefine.MODULE_HUB : Return New Class_HUB(DirectCast(mgr, ClassModuleManager), t, id)
                                                   ' The virtual com module is constructed with the
                                                   ' constant 90 in place of the requested id.
                                                   Case SysDefine.MODULE_VCOM : Return New ClassVirtualComModule(DirectCast(mgr, ClassModuleManager), t, 90)
                                                   ' Every com type other than the hub and the virtual
                                                   ' com, including the MM_GPIB type AddInstrument
                                                   ' uses, becomes a Class235x.
                                                   Case Else : Return New Class235x(DirectCast(mgr, ClassModuleManager), t, id)
                                               End Select
                                           End Function
            ' Casts the com module back from Object and hands the fNewCreate flag through to
            ' ModuleHelper.CreateMeasModule, which picks the class from the type; the tests assert
            ' that MODULE_LR8450 yields a Class_LR8450.
            ClassBridge.MeasModuleCreator = Function(mgr, t, id, c, f) ModuleHelper.CreateMeasModule(DirectCast(c, ClassComModule), DirectCast(mgr, ClassModuleManager), t, id, f)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                ' The catch ignores a folder that was never written, for example when a test
                ' failed before SaveSetting.
                Directory.Delete(Path.Combine(ClassSystemManager.GetSettingsRoot(), ListName), True)
            Catch
            End Try
        End Sub

        ' As FormMDI.AddModule does for a LAN instrument: a HUB com module and the instrument under it.
        Private Shared Function AddInstrument(sm As ClassSystemManager, model As String, serial As String, ModuleType As Integer, units As String(), alarms As List(Of Object)) As ClassMeasModule
            Dim root As TreeNode = sm.GetModuleManager.GetRouteTreeNode()
            Dim cm As ClassComModule = sm.GetModuleManager.AddModuleCom(SysDefine.E_MODULEMODE.MM_GPIB, root)
            ' The channel count is taken from the units array, so every unit becomes one channel.
            sm.SetChCountModel(cm.ComID, 1, units.Length)
            ' With units {"V", "A"} this gives ids CH1 and CH2, and the comments below become
            ' "Name CH1" and "Name CH2".
            Dim ids As List(Of String) = Enumerable.Range(1, units.Length).Select(Function(i) "CH" & i).ToList()
            ' Alarms holds one entry per channel: an Object() of low and high limit strings, or
            ' Nothing for no alarm.
            sm.SetModuleChannel(New Dictionary(Of String, String), model, serial, ids, ids.Select(Function(i) "Name " & i).ToList(), units.ToList(), alarms)
            ' SearchTreeNode finds the new com module's node, so the measurement module is added
            ' beneath that com module and not under the root.
            Return sm.GetModuleManager.AddModuleMeas(ModuleType, SysDefine.SearchTreeNode(root, cm))
        End Function

        ''' <summary>
        ''' Builds one monitor record in the shape MonitorSetValue consumes. The number is written
        ''' with the invariant culture, so 12.5 is always "12.5", whatever the machine's culture.
        ''' </summary>
        Private Shared Function Entry(m As ClassMeasModule, ch As Integer, v As Double) As Dictionary(Of String, Object)
            Return New Dictionary(Of String, Object) From {
                {"ComID", m.ComID}, {"ModID", m.ModuleID}, {"ChIndex", ch},
                {"value", v.ToString(Globalization.CultureInfo.InvariantCulture)}, {"exp", v.ToString(Globalization.CultureInfo.InvariantCulture)},
                {"value2", v}, {"si", ""}}
        End Function

        <Fact>
        Public Sub ModuleListIsSavedAndLoadedBackWithModulesMembersAndAlarms()
            Dim sm As New ClassSystemManager(ListName, True)
            ' CH1 gets limits -5 and 10; CH2 gets none, which the assertions below check after the
            ' reload.
            Dim alarms As New List(Of Object) From {New Object() {"-5", "10"}, Nothing}
            Dim m As ClassMeasModule = AddInstrument(sm, "LR8450", "123", SysDefine.MODULE_LR8450, {"V", "A"}, alarms)
            Assert.IsType(Of Class_LR8450)(m)
            Assert.True(sm.SaveSetting())
            Assert.True(File.Exists(Path.Combine(ClassSystemManager.GetSettingsRoot(), ListName, ClassModuleManager.MODULE_LIST_FILE)))

            ' A second manager on the same name reads the list back from the file SaveSetting
            ' wrote, not from the objects in memory.
            Dim loaded As New ClassSystemManager(ListName, True)
            Dim lm As ClassMeasModule = loaded.GetMeasModule(m.ComID, 1)
            Assert.IsType(Of Class_LR8450)(lm)
            ' The string ID joins the model and serial with '#'.
            Assert.Equal("LR8450#123", lm.GetStringID())
            Assert.Equal(2, lm.MeasMember.Length)
            Assert.Equal("Name CH2", lm.MeasMember(1).Comment)
            Assert.Equal("A", lm.MeasMember(1).Unit)
            Dim s As ModuleMeasMember.ClassMeasMemberSetting = lm.MeasMember(0).GetMemberSetting()
            Assert.True(s.Alarm.Enabled)
            Assert.Equal(-5.0!, s.Alarm.LoValue)
            Assert.Equal(10.0!, s.Alarm.HiValue)
            Assert.False(lm.MeasMember(1).AlarmEnabled)
        End Sub

        <Fact>
        Public Sub MemberFormatsItsValueAndRaisesItsAlarmPastTheLimit()
            Dim sm As New ClassSystemManager(ListName, True)
            ' Only a high limit of 10 is given; the low limit string is empty.
            Dim m As ClassMeasModule = AddInstrument(sm, "PW3360", "77", SysDefine.MODULE_PW3360, {"V"}, New List(Of Object) From {New Object() {"", "10"}})
            Dim r As H2300.ClassRecord = Nothing, l As Module230x.ClassLowPower = Nothing, ms As ModuleMeasMember.ClassMeasMemberSetting() = Nothing
            ModuleHelper.GetSetting(m, r, l, ms)
            ' With two digits, 12.345 is shown as "12.35" followed by a space and the unit.
            ms(0).Disp.DgtNum = 2
            ModuleHelper.SetSetting(m, r, l, ms, m.ModuleID)
            sm.SaveSetting()
            sm = New ClassSystemManager(ListName, True)   ' the alarm manager listens to an opened list
            Dim member As ClassMeasMember = sm.GetMeasModule(m.ComID, 1).MeasMember(0)
            Assert.Equal("12.35 V", member.FormatWithSpace(12.345!))

            Dim raised As New List(Of ClassAlarmData)
            AddHandler sm.GetAlarmManager.AlarmOccur, Sub(sender, list) raised.AddRange(list)
            ' 9.5 stays under the high limit of 10, so no alarm is raised.
            sm.GetComModule(m.ComID).MonitorSetValue(New List(Of Dictionary(Of String, Object)) From {Entry(m, 0, 9.5)})
            Assert.False(member.IsAlarm)
            Assert.Empty(raised)
            ' 12.5 exceeds 10; exactly one alarm arrives through AlarmOccur, carrying the member,
            ' the limit and the value.
            sm.GetComModule(m.ComID).MonitorSetValue(New List(Of Dictionary(Of String, Object)) From {Entry(m, 0, 12.5)})
            Assert.True(member.IsAlarm)
            Dim a As ClassAlarmData = Assert.Single(raised)
            Assert.Same(member, a.AlarmMember)
            Assert.Equal(10.0!, a.HiValue)
            Assert.Equal(12.5!, a.Value)
            Assert.Equal("Measurement", a.rpAlarmType)
            ' The status is a bit set: occurrence and the unrecognized state are combined with Or.
            Assert.Equal(ClassAlarmManager.EnumAlarmStatus.AlarmStatus_Occur Or ClassAlarmManager.EnumAlarmStatus.AlarmStatus_UnRecognized, sm.GetAlarmManager.GetAlarmStatus(member, 0))

            ' Back within the limits the alarm recovers; it stays unrecognized until recognized.
            sm.GetComModule(m.ComID).MonitorSetValue(New List(Of Dictionary(Of String, Object)) From {Entry(m, 0, 9.0)})
            Assert.False(member.IsAlarm)
            Assert.Equal(ClassAlarmManager.EnumAlarmStatus.AlarmStatus_UnRecognized, sm.GetAlarmManager.GetAlarmStatus(member, 0))
            sm.GetAlarmManager.AlarmRecognize(member)
            Assert.Equal(ClassAlarmManager.EnumAlarmStatus.AlarmStatus_None, sm.GetAlarmManager.GetAlarmStatus(member, 0))
        End Sub

        <Fact>
        Public Sub MR8847AHandsOutAndTakesItsChannelSettings()
            Dim sm As New ClassSystemManager(ListName, True)
            ' Nothing for alarms gives the channel no alarm limits.
            Dim m As ClassMeasModule = AddInstrument(sm, "MR8847A", "8", SysDefine.MODULE_MR8847A, {"V"}, Nothing)
            Dim r As H2300.ClassRecord = Nothing, l As Module230x.ClassLowPower = Nothing, ms As ModuleMeasMember.ClassMeasMemberSetting() = Nothing
            ModuleHelper.GetSetting(m, r, l, ms)
            ms(0).Comment = "Edited"
            ModuleHelper.SetSetting(m, r, l, ms, m.ModuleID)
            ' SetSetting applies to the live member at once, without a save or reload.
            Assert.Equal("Edited", m.MeasMember(0).Comment)
        End Sub

        <Fact>
        Public Sub CalculationModuleComputesItsChannelsFromOtherMembersThroughRpn()
            Dim sm As New ClassSystemManager(ListName, True)
            ' Two channels under serial "5". The expression below addresses them as
            ' model#serial#two-digit channel number.
            Dim m As ClassMeasModule = AddInstrument(sm, "LR8450", "5", SysDefine.MODULE_LR8450, {"V", "V"}, Nothing)
            ' As FormMDI.NewComModule does for the calculation channels (E_MODULEMODE.MM_CALC as the module type).
            Dim calc As ClassVirtualCalcModule = DirectCast(AddInstrument(sm, "CALC", "999999999", SysDefine.E_MODULEMODE.MM_CALC, {"V"}, Nothing), ClassVirtualCalcModule)
            Dim c As ModuleCALC.ClassSettingCALC = Nothing, ms As ModuleMeasMember.ClassMeasMemberSetting() = Nothing
            calc.GetSetting(c, ms)
            ' With CH1 = 3 and CH2 = 7 the RPN expression gives (3 + 7) / 2 = 5, the value
            ' asserted after the monitor update.
            c.Expressions.Add("LR8450#5#01 LR8450#5#02 + 2 /")
            calc.SetSetting(c, ms, 1)

            ' Feeding values to the instrument's com module alone also updates the calculation
            ' member, so the calculation reacts to other modules' monitor values.
            sm.GetComModule(m.ComID).MonitorSetValue(New List(Of Dictionary(Of String, Object)) From {Entry(m, 0, 3.0), Entry(m, 1, 7.0)})
            Assert.Equal(5.0!, calc.MeasMember(0).MeasValue)
            Assert.Equal("Name CH1", calc.MeasMember(0).Comment)

            ' The expression, the channel and the alarm collection state come back with the saved list.
            calc.AlarmCollectSetting = New Module2300MeasModule.ClassAlarmCollectSetting With {.CollectedAlarmNo = 3}
            sm.SaveSetting()
            sm = New ClassSystemManager(ListName, True)
            calc = DirectCast(sm.GetMeasModule(calc.ComID, 1), ClassVirtualCalcModule)
            Assert.Equal("Name CH1", calc.MeasMember(0).Comment)
            Assert.Equal(3, calc.AlarmCollectSetting.CollectedAlarmNo)
            ' After the reload, (1 + -7) / 2 = -3 shows the expression was restored along with the
            ' channel.
            sm.GetComModule(m.ComID).MonitorSetValue(New List(Of Dictionary(Of String, Object)) From {Entry(m, 0, 1.0), Entry(m, 1, -7.0)})
            Assert.Equal(-3.0!, calc.MeasMember(0).MeasValue)
        End Sub

        <Fact>
        Public Sub CalculatedChannelTakesTheValueLineGraphsReadAndItsModuleTellsThemOncePerList()
            Dim sm As New ClassSystemManager(ListName, True)
            Dim calc As ClassVirtualCalcModule = DirectCast(AddInstrument(sm, "CALC", "999999999", SysDefine.E_MODULEMODE.MM_CALC, {"W"}, Nothing), ClassVirtualCalcModule)
            Dim c As ModuleCALC.ClassSettingCALC = Nothing, ms As ModuleMeasMember.ClassMeasMemberSetting() = Nothing
            calc.GetSetting(c, ms)
            ' The product of the two named members; with -1.5 and 2.5 it is -3.75.
            c.Expressions.Add("PW3360#1#01 PW3360#1#02 *")
            calc.SetSetting(c, ms, 1)

            ' A line graph plots MeasValueExp and writes it to its CSV when StrMeasValue is a number.
            calc.Calculate(New Dictionary(Of String, Double) From {{"PW3360#1#01", -1.5}, {"PW3360#1#02", 2.5}}, False)
            Assert.Equal(-3.75!, calc.MeasMember(0).MeasValueExp)
            ' StrMeasValue must parse as an invariant-culture number equal to the plotted value.
            Assert.Equal(-3.75!, Single.Parse(calc.MeasMember(0).StrMeasValue, Globalization.CultureInfo.InvariantCulture))

            ' Line graphs listen to the module: it tells them once for each list its com module gets.
            Dim told As Integer = 0
            AddHandler calc.UpdateMeasValue, Sub(m) told += 1
            ' Even an empty list triggers exactly one UpdateMeasValue.
            sm.GetComModule(calc.ComID).MonitorSetValue(New List(Of Dictionary(Of String, Object)))
            Assert.Equal(1, told)
        End Sub

        <Fact>
        Public Sub UnderSimMembersTakeValuesWithinTheDebugValueRanges()
            Dim sm As New ClassSystemManager(ListName, True)
            Dim m As ClassMeasModule = AddInstrument(sm, "PQ3100", "9", SysDefine.MODULE_PQ3100, {"V"}, Nothing)
            ' A row for this com module whose range bounds 20 and 30 are the ones checked below.
            Dim csv As String = Path.Combine(Application.StartupPath, "DebugValue.csv")
            File.WriteAllText(csv, String.Format("{0},1,1,20,30,R{1}", m.ComID, Environment.NewLine))
            ' Simulation is a process-wide switch; the finally below turns it off again so later
            ' tests read real values.
            ModuleSystem.SetSIMULATION(True)
            Try
                For i As Integer = 1 To 5
                    ' The 1000 fed in lies outside 20 to 30, so each of the five passes shows the
                    ' simulated value replaced it.
                    sm.GetComModule(m.ComID).MonitorSetValue(New List(Of Dictionary(Of String, Object)) From {Entry(m, 0, 1000.0)})
                    Dim v As Single = m.MeasMember(0).MeasValue
                    Assert.InRange(v, 20.0!, 30.0!)
                Next
            Finally
                ModuleSystem.SetSIMULATION(False)
                File.Delete(csv)
            End Try
        End Sub
    End Class
End Namespace
