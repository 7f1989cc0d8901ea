Imports System.IO
Imports System.Windows.Forms
Imports Brilavel.SmartSite.LibBridge
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject
Imports Xunit

Namespace P010
    ' Line graphs and the I/O picture dialog of a layout.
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

        Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
            Return DirectCast(parent.Controls.Find(name, True)(0), T)
        End Function

        <Fact>
        Public Sub IoPictureOfTwoMembersTakesTheImagePickedForOneOfThemInItsGrid()
            Dim lm As ClassLayoutManager = NewLayout()
            Dim members As ClassMeasMember() = lm.GetSystemManager.GetAllMeasModule()(0).MeasMember
            Dim pic As String = Path.Combine(Path.GetTempPath(), ListName & ".png")
            Using bmp As New Drawing.Bitmap(8, 8)
                bmp.Save(pic, Drawing.Imaging.ImageFormat.Png)
            End Using
            ' The part as a layout file holds it: Monitor keeps its colours, MemberList its members.
            lm.AddLayoutParts(New ControlSave With {.ControlType = EnumLayoutPartsType.IoPicture, .Size = New Drawing.Size(32, 32),
                .FontSize = New ControlSave.FontSave With {.Name = "Arial"}, .IoPicture = New IoPictureItem, .Monitor = New MonitorItem,
                .MemberList = members.Select(Function(m) SysDefine.MakeMeasMemberSaveLoad(m)).ToList()})
            Dim io As ClassFormControl = lm.GetAllLayoutParts()(0)

            ' The part's setting dialog (first entry of its menu): image mode, one image per member,
            ' picked for the first member only, then OK. A refusal is closed and the dialog cancelled.
            Dim refused As Integer = 0
            Dim picked As Boolean = False
            Dim okClicked As Boolean = False
            Using t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       Dim dlg As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Name = "DialogIoPicture")
                                       Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name.Contains("MessageBox"))
                                       If box IsNot Nothing Then
                                           refused += 1
                                           box.Close()
                                       ElseIf dlg IsNot Nothing AndAlso okClicked Then
                                           Find(Of Button)(dlg, "Cancel_Button").PerformClick()
                                       ElseIf dlg IsNot Nothing AndAlso Not picked Then
                                           picked = True
                                           Find(Of RadioButton)(dlg, "RadioImage").Checked = True
                                           Find(Of CheckBox)(dlg, "CheckEx").Checked = True
                                           Dim cell As DataGridViewCell = Find(Of DataGridView)(dlg, "DataGridView1")(1, 0)
                                           cell.Tag = pic
                                           cell.Value = Path.GetFileName(pic)
                                           ' OK runs on a timer of its own, so that this one keeps ticking
                                           ' while a refusal waits in its message box.
                                           Dim once As New Timer With {.Interval = 1}
                                           AddHandler once.Tick, Sub()
                                                                     once.Dispose()
                                                                     okClicked = True
                                                                     Find(Of Button)(dlg, "OK_Button").PerformClick()
                                                                 End Sub
                                           once.Start()
                                       End If
                                   End Sub
                t.Start()
                Dim menu As ContextMenu = DirectCast(GetType(ClassFormControl).GetField("Context", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(io), ContextMenu)
                menu.MenuItems(0).PerformClick()
            End Using
            File.Delete(pic)

            Assert.Equal(0, refused)
            Dim p As IoPictureItem = io.ToControlSave().IoPicture
            Assert.True(p.ImageExMode)
            Assert.Equal({Path.GetFileName(pic), ""}, p.ImageExList.Select(Function(x) x.Image).ToArray())
        End Sub
    End Class
End Namespace
