' A settings dialog for a set of graphs: it edits a working GraphItems built with Copy from the
' caller's object, and writes it back only after validation succeeds. Load pushes Items into the
' controls and adds one tab per entry in Items.aa, each hosting a ControlGraphPage. Tab 0 holds
' the overall settings, so tab i always pairs with Items.aa(i - 1), and every handler relies on
' that offset. UpdateData validates the controls and pulls their values back into Items and each
' page. Button_UpdateClick then copies Items onto OrgItems and either closes or raises
' UpdateControlView. The delete, check and add handlers keep the tabs, Items.aa and the ThisItem
' flag in step.
Imports Brilavel.SmartSite.Guideline
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember

Public Class FormGraphSetting

    '[DN_20170626_1(1/2)]グラフ個数を16から8へ修正----->
    ''' <summary>最大描画グラフ数</summary>
    Public Const GRAPH_MAX As Integer = 8
    '<-----[DN_20170626_1(1/2)]

    Private Items As GraphItems
    Private OrgItems As GraphItems
    ''' <summary>
    ''' The slot order fixes the index that Button_ColorClick switches on: 0 background, 1 scale, 2
    ''' scale background, 3 grid.
    ''' </summary>
    Private ColorButtons(3) As Button
    ''' <summary>
    ''' A format string whose placeholder receives the 1-based graph number shown on each graph tab.
    ''' </summary>
    Private ReadOnly GraphTab As String = Global.My.Resources.FormGraphSetting_Res.Res_GraphItem
    ''' <summary>
    ''' When True, Load disables the interval combo, the add button and the on-time check, and every
    ''' ControlGraphPage is also built with this flag.
    ''' </summary>
    Private IsRunning As Boolean = False '[DN_20171121_3][DN_20180410_1]
    Private MeasMember As List(Of ClassMeasMember)

    ''' <summary>
    ''' Set when args contains an "Init" key. A successful apply then closes with OK without raising
    ''' UpdateControlView.
    ''' </summary>
    Private Init As Boolean = False '[DN_20170215_1]

    ''' <summary>
    ''' Upper bounds checked in UpdateData. The lower bound for both width and height is 10.
    ''' </summary>
    Private Const LIMIT_WIDTH As Integer = 3840
    Private Const LIMIT_HEIGHT As Integer = 2160

    ''' <summary>
    ''' args must hold "ClassMeasMember" and "GraphItems". A missing key makes the dictionary lookup
    ''' throw, and a value of the wrong type makes DirectCast throw.
    ''' </summary>
    Public Sub New(args As Dictionary(Of String, Object), Optional ByVal running As Boolean = False) '[DN_20171121_3]
        MeasMember = DirectCast(args("ClassMeasMember"), List(Of ClassMeasMember))
        OrgItems = DirectCast(args("GraphItems"), GraphItems)
        Items = New GraphItems
        Items.Copy(Items, OrgItems)
        IsRunning = running '[DN_20171121_3]

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        InitResources()

        ' The combo index is stored directly as Items.UpdateInterval, so this item order must not
        ' change without also changing the saved values.
        ComboInterval.Items.Clear()
        ComboInterval.Items.AddRange(New Object() {Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_Auto,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_1min,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_5min,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_10min,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_15min,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_30min,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_1hour,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_2hour,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_3hour,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_6hour,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_12hour,
                         Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Combo_1day})
        ' The same rule applies here: SelectedIndex is saved as Items.HorizontalFormat, so the
        ' order of these four entries is the stored encoding.
        ComboHorizontalFormat.Items.Clear()
        ComboHorizontalFormat.Items.AddRange(New Object() {Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_Format_Combo_Time,
                         Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_Format_Combo_Date,
                         Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_Format_Combo_Point,
                         Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_Format_Combo_OnlyScale})

        ' Only the presence of the key matters, and its value is never read. With Apply hidden,
        ' ButtonUpdate is the only way to save in this mode.
        If args.ContainsKey("Init") Then
            Init = True '[DN_20170215_1]
            '初期設定では[OK][キャンセル]のみの表示に変える。
            ButtonUpdate.Text = Global.My.Resources.FormGraphSetting_Res.Res_OK
            ButtonClose.Text = Global.My.Resources.FormGraphSetting_Res.Res_Cancel
            ButtonApply.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Raised after each successful non-Init apply, from both Apply and Update. OrgItems already
    ''' holds the new values by then.
    ''' </summary>
    Public Event UpdateControlView As UpdateControlViewEventHandler

    ''' <summary>
    ''' The getter gives 0 (RadioGraphType1, captioned as line) or 1 (RadioGraphType2, captioned as
    ''' bar), and falls back to 0 when neither is checked. The setter ignores any other value.
    ''' </summary>
    Public Property GraphType As Integer
        Get
            If Me.RadioGraphType1.Checked Then
                Return 0
            ElseIf Me.RadioGraphType2.Checked Then
                Return 1
            Else
                Return 0
            End If
        End Get
        Set(val As Integer)
            Select Case val
                Case 0
                    Me.RadioGraphType1.Checked = True
                Case 1
                    Me.RadioGraphType2.Checked = True
            End Select
        End Set
    End Property
    ''' <summary>
    ''' The stored value runs opposite to the radio numbering: large (radioTextSize1) = BIG, medium
    ''' = MIDDLE, small (radioTextSize3) = SMALL. The setter leaves the selection unchanged for any
    ''' other value.
    ''' </summary>
    Public Property TextSize As Integer
        Get
            If radioTextSize1.Checked = True Then
                Return TEXT_SIZE.BIG
            ElseIf radioTextSize2.Checked = True Then
                Return TEXT_SIZE.MIDDLE
            Else
                Return TEXT_SIZE.SMALL
            End If
        End Get
        Set(val As Integer)
            Select Case val
                Case TEXT_SIZE.SMALL
                    radioTextSize3.Checked = True
                Case TEXT_SIZE.MIDDLE
                    radioTextSize2.Checked = True
                Case TEXT_SIZE.BIG
                    radioTextSize1.Checked = True
                Case Else
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors UpdateData in reverse: every field that UpdateData saves is loaded into its control
    ''' here.
    ''' </summary>
    Private Sub FormGraphSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextWidth.Text = Items.Width.ToString
        TextHeight.Text = Items.Height.ToString
        ComboInterval.SelectedIndex = Items.UpdateInterval
        TextPointNum.Text = Items.PointNum.ToString
        CheckVerticalAxisDisplay.Checked = Items.VerticalAxisDisplay
        CheckHorizontalAxisDisplay.Checked = Items.HorizontalAxisDisplay
        CheckHighlighting.Checked = Items.Highlighting
        ComboHorizontalFormat.SelectedIndex = Items.HorizontalFormat
        TextScale.Text = Items.Scale.ToString
        TextSubScale.Text = Items.SubScale.ToString
        CheckGridDisplay.Checked = Items.GridDisplay
        CheckExactly.Checked = Items.GraphExactly
        GraphType = Items.GraphType
        TextSize = Items.TextSize
        ' GraphVerticalDisplay is a bit mask: 1 for unit, 2 for item name, 4 for right margin. For
        ' example, 5 checks Unit and RightMargin and leaves Item unchecked.
        CheckVerticalDisplayUnit.Checked = If(Items.GraphVerticalDisplay And 1, 1, 0)
        CheckVerticalDisplayItem.Checked = If(Items.GraphVerticalDisplay And 2, 1, 0)
        CheckVerticalDisplayRightMargin.Checked = If(Items.GraphVerticalDisplay And 4, 1, 0)

        Dim i As Integer
        ' Tab titles are 1-based, so Items.aa(0) appears on tab 1 as graph 1.
        For i = 0 To Items.aa.Count - 1
            Dim TabP As New System.Windows.Forms.TabPage(String.Format(GraphTab, i + 1))
            Dim CGP As New ControlGraphPage(Items.aa(i), IsRunning) '[DN_20171121_3]
            ' Button_Delete and Check_Item cast sender to TabPage, so a page must raise these
            ' events with its containing TabPage as sender.
            AddHandler CGP.DeleteItem, AddressOf Me.Button_Delete
            AddHandler CGP.CheckItem, AddressOf Me.Check_Item
            CGP.Dock = DockStyle.Fill
            TabP.Controls.Add(CGP)
            TabControl.TabPages.Add(TabP)
        Next

        ' Each of these five boxes gets the digits-only key filter. Text pasted in does not go
        ' through KeyPress, which is why UpdateData still parses with TryParse.
        Dim TB(4) As TextBox
        TB(0) = TextWidth
        TB(1) = TextHeight
        TB(2) = TextPointNum
        TB(3) = TextScale
        TB(4) = TextSubScale
        For i = 0 To TB.GetUpperBound(0)
            AddHandler TB(i).KeyPress, AddressOf Text_KeyPressInteger
        Next

        ColorButtons(0) = ButtonBackColor
        ColorButtons(1) = ButtonScaleColor
        ColorButtons(2) = ButtonBackScaleColor
        ColorButtons(3) = ButtonGridColor

        If IsRunning Then '[DN_20171121_3][DN_20180410_1]
            ComboInterval.Enabled = False
            ButtonAdd.Enabled = False
            CheckExactly.Enabled = False
        End If

        ' The Checked assignment above raises CheckedChanged only if the value actually changed.
        ' Calling the handler directly makes sure the dependent boxes start with the right enabled
        ' state.
        Me.CheckVerticalAxisDisplay_CheckedChanged(Me.CheckVerticalAxisDisplay, Nothing)

        ' Delays are in milliseconds: a tooltip shows after 1 second and stays for 5.
        Me.ToolTip1 = New ToolTip
        Me.ToolTip1.InitialDelay = 1000
        Me.ToolTip1.ReshowDelay = 1000
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.SetToolTip(Me.ButtonBackColor, Global.My.Resources.FormGraphSetting_Res.Res_GraphArea_BkColor_ToolTip)
        Me.ToolTip1.SetToolTip(Me.ButtonBackScaleColor, Global.My.Resources.FormGraphSetting_Res.Res_Display_AxisBkColor_ToolTip)
        Me.ToolTip1.SetToolTip(Me.ButtonScaleColor, Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_ScaleColor_ToolTip)
        Me.ToolTip1.SetToolTip(Me.ButtonGridColor, Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_GridColor_ToolTip)
    End Sub

    ''' <summary>
    ''' This handles Click, not CheckedChanged, so setting GraphType in Load does not prompt. Cancel
    ''' turns the choice back to RadioGraphType1. The resource text stores line breaks as a literal
    ''' backslash-n, which is turned into CRLF here.
    ''' </summary>
    Private Sub RadioGraphType2_Click(sender As Object, e As EventArgs) Handles RadioGraphType2.Click
        If MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_GraphChange.Replace("\n", vbCrLf), Global.My.Resources.FormGraphSetting_Res.Res_Confirm, MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.Cancel Then
            RadioGraphType1.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Unit and right margin only make sense with the vertical axis shown. CheckVerticalDisplayItem
    ''' is not tied to this box.
    ''' </summary>
    Private Sub CheckVerticalAxisDisplay_CheckedChanged(sender As Object, e As EventArgs) Handles CheckVerticalAxisDisplay.CheckedChanged
        Me.CheckVerticalDisplayUnit.Enabled = Me.CheckVerticalAxisDisplay.Checked
        Me.CheckVerticalDisplayRightMargin.Enabled = Me.CheckVerticalAxisDisplay.Checked
    End Sub

    ''' <summary>
    ''' Called from the constructor before the Init branch, which overwrites the ButtonUpdate and
    ''' ButtonClose captions afterwards.
    ''' </summary>
    Private Sub InitResources()
        Me.Text = Global.My.Resources.FormGraphSetting_Res.Res_GraphSettings
        Me.tabPageAll.Text = Global.My.Resources.FormGraphSetting_Res.Res_OverallTab
        ' グラフ領域
        Me.Group1.Text = Global.My.Resources.FormGraphSetting_Res.Res_GraphArea
        Me.Label1.Text = Global.My.Resources.FormGraphSetting_Res.Res_GraphArea_Width
        Me.Label2.Text = Global.My.Resources.FormGraphSetting_Res.Res_GraphArea_Height
        Me.ButtonBackColor.Text = Global.My.Resources.FormGraphSetting_Res.Res_GraphArea_BkColor
        ' 更新インターバル
        Me.Group2.Text = Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval
        Me.Label3.Text = Global.My.Resources.FormGraphSetting_Res.Res_UpdateInterval_Interval
        ' 表示
        Me.Group3.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display
        Me.Label5.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display_PlotSpacing
        Me.ButtonBackScaleColor.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display_AxisBkColor
        Me.CheckVerticalAxisDisplay.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display_VerticalAxis
        Me.CheckVerticalDisplayUnit.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display_Unit
        Me.CheckVerticalDisplayRightMargin.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display_RightFrame
        Me.CheckHorizontalAxisDisplay.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display_HorizontalAxis
        Me.CheckVerticalDisplayItem.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display_SelectedItemName
        Me.CheckHighlighting.Text = Global.My.Resources.FormGraphSetting_Res.Res_Display_HighlightSelectedItem
        ' 横軸設定
        Me.Group4.Text = Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis
        Me.Label12.Text = Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_Format
        Me.Label13.Text = Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_Scale
        Me.ButtonScaleColor.Text = Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_ScaleColor
        Me.Label14.Text = Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_AuxiliaryScale
        Me.CheckGridDisplay.Text = Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_DisplayGrid
        Me.ButtonGridColor.Text = Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_GridColor
        Me.CheckExactly.Text = Global.My.Resources.FormGraphSetting_Res.Res_HorizontalAxis_ExactlyOnTime
        ' グラフ種類
        Me.Group5.Text = Global.My.Resources.FormGraphSetting_Res.Res_GraphType
        Me.RadioGraphType1.Text = Global.My.Resources.FormGraphSetting_Res.Res_GraphType_Line
        Me.RadioGraphType2.Text = Global.My.Resources.FormGraphSetting_Res.Res_GraphType_Bar
        ' ボタン類 
        Me.ButtonAdd.Text = Global.My.Resources.FormGraphSetting_Res.Res_AddGraphBtn
        Me.ButtonApply.Text = Global.My.Resources.FormGraphSetting_Res.Res_UpdateBtn
        Me.ButtonUpdate.Text = Global.My.Resources.FormGraphSetting_Res.Res_OK
        Me.ButtonClose.Text = Global.My.Resources.FormGraphSetting_Res.Res_Cancel
        '文字の大きさ
        Me.GroupBox1.Text = Global.My.Resources.FormGraphSetting_Res.Res_Charsize_GroupTitle
        Me.radioTextSize1.Text = Global.My.Resources.FormGraphSetting_Res.Res_Charsize_Large
        Me.radioTextSize2.Text = Global.My.Resources.FormGraphSetting_Res.Res_Charsize_Medium
        Me.radioTextSize3.Text = Global.My.Resources.FormGraphSetting_Res.Res_Charsize_Small
    End Sub

    Private Sub Text_KeyPressRael(sender As Object, e As KeyPressEventArgs)
        If ClassMeasMemberSetting.GetSubUnitValueString(e.KeyChar) = "E+00" Then
            Dim AllowKey() As Integer = {8, &H45, &H65, &H2B, &H2D, &H2E} 'BackSpace,E,e,+,-,.
            Dim key As Integer = Asc(e.KeyChar)
            For i As Integer = 0 To AllowKey.GetUpperBound(0)
                If key = AllowKey(i) Then Exit Sub
            Next
            If Not ((key >= &H30) And (key <= &H39)) Then
                e.KeyChar = ChrW(0)
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets through backspace and the ASCII digits 0 to 9. Any other key is dropped by zeroing
    ''' KeyChar and setting Handled. For example, '7' (&amp;H37) passes and '-' (&amp;H2D) is
    ''' swallowed, so a negative number cannot be typed.
    ''' </summary>
    Private Sub Text_KeyPressInteger(sender As Object, e As KeyPressEventArgs)
        Dim AllowKey() As Integer = {8} 'BackSpace
        Dim key As Integer = Asc(e.KeyChar)
        For i As Integer = 0 To AllowKey.GetUpperBound(0)
            If key = AllowKey(i) Then Exit Sub
        Next
        If Not ((key >= &H30) And (key <= &H39)) Then
            e.KeyChar = ChrW(0)
            e.Handled = True
        End If
    End Sub

    Private Sub Text_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
        End Select
    End Sub

    ''' <summary>
    ''' The index of sender in ColorButtons chooses which ARGB field is read and written. Any other
    ''' sender is ignored.
    ''' </summary>
    Private Sub Button_ColorClick(sender As Object, e As EventArgs) Handles _
        ButtonBackColor.Click, ButtonScaleColor.Click, ButtonBackScaleColor.Click, ButtonGridColor.Click
        Dim index As Integer = Array.IndexOf(ColorButtons, sender)
        If index >= 0 Then
            ' The dialog opens on the current color, and only OK stores the choice back into Items
            ' as an ARGB integer.
            Dim dlg As ColorDialogEx = ColorDialogEx.Create()
            Select Case index
                Case 0
                    dlg.Color = Color.FromArgb(Items.BackColor)
                Case 1
                    dlg.Color = Color.FromArgb(Items.ScaleColor)
                Case 2
                    dlg.Color = Color.FromArgb(Items.BackScaleColor)
                Case 3
                    dlg.Color = Color.FromArgb(Items.GridDisplayColor)
            End Select
            If dlg.ShowDialog() = DialogResult.OK Then
                Select Case index
                    Case 0
                        Items.BackColor = dlg.Color.ToArgb()
                    Case 1
                        Items.ScaleColor = dlg.Color.ToArgb()
                    Case 2
                        Items.BackScaleColor = dlg.Color.ToArgb()
                    Case 3
                        Items.GridDisplayColor = dlg.Color.ToArgb()
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first failure, after showing a message and focusing the control at
    ''' fault. Checks run in this order: no graphs, empty fields, range, then each graph page. The
    ''' overall fields go into Items before the pages are checked, so a page failure leaves them
    ''' already updated in Items but not in OrgItems.
    ''' </summary>
    Private Function UpdateData() As Boolean
        ' One tab means only the overall tab is present, so there is no graph.
        If TabControl.TabPages.Count <= 1 Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_GraphEmpty)
            ButtonAdd.Focus()
            Return False
        ElseIf TextWidth.Text = String.Empty Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_Width)
            TextWidth.Focus()
            Return False
        ElseIf TextHeight.Text = String.Empty Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_Height)
            TextHeight.Focus()
            Return False
        ElseIf TextPointNum.Text = String.Empty Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_PointNum)
            TextPointNum.Focus()
            Return False
        ElseIf TextScale.Text = String.Empty Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_Scale)
            TextScale.Focus()
            Return False
        ElseIf TextSubScale.Text = String.Empty Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_SubScale)
            TextSubScale.Focus()
            Return False
        End If

        ' When parsing fails, the value is set to one the range checks below reject. Width,
        ' height, points and scale fall back to 0. Subscale falls back to -1 because 0 is a valid
        ' subscale. For example, "99999999999" overflows Integer, TryParse fails, w becomes 0, and
        ' the width check fails.
        Dim w As Integer
        If Not Integer.TryParse(TextWidth.Text, w) Then w = 0
        Dim h As Integer
        If Not Integer.TryParse(TextHeight.Text, h) Then h = 0
        Dim p As Integer
        If Not Integer.TryParse(TextPointNum.Text, p) Then p = 0
        Dim s As Integer
        If Not Integer.TryParse(TextScale.Text, s) Then s = 0
        Dim ss As Integer
        If Not Integer.TryParse(TextSubScale.Text, ss) Then ss = -1
        ' Accepted ranges are width 10 to 3840, height 10 to 2160, points at least 1, scale 1 to
        ' 30 and subscale 0 to 30.
        If w < 10 Or LIMIT_WIDTH < w Then
            MessageBox.Show(String.Format(Global.My.Resources.FormGraphSetting_Res.Res_Warn_Width1, 10, LIMIT_WIDTH))
            TextWidth.Focus()
            Return False
        ElseIf h < 10 Or LIMIT_HEIGHT < h Then
            MessageBox.Show(String.Format(Global.My.Resources.FormGraphSetting_Res.Res_Warn_Height1, 10, LIMIT_HEIGHT))
            TextHeight.Focus()
            Return False
        ElseIf p <= 0 Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_PointNum1)
            TextPointNum.Focus()
            Return False
        ElseIf s < 1 Or 30 < s Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_Scale1)
            TextScale.Focus()
            Return False
        ElseIf ss < 0 Or 30 < ss Then
            MessageBox.Show(Global.My.Resources.FormGraphSetting_Res.Res_Warn_SubScale1)
            TextSubScale.Focus()
            Return False
        End If

        Items.Width = w
        Items.Height = h
        Items.PointNum = p
        Items.Scale = s
        Items.SubScale = ss
        Items.UpdateInterval = ComboInterval.SelectedIndex
        Items.VerticalAxisDisplay = CheckVerticalAxisDisplay.Checked
        ' The mask is rebuilt from zero so unchecked boxes clear their bits. With Unit and
        ' RightMargin checked, 1 Or 4 gives 5.
        Items.GraphVerticalDisplay = 0
        If CheckVerticalDisplayUnit.Checked Then
            Items.GraphVerticalDisplay = Items.GraphVerticalDisplay Or 1
        End If
        If CheckVerticalDisplayItem.Checked Then
            Items.GraphVerticalDisplay = Items.GraphVerticalDisplay Or 2
        End If
        If CheckVerticalDisplayRightMargin.Checked Then
            Items.GraphVerticalDisplay = Items.GraphVerticalDisplay Or 4
        End If
        Items.HorizontalAxisDisplay = CheckHorizontalAxisDisplay.Checked
        Items.Highlighting = CheckHighlighting.Checked
        Items.HorizontalFormat = ComboHorizontalFormat.SelectedIndex
        Items.GridDisplay = CheckGridDisplay.Checked
        Items.GraphExactly = CheckExactly.Checked
        Items.GraphType = GraphType
        Items.TextSize = TextSize

        Dim myItem As Boolean = False
        Dim i As Integer
        ' Tab i is validated by its own page, and the first page that fails stops the save. The
        ' loop also records whether any entry carries ThisItem.
        For i = 1 To TabControl.TabPages.Count - 1 'タブページ
            Dim CGP As ControlGraphPage = DirectCast(TabControl.TabPages(i).Controls(0), ControlGraphPage)
            If Not CGP.UpdateData Then
                Return False
            End If
            If Items.aa(i - 1).ThisItem Then
                myItem = True
            End If
        Next
        ' If no entry is marked, the first one is marked and its page is redrawn, so every
        ' successful save leaves at least one entry with ThisItem.
        If Items.aa.Count <> 0 AndAlso Not myItem Then
            Dim CGP As ControlGraphPage = DirectCast(TabControl.TabPages(1).Controls(0), ControlGraphPage)
            Items.aa(0).ThisItem = True
            CGP.UpdateDisplay()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Shared by both buttons. Apply saves and stays open, while Update saves and closes with OK.
    ''' </summary>
    Private Sub Button_UpdateClick(sender As Object, e As EventArgs) _
        Handles ButtonUpdate.Click, ButtonApply.Click

        If UpdateData() Then
            If Items.aa.Count = 0 Then Exit Sub

            ' The copy is made before the event is raised or the dialog closes, so listeners and
            ' the caller already see the new settings.
            OrgItems.Copy(OrgItems, Items)

            If Init Then '[DN_20170215_1]
                DialogResult = System.Windows.Forms.DialogResult.OK
                Close()
            Else
                RaiseEvent UpdateControlView(sender, e)
                If sender Is ButtonUpdate Then
                    DialogResult = System.Windows.Forms.DialogResult.OK
                    Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index must be at least 1, so the overall tab can never be removed. The tab and
    ''' Items.aa(Index - 1) are removed together to keep the offset.
    ''' </summary>
    Private Sub Button_Delete(sender As Object, e As EventArgs)
        Dim TabP As System.Windows.Forms.TabPage = DirectCast(sender, System.Windows.Forms.TabPage)
        If MessageBox.Show(String.Format(Global.My.Resources.FormGraphSetting_Res.Res_DeleteTab, TabP.Text), Global.My.Resources.FormGraphSetting_Res.Res_Confirm, MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.OK Then
            Dim Index As Integer = TabControl.TabPages.IndexOf(TabP)
            If Index >= 1 Then
                Dim CB As Boolean = Items.aa(Index - 1).ThisItem
                TabControl.TabPages.RemoveAt(Index)
                Items.aa.RemoveAt(Index - 1)
                ' The remaining tabs are renumbered in order. For example, with three graphs,
                ' deleting graph 2 removes tab 2 and aa(1), and the old graph 3 becomes tab 2
                ' titled 2.
                For i = 1 To TabControl.TabPages.Count - 1
                    TabControl.TabPages(i).Text = String.Format(GraphTab, i)
                Next
                ' If the deleted entry held ThisItem, the flag moves to the first remaining graph,
                ' whose page is redrawn.
                If CB AndAlso Items.aa.Count > 0 Then
                    Items.aa(0).ThisItem = True
                    Dim GraphP As ControlGraphPage = DirectCast(TabControl.TabPages(1).Controls(0), ControlGraphPage)
                    GraphP.UpdateDisplay()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles ThisItem on the entry for the sender's tab. Turning it on clears it on every other
    ''' entry. Turning it off moves it to aa(0). For example, checking aa(2) clears aa(0) and aa(1).
    ''' Unchecking aa(0) sets it back to True, so aa(0) cannot be unchecked by itself.
    ''' </summary>
    Private Sub Check_Item(sender As Object, e As EventArgs)
        Dim TabP As System.Windows.Forms.TabPage = DirectCast(sender, System.Windows.Forms.TabPage)
        Dim Index As Integer = TabControl.TabPages.IndexOf(TabP) - 1
        If Index >= 0 Then
            Items.aa(Index).ThisItem = Not Items.aa(Index).ThisItem
            If Items.aa(Index).ThisItem = False Then
                Items.aa(0).ThisItem = True
            Else
                For i = 0 To Items.aa.Count - 1
                    If i <> Index Then
                        Items.aa(i).ThisItem = False
                    End If
                Next
            End If
            ' Every graph page is redrawn, since the change can move the flag on any of them.
            For i = 1 To TabControl.TabPages.Count - 1
                Dim GraphP As ControlGraphPage = DirectCast(TabControl.TabPages(i).Controls(0), ControlGraphPage)
                GraphP.UpdateDisplay()
            Next
        End If
    End Sub

    Private Sub Button_Add(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        ' For example, with 8 graphs already present, this only shows the warning.
        If Items.aa.Count >= GRAPH_MAX Then
            MessageBox.Show(String.Format(Global.My.Resources.FormGraphSetting_Res.Res_WarnGraphOver, GRAPH_MAX))
        Else
            Dim GIT As GraphItem
            Try
                ' The member of the last graph, if there is one, is passed to the selection dialog
                ' along with the full member list.
                Dim preMm As ClassMeasMember = Nothing
                If Items.aa.Count > 0 Then
                    preMm = Items.aa(Items.aa.Count - 1).MeasMember
                End If

                ' Anything other than OK adds nothing. An exception anywhere in this block shows a
                ' message and also adds nothing.
                Using dialog = New DialogLayoutButton(Nothing, MeasMember, preMm)
                    dialog.ShowDialog()
                    If dialog.DialogResult <> Windows.Forms.DialogResult.OK Then
                        Return
                    End If

                    GIT = New GraphItem
                    GIT.MeasMember = dialog.GetSelectMember '[DN_20160510_1] ※使用箇所は1か所の為変更可能
                    dialog.GetSelectMember.GetMemberSetting()
                End Using
            Catch ex As Exception
                AppMsgBox(My.Resources.Res_ClassLayout.Res_itemCount0, MsgBoxStyle.OkOnly)
                Return
            End Try

            ' The new item's mmsl copies identifiers from the selected member's parent.
            ' MaxMemberIndex is the upper bound of the parent's member array, and MemberIndex is
            ' the selected member's own index.
            With GIT.mmsl
                .InternalID = GIT.MeasMember.Parent.InternalID
                .ComID = GIT.MeasMember.Parent.ComID
                .ModuleID = GIT.MeasMember.Parent.ModuleID
                .ModuleType = GIT.MeasMember.Parent.ModuleType
                .MaxMemberIndex = GIT.MeasMember.Parent.MeasMember.GetUpperBound(0)
                .MemberIndex = GIT.MeasMember.MeasMemberIndex
            End With

            ' The first graph added to an empty list becomes the ThisItem entry.
            If Items.aa.Count = 0 Then
                GIT.ThisItem = True
            End If
            Items.aa.Add(GIT)

            ' The new page is wired like those built in Load, titled with the new count, and
            ' selected so it is visible at once.
            Dim CGP As New ControlGraphPage(GIT, IsRunning) '[DN_20171121_3]
            Dim TabP As New System.Windows.Forms.TabPage(String.Format(GraphTab, Items.aa.Count))
            AddHandler CGP.DeleteItem, AddressOf Me.Button_Delete
            AddHandler CGP.CheckItem, AddressOf Me.Check_Item
            CGP.Dock = DockStyle.Fill
            TabP.Controls.Add(CGP)
            TabControl.TabPages.Add(TabP)
            TabControl.SelectedTab = TabP
        End If
    End Sub

    ''' <summary>
    ''' Closes with Cancel. This path never copies Items onto OrgItems.
    ''' </summary>
    Private Sub Button_Close(sender As Object, e As EventArgs) Handles ButtonClose.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' The signature of the UpdateControlView event. Its sender is the button that triggered the
    ''' apply.
    ''' </summary>
    Public Delegate Sub UpdateControlViewEventHandler(sender As Object, e As EventArgs)
End Class
