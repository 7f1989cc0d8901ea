Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Brilavel.SmartSite.LibBridge
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject
Imports Xunit

Namespace P010
    ' One class, so that the tests (which share the module creators, the Settings folder and
    ' CURRENT_LAYOUT.json) run one after another.
    Public Class LayoutTests
        Implements IDisposable

        Private ReadOnly ListName As String = "P010_" & Guid.NewGuid().ToString("N")
        Private ReadOnly CsvDir As String = Path.Combine(Path.GetTempPath(), "P010_" & Guid.NewGuid().ToString("N"))

        Public Sub New()
            ' The creators the program registers at start-up (SysMain).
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

        ' A module list with one LAN instrument of two channels, as FormMDI.AddModule builds it.
        Private Function NewSystem() As ClassSystemManager
            Dim sm As New ClassSystemManager(ListName, True)
            Dim root As TreeNode = sm.GetModuleManager.GetRouteTreeNode()
            Dim cm As ClassComModule = sm.GetModuleManager.AddModuleCom(SysDefine.E_MODULEMODE.MM_GPIB, root)
            sm.SetChCountModel(cm.ComID, 1, 2)
            Dim ids As New List(Of String) From {"CH1", "CH2"}
            sm.SetModuleChannel(New Dictionary(Of String, String), "LR8450", "1", ids, New List(Of String) From {"Temp", "Volt"}, New List(Of String) From {"C", "V"}, Nothing)
            sm.GetModuleManager.AddModuleMeas(SysDefine.MODULE_LR8450, SysDefine.SearchTreeNode(root, cm))
            sm.SaveSetting()
            Return New ClassSystemManager(ListName, True)
        End Function

        ' The layout display as FormMDI hands it to the layout manager.
        Private Shared Function NewLayoutManager(sm As ClassSystemManager) As ClassLayoutManager
            sm.LayoutOwnerControl = New Panel With {.Size = New Size(800, 600), .BackColor = Color.White}
            sm.LayoutPictureBox = New PictureBox
            sm.LayoutOwnerControl.Controls.Add(sm.LayoutPictureBox)
            Dim lm As New ClassLayoutManager(sm)
            lm.CurrentLayout = ClassCurrentLayout.Load()
            Return lm
        End Function

        ' A saved line graph part of two lines, as a layout file holds it.
        Private Shared Function LineGraphSave(members As ClassMeasMember()) As ControlSave
            Dim cs As New ControlSave With {.ControlType = EnumLayoutPartsType.LineGraph, .Point = New Point(200, 200),
                .FontSize = New ControlSave.FontSave With {.Name = "Arial"}, .LineGraph = New GraphItems}
            For Each m As ClassMeasMember In members
                cs.LineGraph.aa.Add(New GraphItem With {.mmsl = SysDefine.MakeMeasMemberSaveLoad(m)})
            Next
            Return cs
        End Function

        Private Shared Sub Feed(sm As ClassSystemManager, m As ClassMeasModule, ParamArray v As Double())
            Dim list As New List(Of Dictionary(Of String, Object))
            For i As Integer = 0 To v.Length - 1
                Dim s As String = v(i).ToString(Globalization.CultureInfo.InvariantCulture)
                list.Add(New Dictionary(Of String, Object) From {{"ComID", m.ComID}, {"ModID", m.ModuleID}, {"ChIndex", i}, {"value", s}, {"exp", s}, {"value2", v(i)}, {"si", ""}})
            Next
            sm.GetComModule(m.ComID).MonitorSetValue(list)
        End Sub

        <Fact>
        Public Sub LayoutWithPictureLabelsGraphAndButtonIsSavedAndLoadedBackTheSame()
            Dim sm As ClassSystemManager = NewSystem()
            Dim members As ClassMeasMember() = sm.GetAllMeasModule()(0).MeasMember
            Dim lm As ClassLayoutManager = NewLayoutManager(sm)
            Using bmp As New Bitmap(40, 30)
                bmp.Save(sm.GetLayoutSettingPath(True) & "pic.png", Imaging.ImageFormat.Png)
            End Using

            lm.AddLayoutParts(EnumLayoutPartsType.PictureBox, "pic.png", Nothing, New Point(0, 0))
            lm.AddLayoutParts(EnumLayoutPartsType.MeasLabel, New List(Of ClassMeasMember) From {members(0)}, Nothing, New Point(100, 10))
            lm.AddLayoutParts(EnumLayoutPartsType.MeasLabel, New List(Of ClassMeasMember) From {members(1)}, Nothing, New Point(100, 60))
            lm.AddLayoutParts(LineGraphSave(members))
            lm.AddLayoutParts(EnumLayoutPartsType.Button, "Other", Nothing, New Point(10, 400))
            lm.SaveLayout("L1")
            lm.CurrentLayout.Save()

            Dim file1 As String = sm.GetLayoutSettingPath(True) & "L1.xml"
            Dim saved As String = File.ReadAllText(file1)
            Assert.Contains("<ControlTypeForXml>17</ControlTypeForXml>", saved)
            Assert.Equal("L1", ClassCurrentLayout.Load().CurrentLayoutName)

            ' A fresh display loads it back: the same parts, bound to the same members.
            Dim lm2 As ClassLayoutManager = NewLayoutManager(sm)
            lm2.LoadLayout("L1")
            Dim parts As ClassFormControl() = lm2.GetAllLayoutParts()
            Assert.Equal({EnumLayoutPartsType.PictureBox, EnumLayoutPartsType.MeasLabel, EnumLayoutPartsType.MeasLabel, EnumLayoutPartsType.LineGraph, EnumLayoutPartsType.Button},
                         parts.Select(Function(p) p.GetControlType()).ToArray())
            Assert.NotNull(DirectCast(parts(0).LayoutControl, PictureBox).Image)
            Assert.Equal("Other", parts(4).LayoutControl.Text)
            Dim l2 As ControlSave = parts(2).ToControlSave()
            Assert.Equal(members(1).MeasMemberIndex, Assert.Single(l2.MemberList).MemberIndex)
            Dim g As ControlSave = parts(3).ToControlSave()
            Assert.Equal({0, 1}, g.LineGraph.aa.Select(Function(i) i.mmsl.MemberIndex).ToArray())

            lm2.SaveLayout("L2")
            Assert.Equal(saved, File.ReadAllText(sm.GetLayoutSettingPath(True) & "L2.xml"))
        End Sub

        <Fact>
        Public Sub LineGraphPlotsItsMembersAndWritesItsCsvLogWithTheDatedBackup()
            Dim sm As ClassSystemManager = NewSystem()
            Dim m As ClassMeasModule = sm.GetAllMeasModule()(0)
            Dim lm As ClassLayoutManager = NewLayoutManager(sm)
            lm.CurrentLayout.CurrentLayoutName = "L1"
            lm.AddLayoutParts(LineGraphSave(m.MeasMember))

            Dim start As New Date(2024, 5, 6, 7, 8, 9)
            sm.StartMonitor(1000, New Dictionary(Of String, Object) From {
                {"csvTargetDir", CsvDir}, {"csvFileNameBody", "log"}, {"csvBackupDate", "yyyyMMdd"},
                {"spr", ","}, {"decimalPoint", "."}, {"decimalPointNumberCsv", 3}, {"comment", "run 1"}, {"timeNow", start}})
            Feed(sm, m, 1.0, 2.0)        ' the first round only marks the start
            Feed(sm, m, 12.5, -3.25)
            Feed(sm, m, 13.0, 4.0)
            sm.StopMonitor()

            Dim lines As String() = File.ReadAllLines(Path.Combine(CsvDir, "log_L1_1.csv"))
            Assert.Equal("comment,""run 1""", lines(2))
            Assert.Equal("Graph1,LR8450#1,Temp,Inst", lines(6))
            Assert.Equal("No.,Date,Time,,Graph1(C),Graph2(V)", lines(9))
            Assert.Equal({"1", "2"}, lines.Skip(10).Select(Function(l) l.Split(","c)(0)).ToArray())
            Assert.Equal({12.5, -3.25}, lines(10).Split(","c).Skip(4).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray())
            Assert.Equal({13.0, 4.0}, lines(11).Split(","c).Skip(4).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray())
            Dim backup As String = Path.Combine(CsvDir, "log_L1_1_" & m.MeasMember(0).MeasDate.ToString("yyyyMMdd") & ".csv")
            Assert.Equal(lines, File.ReadAllLines(backup))
        End Sub
    End Class
End Namespace
