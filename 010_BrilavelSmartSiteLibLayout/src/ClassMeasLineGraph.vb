' Places a line chart on the layout that plots a list of measurement members kept in the
' GraphItems of a ControlSave held by this object. The constructor builds the chart control and
' registers it with the base form control. It then makes sure a GraphItems exists with one entry
' marked current, and sizes and draws the chart. Context menus open a configuration dialog or pick
' the current entry for the vertical axis; both paths end in SetControlView, which resizes,
' redraws and refreshes the tooltip. Dropped members are appended up to
' FormGraphSetting.GRAPH_MAX, incoming values go straight to the chart, and monitor start hands
' CSV logging options to the chart.
Option Strict On
Option Explicit On
Option Infer On

Imports Brilavel.SmartSite.Lib

''' <summary>
''' ラインチャートパーツ
''' </summary>
''' <remarks></remarks>
Public Class ClassMeasLineGraph : Inherits ClassFormControl

    ''' <summary>
    ''' Its MouseMove2, MouseUp2, MouseDown2 and MouseLeave2 events are handled at the end of this
    ''' class and forwarded to the base class for dragging and resizing.
    ''' </summary>
    Private WithEvents measGraphicGraph As New ControlGraphicGraph
    ''' <summary>
    ''' Holds a dialog only while ChangeConfiguration_Click shows it.
    ''' </summary>
    Private formSetting As FormGraphSetting
    ' =================================================================================================
    '   ToolTip
    ' =================================================================================================
    Private tool As New System.Windows.Forms.ToolTip

    Private menuGraph As System.Windows.Forms.MenuItem
    Private menuVerticalAxisSetting As System.Windows.Forms.MenuItem

    '入力項目格納領域
    Private data As ControlSave

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="SaveData">読込時・一括設定時に保存データから生成する場合：ControlSave　それ以外：Nothing</param>
    ''' <remarks>子クラスは必ずオーバーライドが必要</remarks>
    Public Sub New(args As Dictionary(Of String, Object),
                   SaveData As ControlSave, Pos As System.Drawing.Point, a_Parent As Control, LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        '共通項目（パーツの生成）
        measGraphicGraph.Location = Pos
        ' args must hold the key "ClassMeasMember" with a list of this type, or the lookup or the
        ' cast throws.
        Dim measMemberList As List(Of MainObject.ClassMeasMember) = DirectCast(args("ClassMeasMember"), List(Of MainObject.ClassMeasMember))
        a_Parent.Controls.Add(measGraphicGraph)

        ' The member list goes to the base class, and auto size is disabled because the chart size
        ' comes from the LineGraph width and height.
        Init(measGraphicGraph, EnumLayoutPartsType.LineGraph, measMemberList, SaveData, EnumAttribute.UseMeasMember Or EnumAttribute.DisableAutoSize)
        ' May be Nothing here; the block below then replaces it with a snapshot built by the base
        ' class.
        data = SaveData

        ' ContextMenu追加メニューの設定
        menuGraph = New MenuItem(My.Resources.Res_ClassLayout.Res_ChangeLineGraphConfiguration, AddressOf ChangeConfiguration_Click)
        MyClass.Context.MenuItems.Add(0, menuGraph)
        ' Created with no click handler of its own; Context_Popup rebuilds its submenu on every
        ' popup.
        menuVerticalAxisSetting = New MenuItem(My.Resources.Res_ClassLayout.Res_VerticalAxisSetting)
        ' Index 1 places it right after the configuration entry at index 0.
        MyClass.Context.MenuItems.Add(1, menuVerticalAxisSetting)

        MyBase.DispMenuAutoSize(False)
        MyBase.DispMenuFont(False)
        MyBase.DispMenuForeColor(False)
        MyBase.DispMenuBackColor(False)
        MyBase.DispMenuColorBar(False)
        ' The digit entry is hidden, but Context_Popup still sets its Enabled state.
        MenuMeasValueDigit.Visible = False

        If SaveData Is Nothing Then
            ' For a new chart the base class builds a ControlSave from the current state, giving
            ' data a LineGraph to hold entries.
            Dim c As ControlSave = ToControlSave()

            If c.LineGraph Is Nothing = True Then
                c.LineGraph = New GraphItems()
            End If
            data = c
        Else
            If Me.data.LineGraph Is Nothing = True Then
                Me.data.LineGraph = New GraphItems()
            End If
        End If
        ' Ensures one current entry whenever there are entries; for example, three entries with
        ' none flagged make entry 0 current.
        If Me.data.LineGraph.aa.Count > 0 Then

            '1つもThisItem=trueのGraphItemがない場合、先頭をThisItem=trueに設定する。
            '先頭をThisItem=trueにするのが一般に見やすいレイアウトだと思われるため。
            If Me.data.LineGraph.aa.FindIndex(Function(s) s.ThisItem) < 0 Then
                Me.data.LineGraph.aa(0).ThisItem = True
            End If
        End If

        ' The chart and data share this GraphItems object, so later edits to data.LineGraph are
        ' seen by the chart.
        Me.measGraphicGraph.Items = Me.data.LineGraph
        Me.measGraphicGraph.AutoSize = False

        '再サイズ
        Me.SetControlView()

        '初期設定
        Me.SetToolTip_MeasMember()

    End Sub

    Private Sub InitGaugeData()
    End Sub

    ''' <summary>
    ''' Disposeで呼び出されます。
    ''' </summary>
    Protected Overrides Sub DisposeFunc()

        'これは自分のコントロールではない（LayoutControlBaseのCandidateControlによる）
        Me.measGraphicGraph.Dispose()
        Me.measGraphicGraph = Nothing

        Me.menuVerticalAxisSetting.Dispose()
        Me.menuVerticalAxisSetting = Nothing

        Me.tool.Dispose()
        Me.tool = Nothing
    End Sub

    ''' <summary>
    ''' 測定器メンバーの一覧をツールチップに設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetToolTip_MeasMember()
        '測定器メンバーの一覧を作成
        Dim listMeasMember As String = ""
        ' Builds one line per entry; for example, members "A" and "B" give "A", a line break, then
        ' "B". An empty list gives an empty tooltip.
        For i As Integer = 0 To Me.data.LineGraph.aa.Count - 1
            If i <> 0 Then
                listMeasMember = listMeasMember & vbCrLf
            End If
            listMeasMember = listMeasMember & Me.data.LineGraph.aa(i).MeasMember.FullName
        Next
        Me.measGraphicGraph.SetToolTip(Me.tool, listMeasMember)
    End Sub

    ''' <summary>
    ''' ラインチャート設定メニュー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChangeConfiguration_Click(sender As Object, e As EventArgs)
        Dim args As New Dictionary(Of String, Object)
        ' The live GraphItems object is handed to the dialog together with every known member and
        ' the minimum control length.
        args("GraphItems") = Me.data.LineGraph
        args("ClassMeasMember") = New List(Of MainObject.ClassMeasMember)(SysManager.GetAllMeasMember)
        args("ControlMinLen") = Me.ControlMinLen
        Me.formSetting = New FormGraphSetting(args, SysManager.IsMonitoring)
        ' The handler is attached only while the modal dialog is open, so each time the dialog
        ' raises the event the chart is redrawn.
        AddHandler Me.formSetting.UpdateControlView, AddressOf Me.UpdateControlView
        formSetting.ShowDialog()
        RemoveHandler Me.formSetting.UpdateControlView, AddressOf Me.UpdateControlView
        Me.formSetting.Dispose()
    End Sub

    Protected Overrides Sub Context_Popup(sender As Object, e As EventArgs)
        MyBase.Context_Popup(sender, e)

        ' Rebuilt on every popup so the list matches the current entries and their current flag;
        ' each Tag holds the entry index that ChangeGraph_Click reads.
        Me.menuVerticalAxisSetting.MenuItems.Clear()
        For i As Integer = 0 To Me.data.LineGraph.aa.Count - 1
            ' The resource string gets the 1-based position and the member name, so entry 0 is
            ' shown as number 1.
            Dim text As String = String.Format(My.Resources.Res_ClassLayout.Res_GraphSwitch, i + 1, Me.data.LineGraph.aa(i).MeasMember.FullName)
            Dim MenuChildren As New MenuItem(text, AddressOf Me.ChangeGraph_Click)
            MenuChildren.Tag = i
            If Me.data.LineGraph.aa(i).ThisItem = True Then
                MenuChildren.Checked = True
            End If
            Me.menuVerticalAxisSetting.MenuItems.Add(MenuChildren)
        Next
        ' With no entries, the vertical axis entry is disabled.
        If Me.menuVerticalAxisSetting.MenuItems.Count = 0 Then
            Me.menuVerticalAxisSetting.Enabled = False
        Else
            Me.menuVerticalAxisSetting.Enabled = True
        End If

        ' Quit and Copy are disabled while monitoring; otherwise they follow the layout edit
        ' state.
        If SysManager.IsMonitoring() Then
            Me.MenuQuit.Enabled = False
            Me.MenuCopy.Enabled = False
        Else
            If Me.GetMenuLayoutEditStat = False Then
                Me.MenuQuit.Enabled = False
                Me.MenuCopy.Enabled = False
            Else
                Me.MenuQuit.Enabled = True
                Me.MenuCopy.Enabled = True
            End If
        End If


        ' The digit setting is enabled only when at least one member is charted.
        If Me.data.LineGraph.aa.Count = 0 Then
            Me.MenuMeasValueDigit.Enabled = False
        Else
            Me.MenuMeasValueDigit.Enabled = True
        End If

    End Sub

    Private Sub ChangeGraph_Click(sender As Object, e As EventArgs)

        ' Exactly the clicked index ends up current, and every other entry is cleared.
        Dim selectedIndex As Integer = CType(DirectCast(sender, MenuItem).Tag, Integer)
        For i As Integer = 0 To Me.data.LineGraph.aa.Count - 1
            If i = selectedIndex Then
                Me.data.LineGraph.aa(i).ThisItem = True
            Else
                Me.data.LineGraph.aa(i).ThisItem = False
            End If
        Next

        ' Nothing is passed because UpdateControlView ignores its arguments.
        Me.UpdateControlView(Nothing, Nothing)

    End Sub


    Public Overrides Sub ov_MeasValueUpdateDigitEvent()
        Me.InitGaugeData()
        Me.SetControlView()
    End Sub

    ''' <summary>
    ''' 計測値サンプリング設定用関数です。
    ''' </summary>
    ''' <param name="Member"></param>
    ''' <param name="channelIds"></param>
    ''' <returns>計測値サンプリング設定の場合Trueを返します。</returns>
    ''' <remarks></remarks>
    Protected Overrides Function ov_MeasValueDigitEvent(ByRef Member As MainObject.ClassMeasMember, ByRef channelIds As List(Of String)) As Boolean
        ' channelIds is always replaced with a new list, even when False is returned.
        channelIds = New List(Of String)

        If Me.IsAttribute(EnumAttribute.UseMeasMember) = False Then
            Return False
        End If
        ' Member ends as the last entry's member, or unchanged for an empty list; channelIds
        ' collects the setting names of entries that have both a member and a setting.
        For i As Integer = 0 To Me.data.LineGraph.aa.Count - 1
            Member = Me.data.LineGraph.aa(i).MeasMember
            If (Member Is Nothing) = False Then
                Dim mset As MainObject.ModuleMeasMember.ClassMeasMemberSetting = Member.GetMemberSetting
                If (mset Is Nothing) = False Then
                    channelIds.Add(mset.Name)
                End If
            End If
        Next
        ' True whenever UseMeasMember is set, even if no channel was found.
        Return True
    End Function
    ''' <summary>
    ''' MeasMember設定用
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ov_ChangedMeasMember()
        ' Members are not added while monitoring.
        If SysManager._IsMonitoring Then
            Exit Sub
        End If

        Dim item As GraphItem

        If MeasMemberList.Count <> 0 Then
            ' The limit is all or nothing: for example, 5 entries plus 4 new members against a
            ' maximum of 8 rejects all four and adds none.
            If (Me.MeasMemberList.Count + Me.data.LineGraph.aa.Count) > FormGraphSetting.GRAPH_MAX Then
                ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_CantAddToChart, MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                For i As Integer = 0 To Me.MeasMemberList.Count - 1
                    ' Items of other types are skipped, but they were still counted in the limit
                    ' check above.
                    If TypeOf (Me.MeasMemberList(i)) Is MainObject.ClassMeasMember Then
                        Dim mm As MainObject.ClassMeasMember = CType(Me.MeasMemberList(i), MainObject.ClassMeasMember)
                        item = New GraphItem
                        item.MeasMember = mm
                        ' mmsl stores the parent module's identity plus the member's index and the
                        ' upper bound of the parent's member array.
                        With item.mmsl
                            .InternalID = item.MeasMember.Parent.InternalID
                            .ComID = item.MeasMember.Parent.ComID
                            .ModuleID = item.MeasMember.Parent.ModuleID
                            .ModuleType = item.MeasMember.Parent.ModuleType
                            .MaxMemberIndex = item.MeasMember.Parent.MeasMember.GetUpperBound(0)
                            .MemberIndex = item.MeasMember.MeasMemberIndex
                        End With

                        ' The first member added to an empty chart becomes the current entry.
                        If Me.data.LineGraph.aa.Count = 0 Then
                            item.ThisItem = True
                        End If
                        Me.data.LineGraph.aa.Add(item)

                    End If
                Next
            End If
        End If

        ' Also runs when nothing was dropped, so the tooltip and view are refreshed either way.
        Me.SetToolTip_MeasMember()

        Me.InitGaugeData()

        Me.SetControlView()
    End Sub

    ''' <summary>
    ''' 更新用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub ov_UpdateMeasValues(sender As MainObject.ClassMeasModule)
        ' The updated module goes straight to the chart control; no resize or redraw is done here.
        Me.measGraphicGraph.UpdateMeasValue(sender)
    End Sub

    ''' <summary>
    ''' 更新用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub ov_UpdateSetting(ByVal sender As MainObject.ClassMeasMember)
        Me.SetControlView()
    End Sub

    ''' <summary>
    ''' ControlSaveの作成部分 Me.data.
    ''' </summary>
    ''' <param name="c"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub ToControlSaveEach(ByVal c As ControlSave)

        ' The saved data gets its own GraphItems filled by Copy, and each entry's mmsl is rebuilt
        ' from its member so the saved reference matches the current member.
        If Me.data IsNot Nothing AndAlso Me.data.LineGraph IsNot Nothing Then
            c.LineGraph = New GraphItems()
            c.LineGraph.Copy(c.LineGraph, Me.data.LineGraph)
            If c.LineGraph.aa.Count <> 0 Then
                For j As Integer = 0 To c.LineGraph.aa.Count - 1
                    c.LineGraph.aa(j).mmsl = MainObject.SysDefine.MakeMeasMemberSaveLoad(c.LineGraph.aa(j).MeasMember)
                Next
            End If

        End If

    End Sub

    Private Sub SetControlView()
        '再サイズ
        Me.measGraphicGraph.SetGraphSize(New System.Drawing.Size(Me.data.LineGraph.Width, Me.data.LineGraph.Height))

        Me.measGraphicGraph.SetPanelSize()
        Me.measGraphicGraph.ClearGaugeImage()
        Me.measGraphicGraph.ChangeProportion()
        Me.measGraphicGraph.SetGaugeImage()
        Me.measGraphicGraph.DrawGraph()

        'Update
        Me.SetToolTip_MeasMember()
    End Sub

    Private Sub UpdateControlView(sender As Object, e As EventArgs)
        Me.SetControlView()
    End Sub

    Protected Overrides Sub Control_MouseMove(sender As Object, e As MouseEventArgs) Handles measGraphicGraph.MouseMove2
        MyBase.Control_MouseMove(sender, e)

        ' While a grip is held during a resize, the gauge image is rebuilt live but not drawn;
        ' MouseUp does the final DrawGraph.
        If Me.MoveEnabled = True AndAlso Me.GripPos <> EnumPos.NA Then
            Me.measGraphicGraph.SetPanelSize()
            Me.measGraphicGraph.ClearGaugeImage()
            Me.measGraphicGraph.ChangeProportion()
            Me.measGraphicGraph.SetGaugeImage()
        End If
    End Sub

    Protected Overrides Sub Control_MouseUp(sender As Object, e As MouseEventArgs) Handles measGraphicGraph.MouseUp2
        MyBase.Control_MouseUp(sender, e)
        ' The grip is released only after the base handler has run.
        Me.GripPos = EnumPos.NA
        Me.measGraphicGraph.ChangeProportion()
        Me.measGraphicGraph.SetGaugeImage()
        Me.measGraphicGraph.DrawGraph()
    End Sub

    Protected Overrides Sub Control_MouseDown(sender As Object, e As MouseEventArgs) Handles measGraphicGraph.MouseDown2
        MyBase.Control_MouseDown(sender, e)
    End Sub

    Protected Overrides Sub Control_MouseLeave(sender As Object, e As EventArgs) Handles measGraphicGraph.MouseLeave2
        MyBase.Control_MouseLeave(sender, e)
    End Sub

    Protected Overrides Function GetControlMinWidth(i As Integer) As Integer
        ' The minimum is the base amount plus gauge 0's width, raised to at least one grid step;
        ' for example, 10 + 20 = 30 with a grid of 40 gives 40.
        i += measGraphicGraph.GetGaugeWidth(0)
        Return If(i < Me.LayManager.Grid, Me.LayManager.Grid, i)
    End Function

    Protected Overrides Function GetControlMinHeight(i As Integer) As Integer
        i += measGraphicGraph.GetGaugeHeight(0)
        Return If(i < Me.LayManager.Grid, Me.LayManager.Grid, i)
    End Function

    Public Overrides Sub MonitorStarted()

        Dim args As New Dictionary(Of String, Object)
        Dim targetDir As String
        Dim layoutName As String = Me.LayManager.GetGraphLayoutNameCSV()

        ' CSV logging is set up only when MonitorParam holds csvTargetDir, and the directory is
        ' created if it is missing.
        If SysManager.MonitorParam IsNot Nothing Then
            If SysManager.MonitorParam.ContainsKey("csvTargetDir") = True Then
                Try
                    targetDir = CStr(SysManager.MonitorParam("csvTargetDir"))
                    If System.IO.Directory.Exists(targetDir) = False Then
                        System.IO.Directory.CreateDirectory(targetDir)
                    End If
                    ' For example, body "log" and layout "L1" give "log_L1.csv" inside the target
                    ' directory.
                    args("CSVPath") = System.IO.Path.Combine(targetDir, $"{CStr(SysManager.MonitorParam("csvFileNameBody"))}_{layoutName}.csv")
                    If SysManager.MonitorParam.ContainsKey("csvBackupDate") = True Then
                        args("CSVBackupDate") = SysManager.MonitorParam("csvBackupDate")
                        ' The "{0}" sits outside the interpolated string, so it stays a
                        ' literal placeholder: "log_L1_{0}.csv". Braces of the body and the
                        ' layout name are doubled, so String.Format keeps them as text.
                        args("CSVPathBackup") = System.IO.Path.Combine(targetDir, $"{CStr(SysManager.MonitorParam("csvFileNameBody"))}_{layoutName}_".Replace("{", "{{").Replace("}", "}}") & "{0}.csv")
                    End If
                    args("spr") = SysManager.MonitorParam("spr")
                    args("decimalPoint") = SysManager.MonitorParam("decimalPoint")
                    args("decimalPointNumberCsv") = SysManager.MonitorParam("decimalPointNumberCsv")
                    args("comment") = SysManager.MonitorParam("comment")
                Catch ex As Exception
                    ' Any exception in the block drops only CSVPath, so the chart gets no main CSV
                    ' path, while keys set before the failure, such as CSVPathBackup, stay.
                    args.Remove("CSVPath")
                End Try
            End If
            ' timeNow is passed whether or not the CSV setup succeeded.
            If SysManager.MonitorParam.ContainsKey("timeNow") = True Then
                args("timeNow") = SysManager.MonitorParam("timeNow")
            End If
        End If

        ' args is empty when MonitorParam is Nothing.
        Me.measGraphicGraph.MonitorStarted(SysManager.IntervalMs, args)
    End Sub

    Public Overrides Sub MonitorStopped()
        Me.measGraphicGraph.MonitorStopped()
    End Sub
End Class
