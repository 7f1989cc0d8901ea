Imports System.IO
Imports System.Windows.Forms
Imports Brilavel.SmartSite.LibBridge
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject
Imports Xunit

Namespace P010
    ' Line graphs of a layout.
    Public Class GraphTests
        Implements IDisposable

        Private ReadOnly ListName As String = "P010_" & Guid.NewGuid().ToString("N")
        Private ReadOnly CsvDir As String = Path.Combine(Path.GetTempPath(), "P010_" & Guid.NewGuid().ToString("N"))

        Public Sub New()
            ClassBridge.ComModuleCreator = Function(mgr, t, id, f) New Class_HUB(DirectCast(mgr, ClassModuleManager), t, id)
            ClassBridge.MeasModuleCreator = Function(mgr, t, id, c, f) ModuleHelper.CreateMeasModule(DirectCast(c, ClassComModule), DirectCast(mgr, ClassModuleManager), t, id, f)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                Directory.Delete(Path.Combine(ClassSystemManager.GetSettingsRoot(), ListName), True)
                Directory.Delete(CsvDir, True)
            Catch
            End Try
        End Sub

        ' The layout "L1" over one LAN instrument of two channels.
        Private Function NewLayout() As ClassLayoutManager
            Dim sm As New ClassSystemManager(ListName, True)
            Dim root As TreeNode = sm.GetModuleManager.GetRouteTreeNode()
            Dim cm As ClassComModule = sm.GetModuleManager.AddModuleCom(SysDefine.E_MODULEMODE.MM_GPIB, root)
            sm.SetChCountModel(cm.ComID, 1, 2)
            sm.SetModuleChannel(New Dictionary(Of String, String), "LR8450", "1", New List(Of String) From {"CH1", "CH2"}, New List(Of String) From {"Temp", "Volt"}, New List(Of String) From {"C", "V"}, Nothing)
            sm.GetModuleManager.AddModuleMeas(SysDefine.MODULE_LR8450, SysDefine.SearchTreeNode(root, cm))
            sm.LayoutOwnerControl = New Panel With {.Size = New Drawing.Size(800, 600)}
            sm.LayoutPictureBox = New PictureBox
            sm.LayoutOwnerControl.Controls.Add(sm.LayoutPictureBox)
            Dim lm As New ClassLayoutManager(sm)
            lm.CurrentLayout = ClassCurrentLayout.Load()
            lm.CurrentLayout.CurrentLayoutName = "L1"
            Return lm
        End Function

        ' A line graph of both channels, plotting one point per interval.
        Private Function NewGraphLayout(interval As INTERVAL_TIME_INDEX) As ClassSystemManager
            Dim lm As ClassLayoutManager = NewLayout()
            Dim cs As New ControlSave With {.ControlType = EnumLayoutPartsType.LineGraph, .FontSize = New ControlSave.FontSave With {.Name = "Arial"},
                .LineGraph = New GraphItems With {.UpdateInterval = interval}}
            For Each m As ClassMeasMember In lm.GetSystemManager.GetAllMeasModule()(0).MeasMember
                cs.LineGraph.aa.Add(New GraphItem With {.mmsl = SysDefine.MakeMeasMemberSaveLoad(m)})
            Next
            lm.AddLayoutParts(cs)
            Return lm.GetSystemManager
        End Function

        ' Monitors for the given rounds of readings and returns the graph's CSV log (each run
        ' writes a file of its own).
        Private Function Monitor(sm As ClassSystemManager, intervalMs As Integer, rounds As Integer) As String()
            If Directory.Exists(CsvDir) Then Directory.Delete(CsvDir, True)
            sm.StartMonitor(intervalMs, New Dictionary(Of String, Object) From {
                {"csvTargetDir", CsvDir}, {"csvFileNameBody", "log"}, {"spr", ","}, {"decimalPoint", "."}, {"decimalPointNumberCsv", 3}, {"comment", ""}})
            Dim m As ClassMeasModule = sm.GetAllMeasModule()(0)
            For r As Integer = 1 To rounds
                Dim list As New List(Of Dictionary(Of String, Object))
                For i As Integer = 0 To 1
                    list.Add(New Dictionary(Of String, Object) From {{"ComID", m.ComID}, {"ModID", m.ModuleID}, {"ChIndex", i}, {"value", "1"}, {"exp", "1"}, {"value2", 1.0}, {"si", ""}})
                Next
                sm.GetComModule(m.ComID).MonitorSetValue(list)
            Next
            sm.StopMonitor()
            Return File.ReadAllLines(Directory.GetFiles(CsvDir).Single())
        End Function

        <Fact>
        Public Sub LineGraphPlotsAtItsChosenIntervalWhateverTheLastRunFellBackTo()
            Dim sm As ClassSystemManager = NewGraphLayout(INTERVAL_TIME_INDEX.MIN01)
            ' One minute is no whole multiple of 7 s, so that run plots every round.
            Assert.Equal("GraphInterval,7 sec", Monitor(sm, 7000, 0)(1))
            Assert.Equal("GraphInterval,1 min", Monitor(sm, 2000, 0)(1))
        End Sub

        <Fact>
        Public Sub StoppingRightAfterALongIntervalPointWritesItWithoutWaitingForTheScreen()
            Dim sm As ClassSystemManager = NewGraphLayout(INTERVAL_TIME_INDEX.MIN05)
            ' At 1 s a 5-min point takes 300 rounds, after the first round that marks the start.
            Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            Dim lines As String() = Monitor(sm, 1000, 301)
            Assert.InRange(watch.Elapsed.TotalSeconds, 0, 5)
            Assert.Equal("1", lines.Last().Split(","c)(0))
        End Sub
    End Class
End Namespace
