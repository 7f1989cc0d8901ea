Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Brilavel.SmartSite.LibBridge
Imports Brilavel.SmartSite.LibLayout
Imports Brilavel.SmartSite.MainObject
Imports Xunit

' The VB parts keep process-wide state (the module creators, SIMULATION, DebugValue.csv, the
' Settings folder), so the test classes of this assembly run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace P010
    ' One class, so that the tests (which share the module creators, the Settings folder and
    ' CURRENT_LAYOUT.json) run one after another.
    Public Class LayoutTests
        Implements IDisposable

        ''' <summary>
        ''' A fresh GUID per instance keeps each test's module list folder apart; xUnit builds a new
        ''' class instance for every test, so no test sees another's saved settings.
        ''' </summary>
        Private ReadOnly ListName As String = "P010_" & Guid.NewGuid().ToString("N")
        ''' <summary>
        ''' Each test gets its own CSV target folder under the temp path, and Dispose removes it
        ''' with the list folder.
        ''' </summary>
        Private ReadOnly CsvDir As String = Path.Combine(Path.GetTempPath(), "P010_" & Guid.NewGuid().ToString("N"))

        ''' <summary>
        ''' ClassBridge holds these creators as shared state, so every test sets them again before
        ''' building a system. Without them the module manager would have no way to make the HUB and
        ''' measurement modules that NewSystem adds.
        ''' </summary>
        Public Sub New()
            ' The creators the program registers at start-up (SysMain).
            ClassBridge.ComModuleCreator = Function(mgr, t, id, f) New Class_HUB(DirectCast(mgr, ClassModuleManager), t, id)
            ClassBridge.MeasModuleCreator = Function(mgr, t, id, c, f) ModuleHelper.CreateMeasModule(DirectCast(c, ClassComModule), DirectCast(mgr, ClassModuleManager), t, id, f)
        End Sub

        ''' <summary>
        ''' Cleanup is best effort. A folder that was never made, such as CsvDir in tests that never
        ''' monitor, throws, and the empty Catch swallows it so the test result stands.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                Directory.Delete(Path.Combine(ClassSystemManager.GetSettingsRoot(), ListName), True)
                Directory.Delete(CsvDir, True)
            Catch
            End Try
        End Sub

        ' A module list with one LAN instrument of two channels, as FormMDI.AddModule builds it.
        Private Function NewSystem() As ClassSystemManager
            ' The first manager is only used to build and save the list; the function returns a
            ' second one read back from disk.
            Dim sm As New ClassSystemManager(ListName, True)
            Dim root As TreeNode = sm.GetModuleManager.GetRouteTreeNode()
            ' The communication module is hung under the route tree's root; the measurement module
            ' below is placed under that same node, found again with SearchTreeNode.
            Dim cm As ClassComModule = sm.GetModuleManager.AddModuleCom(SysDefine.E_MODULEMODE.MM_GPIB, root)
            sm.SetChCountModel(cm.ComID, 1, 2)
            Dim ids As New List(Of String) From {"CH1", "CH2"}
            ' The channel ids, names and units given here come back later as the graph's CSV
            ' headers, such as "Temp" and the "(C)" and "(V)" column suffixes.
            sm.SetModuleChannel(New Dictionary(Of String, String), "LR8450", "1", ids, New List(Of String) From {"Temp", "Volt"}, New List(Of String) From {"C", "V"}, Nothing)
            sm.GetModuleManager.AddModuleMeas(SysDefine.MODULE_LR8450, SysDefine.SearchTreeNode(root, cm))
            ' Saving and then constructing a new manager from ListName means every test works on a
            ' module list as it is loaded from the Settings folder, not on objects still held in
            ' memory.
            sm.SaveSetting()
            Return New ClassSystemManager(ListName, True)
        End Function

        ' The layout display as FormMDI hands it to the layout manager.
        Private Shared Function NewLayoutManager(sm As ClassSystemManager) As ClassLayoutManager
            ' The layout parts need an owner control and a picture box to draw into; an 800 by 600
            ' white panel stands in for the display form.
            sm.LayoutOwnerControl = New Panel With {.Size = New Size(800, 600), .BackColor = Color.White}
            sm.LayoutPictureBox = New PictureBox
            sm.LayoutOwnerControl.Controls.Add(sm.LayoutPictureBox)
            Dim lm As New ClassLayoutManager(sm)
            ' The current layout comes from the shared CURRENT_LAYOUT file, so each new layout
            ' manager starts with whatever layout name was last saved there.
            lm.CurrentLayout = ClassCurrentLayout.Load()
            Return lm
        End Function

        ' A saved line graph part of two lines, as a layout file holds it.
        Private Shared Function LineGraphSave(members As ClassMeasMember()) As ControlSave
            ' An Arial font and a non-null GraphItems are set up front; LineGraph.aa is filled
            ' right below and must exist first.
            Dim cs As New ControlSave With {.ControlType = EnumLayoutPartsType.LineGraph, .Point = New Point(200, 200),
                .FontSize = New ControlSave.FontSave With {.Name = "Arial"}, .LineGraph = New GraphItems}
            For Each m As ClassMeasMember In members
                ' One graph item per member, in member order, so graph item i plots member i; the
                ' round-trip test checks the indices 0 and 1 in that order.
                cs.LineGraph.aa.Add(New GraphItem With {.mmsl = SysDefine.MakeMeasMemberSaveLoad(m)})
            Next
            Return cs
        End Function

        ''' <summary>
        ''' Feed hands one round of readings to the communication module, as the instrument would.
        ''' Value i goes to channel index i, so Feed(sm, m, 12.5, -3.25) sets CH1 to 12.5 and CH2 to
        ''' -3.25.
        ''' </summary>
        Private Shared Sub Feed(sm As ClassSystemManager, m As ClassMeasModule, ParamArray v As Double())
            Dim list As New List(Of Dictionary(Of String, Object))
            For i As Integer = 0 To v.Length - 1
                ' The invariant culture keeps the text form culture-free: -3.25 becomes "-3.25"
                ' even under a comma-decimal culture.
                Dim s As String = v(i).ToString(Globalization.CultureInfo.InvariantCulture)
                ' Both the text ("value", "exp") and the raw double ("value2") are passed, and the
                ' "si" entry is left empty.
                list.Add(New Dictionary(Of String, Object) From {{"ComID", m.ComID}, {"ModID", m.ModuleID}, {"ChIndex", i}, {"value", s}, {"exp", s}, {"value2", v(i)}, {"si", ""}})
            Next
            sm.GetComModule(m.ComID).MonitorSetValue(list)
        End Sub

        ''' <summary>
        ''' This test builds a layout of five parts, saves it, reloads it in a fresh display, and
        ''' checks that the reloaded layout saves to the same text.
        ''' </summary>
        <Fact>
        Public Sub LayoutWithPictureLabelsGraphAndButtonIsSavedAndLoadedBackTheSame()
            Dim sm As ClassSystemManager = NewSystem()
            Dim members As ClassMeasMember() = sm.GetAllMeasModule()(0).MeasMember
            Dim lm As ClassLayoutManager = NewLayoutManager(sm)
            Using bmp As New Bitmap(40, 30)
                ' The picture is written into the layout settings folder, so the PictureBox part
                ' can refer to it by the bare file name "pic.png".
                bmp.Save(sm.GetLayoutSettingPath(True) & "pic.png", Imaging.ImageFormat.Png)
            End Using

            lm.AddLayoutParts(EnumLayoutPartsType.PictureBox, "pic.png", Nothing, New Point(0, 0))
            lm.AddLayoutParts(EnumLayoutPartsType.MeasLabel, New List(Of ClassMeasMember) From {members(0)}, Nothing, New Point(100, 10))
            lm.AddLayoutParts(EnumLayoutPartsType.MeasLabel, New List(Of ClassMeasMember) From {members(1)}, Nothing, New Point(100, 60))
            lm.AddLayoutParts(LineGraphSave(members))
            lm.AddLayoutParts(EnumLayoutPartsType.Button, "Other", Nothing, New Point(10, 400))
            ' SaveLayout writes L1.xml, and CurrentLayout.Save records L1 as the current layout
            ' name, which the next assertion reads back.
            lm.SaveLayout("L1")
            lm.CurrentLayout.Save()

            Dim file1 As String = sm.GetLayoutSettingPath(True) & "L1.xml"
            Dim saved As String = File.ReadAllText(file1)
            ' The saved XML must carry this ControlTypeForXml element with the value 17.
            Assert.Contains("<ControlTypeForXml>17</ControlTypeForXml>", saved)
            Assert.Equal("L1", ClassCurrentLayout.Load().CurrentLayoutName)

            ' A fresh display loads it back: the same parts, bound to the same members.
            Dim lm2 As ClassLayoutManager = NewLayoutManager(sm)
            ' The fresh manager has no parts of its own, so every part checked below comes only
            ' from L1.xml.
            lm2.LoadLayout("L1")
            Dim parts As ClassFormControl() = lm2.GetAllLayoutParts()
            ' Part order must survive the round trip: parts come back in the order they were
            ' added, picture first and button last.
            Assert.Equal({EnumLayoutPartsType.PictureBox, EnumLayoutPartsType.MeasLabel, EnumLayoutPartsType.MeasLabel, EnumLayoutPartsType.LineGraph, EnumLayoutPartsType.Button},
                         parts.Select(Function(p) p.GetControlType()).ToArray())
            Assert.NotNull(DirectCast(parts(0).LayoutControl, PictureBox).Image)
            Assert.Equal("Other", parts(4).LayoutControl.Text)
            Dim l2 As ControlSave = parts(2).ToControlSave()
            ' The label at index 2 was placed for members(1), so its single saved member index
            ' must match that member's own index.
            Assert.Equal(members(1).MeasMemberIndex, Assert.Single(l2.MemberList).MemberIndex)
            Dim g As ControlSave = parts(3).ToControlSave()
            Assert.Equal({0, 1}, g.LineGraph.aa.Select(Function(i) i.mmsl.MemberIndex).ToArray())

            ' Saving the reloaded parts under another name must give text identical to L1.xml. The
            ' round trip must lose nothing, and the file body must not depend on the layout name.
            lm2.SaveLayout("L2")
            Assert.Equal(saved, File.ReadAllText(sm.GetLayoutSettingPath(True) & "L2.xml"))
        End Sub

        ''' <summary>
        ''' This test monitors a two-line graph for three rounds and checks the CSV log's header
        ''' lines, its data rows and a dated backup copy.
        ''' </summary>
        <Fact>
        Public Sub LineGraphPlotsItsMembersAndWritesItsCsvLogWithTheDatedBackup()
            Dim sm As ClassSystemManager = NewGraphLayout(INTERVAL_TIME_INDEX.SEC01)
            Dim m As ClassMeasModule = sm.GetAllMeasModule()(0)

            Dim start As New Date(2024, 5, 6, 7, 8, 9)
            ' Passing timeNow pins the start time, and csvBackupDate gives the date pattern used
            ' in the backup file's name. With "spr" as "," and "decimalPoint" as ".", the rows can
            ' be split on commas and parsed in the invariant culture.
            sm.StartMonitor(1000, New Dictionary(Of String, Object) From {
                {"csvTargetDir", CsvDir}, {"csvFileNameBody", "log"}, {"csvBackupDate", "yyyyMMdd"},
                {"spr", ","}, {"decimalPoint", "."}, {"decimalPointNumberCsv", 3}, {"comment", "run 1"}, {"timeNow", start}})
            Feed(sm, m, 1.0, 2.0)        ' the first round only marks the start
            ' After the first, start-marking round, each later round yields one data row: this
            ' round is row 1, with 12.5 and -3.25.
            Feed(sm, m, 12.5, -3.25)
            Feed(sm, m, 13.0, 4.0)
            ' Stopping finishes the log, so the file can be read in full right after.
            sm.StopMonitor()

            ' The log's name is csvFileNameBody, the layout name "L1" and the suffix "_1".
            Dim lines As String() = File.ReadAllLines(Path.Combine(CsvDir, "log_L1_1.csv"))
            Assert.Equal("comment,""run 1""", lines(2))
            Assert.Equal("Graph1,LR8450#1,Temp,Inst", lines(6))
            Assert.Equal("No.,Date,Time,,Graph1(C),Graph2(V)", lines(9))
            ' Only two rows follow the nine header lines and the column line, numbered 1 and 2;
            ' the first Feed round adds no row.
            Assert.Equal({"1", "2"}, lines.Skip(10).Select(Function(l) l.Split(","c)(0)).ToArray())
            ' Skip(4) passes over No., Date, Time and the empty column that follows them, leaving
            ' one value per graph line in graph item order.
            Assert.Equal({12.5, -3.25}, lines(10).Split(","c).Skip(4).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray())
            Assert.Equal({13.0, 4.0}, lines(11).Split(","c).Skip(4).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray())
            ' The backup name adds the first member's measurement date in the csvBackupDate
            ' pattern, for example "log_L1_1_20240506.csv" if that date is the pinned start. Its
            ' lines must equal the main log's.
            Dim backup As String = Path.Combine(CsvDir, "log_L1_1_" & m.MeasMember(0).MeasDate.ToString("yyyyMMdd") & ".csv")
            Assert.Equal(lines, File.ReadAllLines(backup))
        End Sub
        <Fact>
        Public Sub LineGraphLogsUnderALayoutNameWithBraces()
            ' The braces in "L{1}" must reach the file names as literal characters.
            Dim sm As ClassSystemManager = NewGraphLayout(INTERVAL_TIME_INDEX.SEC01, "L{1}")
            Dim m As ClassMeasModule = sm.GetAllMeasModule()(0)

            sm.StartMonitor(1000, New Dictionary(Of String, Object) From {
                {"csvTargetDir", CsvDir}, {"csvFileNameBody", "log"}, {"csvBackupDate", "yyyyMMdd"},
                {"spr", ","}, {"decimalPoint", "."}, {"decimalPointNumberCsv", 3}, {"comment", ""}})
            Feed(sm, m, 1.0, 2.0)
            Feed(sm, m, 3.0, 4.0)
            sm.StopMonitor()

            ' Two files must match: the main log and its dated backup, as in the previous test.
            Assert.Equal(2, Directory.GetFiles(CsvDir, "log_L{1}_1*.csv").Length)
        End Sub

        ' A layout with a line graph of both channels, plotting one point per interval.
        Private Function NewGraphLayout(interval As INTERVAL_TIME_INDEX, Optional layoutName As String = "L1") As ClassSystemManager
            Dim sm As ClassSystemManager = NewSystem()
            Dim lm As ClassLayoutManager = NewLayoutManager(sm)
            ' The name is set before the graph is added, so the graph is placed under this layout
            ' name.
            lm.CurrentLayout.CurrentLayoutName = layoutName
            Dim cs As ControlSave = LineGraphSave(sm.GetAllMeasModule()(0).MeasMember)
            ' The graph plots one point per this interval; the tests combine it with different
            ' monitor intervals.
            cs.LineGraph.UpdateInterval = interval
            lm.AddLayoutParts(cs)
            Return sm
        End Function

        ' Monitors for the given rounds of readings and returns the graph's CSV log (each run
        ' writes a file of its own).
        Private Function Monitor(sm As ClassSystemManager, intervalMs As Integer, rounds As Integer) As String()
            ' The folder is cleared first so that Single() below finds only this run's file;
            ' without the csvBackupDate key, a run writes no backup.
            If Directory.Exists(CsvDir) Then Directory.Delete(CsvDir, True)
            sm.StartMonitor(intervalMs, New Dictionary(Of String, Object) From {
                {"csvTargetDir", CsvDir}, {"csvFileNameBody", "log"}, {"spr", ","}, {"decimalPoint", "."}, {"decimalPointNumberCsv", 3}, {"comment", ""}})
            ' With rounds = 0 no data is fed, and the file holds only what StartMonitor and
            ' StopMonitor write, which is enough to read the header lines.
            For r As Integer = 1 To rounds
                Feed(sm, sm.GetAllMeasModule()(0), 1.0, 1.0)
            Next
            sm.StopMonitor()
            ' Single() throws if a run left no file or more than one, failing the test.
            Return File.ReadAllLines(Directory.GetFiles(CsvDir).Single())
        End Function

        ''' <summary>
        ''' Two runs on one graph check that the second run goes back to the chosen one-minute
        ''' interval rather than keeping the 7 s the first run used.
        ''' </summary>
        <Fact>
        Public Sub LineGraphPlotsAtItsChosenIntervalWhateverTheLastRunFellBackTo()
            Dim sm As ClassSystemManager = NewGraphLayout(INTERVAL_TIME_INDEX.MIN01)
            ' One minute is no whole multiple of 7 s, so that run plots every round.
            Assert.Equal("GraphInterval,7 sec", Monitor(sm, 7000, 0)(1))
            ' 60 s is 30 rounds of 2 s, a whole multiple, so this run uses the graph's own
            ' one-minute interval, even though the run before fell back to 7 s.
            Assert.Equal("GraphInterval,1 min", Monitor(sm, 2000, 0)(1))
        End Sub

        <Fact>
        Public Sub StoppingRightAfterALongIntervalPointWritesItWithoutWaitingForTheScreen()
            Dim sm As ClassSystemManager = NewGraphLayout(INTERVAL_TIME_INDEX.MIN05)
            ' At 1 s a 5-min point takes 300 rounds, after the first round that marks the start.
            Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            ' 301 Feed calls are the start-marking round plus 300 rounds of 1 s each. That is
            ' exactly one 5-minute point, so the log ends with row "1".
            Dim lines As String() = Monitor(sm, 1000, 301)
            ' The rounds are fed directly with no real waiting, so five seconds is ample unless
            ' StopMonitor waits on something else before writing the point.
            Assert.InRange(watch.Elapsed.TotalSeconds, 0, 5)
            Assert.Equal("1", lines.Last().Split(","c)(0))
        End Sub

        ' Opens a part's own setting dialog (the first entry of its context menu) and works the modal
        ' windows with the given steps, each run on a UI timer tick once its window is up.
        Private Shared Sub RunPartDialog(part As ClassFormControl, steps As List(Of KeyValuePair(Of Func(Of Boolean), Action)))
            ' The part's context menu sits in a private field, read here by reflection.
            Dim menu As ContextMenu = DirectCast(GetType(ClassFormControl).GetField("Context", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(part), ContextMenu)
            Dim i As Integer = 0
            ' PerformClick below opens a modal dialog and does not return until it closes. This
            ' WinForms timer still ticks in the dialog's message loop, and that drives the steps.
            Using t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       ' Steps run strictly in order. Each tick tests only step
                                       ' i's ready condition, so a step waits until the window it
                                       ' needs is up, or gone.
                                       If i < steps.Count AndAlso steps(i).Key.Invoke() Then
                                           ' The step runs on a timer of its own, so that this one
                                           ' keeps ticking while the step waits in a modal window.
                                           Dim act As Action = steps(i).Value
                                           ' i moves on before the action runs, so a tick that
                                           ' comes while the action is still inside a modal window
                                           ' does not start the same step again.
                                           i += 1
                                           Dim once As New Timer With {.Interval = 1}
                                           AddHandler once.Tick, Sub()
                                                                     ' The one-shot timer is disposed before the action
                                                                     ' runs, so it fires only once even if the action
                                                                     ' opens a modal window and keeps running for a
                                                                     ' while.
                                                                     once.Dispose()
                                                                     act()
                                                                 End Sub
                                           once.Start()
                                       End If
                                   End Sub
                t.Start()
                ' This blocks until the dialog closes; the Using then disposes the polling timer.
                menu.MenuItems(0).PerformClick()
            End Using
            ' If the dialog closed before every step's condition came true, fewer steps ran and
            ' this assertion fails.
            Assert.Equal(steps.Count, i)
        End Sub

        Private Shared Function Open(name As String) As Form
            ' Forms are matched by their Name, not their type. Hidden forms are skipped, and
            ' Nothing is returned when none is up, which the step conditions test for.
            Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Name = name)
        End Function

        ' The message box a refused entry shows (Mono's message box is a form of its own).
        Private Shared Function MessageBoxUp() As Form
            ' The match is on the form's type name.
            Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name.Contains("MessageBox"))
        End Function

        Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
            ' Controls.Find searches all nested controls. A missing name throws on index 0 instead
            ' of returning Nothing.
            Return DirectCast(parent.Controls.Find(name, True)(0), T)
        End Function

        ' The copy button of the graph page shown in the graph setting dialog.
        Private Shared Function CopyButton() As Button
            ' The button is looked up on the tab now selected, so the result changes as the steps
            ' switch between graph pages.
            Return Find(Of Button)(Find(Of TabControl)(Open("FormGraphSetting"), "TabControl").SelectedTab, "ButtonCopy")
        End Function

        Private Shared Function [Step](ready As Func(Of Boolean), act As Action) As KeyValuePair(Of Func(Of Boolean), Action)
            Return New KeyValuePair(Of Func(Of Boolean), Action)(ready, act)
        End Function

        ''' <summary>
        ''' This test works two part dialogs through RunPartDialog. It checks that each refused
        ''' entry shows a message box, three in all, and that accepted changes reach the parts.
        ''' </summary>
        <Fact>
        Public Sub GraphSettingCopyAndIoPictureDialogsChangeTheirPartsAndRefuseEmptyEntries()
            Dim sm As ClassSystemManager = NewSystem()
            Dim members As ClassMeasMember() = sm.GetAllMeasModule()(0).MeasMember
            Dim lm As ClassLayoutManager = NewLayoutManager(sm)
            Dim cs As ControlSave = LineGraphSave(members)
            ' Only graph item 0 gets 7 divisions; the final assertion sees 7 in item 1 too, which
            ' comes only from the vertical-axis copy.
            cs.LineGraph.aa(0).DivisionNumber = 7
            lm.AddLayoutParts(cs)
            ' The I/O picture is added second, so index 1 of the layout parts is the I/O picture
            ' and index 0 is the graph.
            lm.AddLayoutParts(EnumLayoutPartsType.IoPicture, New List(Of ClassMeasMember) From {members(0)}, Nothing, New Point(10, 10))
            Dim graph As ClassFormControl = lm.GetAllLayoutParts()(0)
            Dim io As ClassFormControl = lm.GetAllLayoutParts()(1)
            Dim refused As Integer = 0
            ' This shared step action counts each refusal and closes its message box. The modal
            ' dialog underneath keeps running, so the next step can go on.
            Dim closeMessage As Action = Sub()
                                             refused += 1
                                             MessageBoxUp().Close()
                                         End Sub

            ' Graph setting: an empty width is refused; graph 2 copies its vertical axis from graph 1,
            ' once a copy item is chosen (none chosen is refused). A graph page fills its fields
            ' when it is first shown, so both pages are shown before OK.
            RunPartDialog(graph, New List(Of KeyValuePair(Of Func(Of Boolean), Action)) From {
                [Step](Function() Open("FormGraphSetting") IsNot Nothing,
                       Sub()
                           ' An empty width is entered and Update pressed, which must bring up the
                           ' first refusal.
                           Find(Of TextBox)(Open("FormGraphSetting"), "TextWidth").Text = ""
                           Find(Of Button)(Open("FormGraphSetting"), "ButtonUpdate").PerformClick()
                       End Sub),
                [Step](Function() MessageBoxUp() IsNot Nothing, closeMessage),
                [Step](Function() MessageBoxUp() Is Nothing,
                       Sub()
                           Dim f As Form = Open("FormGraphSetting")
                           Find(Of TextBox)(f, "TextWidth").Text = "500"
                           ' Tab 1 shows graph 1's page; the next step waits until its copy button
                           ' can be selected before it moves to tab 2.
                           Find(Of TabControl)(f, "TabControl").SelectedIndex = 1
                       End Sub),
                [Step](Function() CopyButton().CanSelect, Sub() Find(Of TabControl)(Open("FormGraphSetting"), "TabControl").SelectedIndex = 2),
                [Step](Function() CopyButton().CanSelect AndAlso Find(Of TabControl)(Open("FormGraphSetting"), "TabControl").SelectedIndex = 2,
                       Sub() CopyButton().PerformClick()),
                [Step](Function() Open("DialogGraphCopy") IsNot Nothing,
                       Sub()
                           ' All four copy items are cleared before OK, which must bring up the
                           ' second refusal.
                           For n As Integer = 1 To 4
                               Find(Of CheckBox)(Open("DialogGraphCopy"), "CheckData" & n).Checked = False
                           Next
                           Find(Of Button)(Open("DialogGraphCopy"), "ButtonOK").PerformClick()
                       End Sub),
                [Step](Function() MessageBoxUp() IsNot Nothing, closeMessage),
                [Step](Function() MessageBoxUp() Is Nothing,
                       Sub()
                           ' Only copy item 2 is chosen, which the final assertion shows copies
                           ' the division number, 7, from graph 1.
                           Find(Of CheckBox)(Open("DialogGraphCopy"), "CheckData2").Checked = True
                           Find(Of Button)(Open("DialogGraphCopy"), "ButtonOK").PerformClick()
                       End Sub),
                [Step](Function() Open("DialogGraphCopy") Is Nothing,
                       Sub() Find(Of Button)(Open("FormGraphSetting"), "ButtonUpdate").PerformClick())})
            Dim g As GraphItems = graph.ToControlSave().LineGraph
            Assert.Equal(500, g.Width)

            ' I/O picture (placed in colour mode): image mode without any image is refused; a border
            ' in colour mode is taken.
            RunPartDialog(io, New List(Of KeyValuePair(Of Func(Of Boolean), Action)) From {
                [Step](Function() Open("DialogIoPicture") IsNot Nothing,
                       Sub()
                           ' Image mode with no image chosen, then OK, must bring up the third
                           ' refusal.
                           Find(Of RadioButton)(Open("DialogIoPicture"), "RadioImage").Checked = True
                           Find(Of Button)(Open("DialogIoPicture"), "OK_Button").PerformClick()
                       End Sub),
                [Step](Function() MessageBoxUp() IsNot Nothing, closeMessage),
                [Step](Function() MessageBoxUp() Is Nothing,
                       Sub()
                           Find(Of RadioButton)(Open("DialogIoPicture"), "RadioColor").Checked = True
                           ' The combo box index is set to the enum value FixedSingle, so the test
                           ' relies on the items being listed in BorderStyle's order.
                           Find(Of ComboBox)(Open("DialogIoPicture"), "ComboBorderStyle").SelectedIndex = BorderStyle.FixedSingle
                           Find(Of Button)(Open("DialogIoPicture"), "OK_Button").PerformClick()
                       End Sub)})
            Dim p As IoPictureItem = io.ToControlSave().IoPicture
            Assert.False(p.UseImage)
            Assert.Equal(BorderStyle.FixedSingle, p.BorderStyle)
            ' Besides the saved settings, the border must already show on the live PictureBox.
            Assert.Equal(BorderStyle.FixedSingle, DirectCast(io.LayoutControl, PictureBox).BorderStyle)
            ' One refusal each came from the empty width, from no copy item and from image mode
            ' without an image.
            Assert.Equal(3, refused)
            Assert.Equal({7, 7}, g.aa.Select(Function(i) i.DivisionNumber).ToArray())
        End Sub

        ''' <summary>
        ''' This test checks that a range shown under a culture with a comma decimal separator is
        ''' stored back unchanged on OK.
        ''' </summary>
        <Fact>
        Public Sub GraphSettingKeepsTheRangeItShowsUnderACommaDecimalCulture()
            Dim sm As ClassSystemManager = NewSystem()
            Dim lm As ClassLayoutManager = NewLayoutManager(sm)
            Dim cs As ControlSave = LineGraphSave({sm.GetAllMeasModule()(0).MeasMember(0)})
            ' 1.5 shows up differently under de-DE than in the invariant form, so showing and
            ' reading it back must both use the thread's culture for it to survive.
            cs.LineGraph.aa(0).RangeMax = 1.5F
            lm.AddLayoutParts(cs)
            Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            ' The culture is switched on the test thread itself, the thread that shows the modal
            ' dialog and runs its timer steps.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Try
                ' The graph page shows 1.5; OK stores it back unchanged.
                RunPartDialog(lm.GetAllLayoutParts()(0), New List(Of KeyValuePair(Of Func(Of Boolean), Action)) From {
                    [Step](Function() Open("FormGraphSetting") IsNot Nothing, Sub() Find(Of TabControl)(Open("FormGraphSetting"), "TabControl").SelectedIndex = 1),
                    [Step](Function() CopyButton().CanSelect, Sub() Find(Of Button)(Open("FormGraphSetting"), "ButtonUpdate").PerformClick())})
            Finally
                ' The Finally restores the culture even if the dialog fails, so later tests do not
                ' run under de-DE.
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
            ' Nothing was edited, so any change in RangeMax could come only from showing the value
            ' and reading it back.
            Assert.Equal(1.5F, lm.GetAllLayoutParts()(0).ToControlSave().LineGraph.aa(0).RangeMax)
        End Sub

        <Fact>
        Public Sub IoPictureOfTwoMembersTakesTheImagePickedForOneOfThemInItsGrid()
            Dim sm As ClassSystemManager = NewSystem()
            Dim members As ClassMeasMember() = sm.GetAllMeasModule()(0).MeasMember
            Dim lm As ClassLayoutManager = NewLayoutManager(sm)
            ' The image sits in the temp folder under a per-instance name, outside the layout
            ' folder, so the dialog must keep its full path.
            Dim pic As String = Path.Combine(Path.GetTempPath(), ListName & ".png")
            Using bmp As New Bitmap(8, 8)
                bmp.Save(pic, Imaging.ImageFormat.Png)
            End Using
            ' The part as a layout file holds it: Monitor keeps its colours, MemberList its members.
            lm.AddLayoutParts(New ControlSave With {.ControlType = EnumLayoutPartsType.IoPicture, .Size = New Size(32, 32),
                .FontSize = New ControlSave.FontSave With {.Name = "Arial"}, .IoPicture = New IoPictureItem, .Monitor = New MonitorItem,
                .MemberList = members.Select(Function(m) SysDefine.MakeMeasMemberSaveLoad(m)).ToList()})
            ' This is the only part in the layout, so it is index 0.
            Dim io As ClassFormControl = lm.GetAllLayoutParts()(0)

            ' The part's setting dialog (first entry of its menu): image mode, one image per member,
            ' picked for the first member only, then OK. A refusal is closed and the dialog cancelled.
            Dim refused As Integer = 0
            ' picked makes the setup run once; later ticks then only watch for a refusal or a
            ' dialog that is still open.
            Dim picked As Boolean = False
            Dim okClicked As Boolean = False
            ' A timer of its own is used in place of RunPartDialog, because the dialog may have to
            ' be cancelled after a refusal. The ordered steps of RunPartDialog cannot branch that
            ' way.
            Using t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       Dim dlg As Form = Open("DialogIoPicture")
                                       ' The message box is checked first, so a refusal is counted
                                       ' and closed before the Cancel branch can run.
                                       If MessageBoxUp() IsNot Nothing Then
                                           refused += 1
                                           MessageBoxUp().Close()
                                       ElseIf dlg IsNot Nothing AndAlso okClicked Then
                                           ' If OK was pressed and the dialog is still up on a
                                           ' later tick, Cancel is pressed so the test does not
                                           ' hang.
                                           Find(Of Button)(dlg, "Cancel_Button").PerformClick()
                                       ElseIf dlg IsNot Nothing AndAlso Not picked Then
                                           picked = True
                                           Find(Of RadioButton)(dlg, "RadioImage").Checked = True
                                           Find(Of CheckBox)(dlg, "CheckEx").Checked = True
                                           ' The DataGridView indexer takes the column first, so
                                           ' (1, 0) is column 1 of row 0, the first member's row.
                                           Dim cell As DataGridViewCell = Find(Of DataGridView)(dlg, "DataGridView1")(1, 0)
                                           ' Tag holds the full path and Value shows only the file
                                           ' name. The second member's row is left empty.
                                           cell.Tag = pic
                                           cell.Value = Path.GetFileName(pic)
                                           ' OK runs on a timer of its own, so that this one keeps ticking
                                           ' while a refusal waits in its message box.
                                           Dim once As New Timer With {.Interval = 1}
                                           AddHandler once.Tick, Sub()
                                                                     once.Dispose()
                                                                     ' The flag is set before the click, so any tick that
                                                                     ' sees the dialog still up after OK goes to the
                                                                     ' Cancel branch.
                                                                     okClicked = True
                                                                     Find(Of Button)(dlg, "OK_Button").PerformClick()
                                                                 End Sub
                                           once.Start()
                                       End If
                                   End Sub
                t.Start()
                Dim menu As ContextMenu = DirectCast(GetType(ClassFormControl).GetField("Context", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(io), ContextMenu)
                ' As in RunPartDialog, the private menu's first entry opens the setting dialog,
                ' blocking until it closes.
                menu.MenuItems(0).PerformClick()
            End Using
            ' The image is removed only after the dialog has closed.
            File.Delete(pic)

            Assert.Equal(0, refused)
            Dim p As IoPictureItem = io.ToControlSave().IoPicture
            Assert.True(p.ImageExMode)
            ' The image list holds one entry per member in member order: the picked file name for
            ' the first and an empty string for the second.
            Assert.Equal({Path.GetFileName(pic), ""}, p.ImageExList.Select(Function(x) x.Image).ToArray())
        End Sub
    End Class
End Namespace
