' Base class for one WinForms control placed on a layout surface. It builds the part's right-click
' editing menu and lets the user move and resize the control on a snap grid in manage mode. It
' binds the part to measurement items, forwards their value and setting events to overridable
' hooks, and converts the part to and from a ControlSave record. A subclass constructs it with the
' layout manager, creates its control and then calls Init once, which restores from SaveData or
' applies defaults, subscribes to the measurement items, builds the menu and wires the mouse and
' drag events. After Init, changes to MeasMemberList are wrapped by RemoveHandlerMeasMember before
' and AddHandlerMeasMember after, so event subscriptions follow the list's contents.
Imports System.Windows.Forms
Imports Brilavel.SmartSite.MainObject
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.MainObject.SysDefine
Imports Brilavel.SmartSite.MainObject.ModuleMeasMember


Public MustInherit Class ClassFormControl
    ''' <summary>
    ''' Raised first in Dispose, before DisposeFunc runs and before any reference is cleared, so
    ''' handlers still see a working part.
    ''' </summary>
    Public Event Disposing(sender As ClassFormControl)

    ''' <summary>
    ''' measModule is a List(Of ClassMeasModule) for line graphs and a single ClassMeasModule for
    ''' other parts, so listeners must check its type; channels holds the setting names gathered by
    ''' ov_MeasValueDigitEvent.
    ''' </summary>
    Public Event MeasValueDigitEvent(measModule As Object, channels As List(Of String))

    Protected SysManager As ClassSystemManager
    Protected LayManager As ClassLayoutManager
    Private _LayoutControl As Control
    Private ControlType As EnumLayoutPartsType
    Private ControlAttribute As EnumAttribute
    ''' <summary>
    ''' Holds ClassMeasMember or ClassMeasModule objects; MeasMember reads item 0. For a line graph
    ''' it is refilled with every member of every module, and AddHandlerMeasMember then casts each
    ''' item to ClassMeasMember.
    ''' </summary>
    Protected MeasMemberList As List(Of ISaveLoadObject) = New List(Of ISaveLoadObject)


    Private Const TEXT_ALIGN As String = "TextAlign"
    ''' <summary>
    ''' Set in Init by a reflection lookup on the control's runtime type; guards both accessors of
    ''' the TextAlign property and hides the align menu when False.
    ''' </summary>
    Private fHasTextAlign As Boolean

    ''' <summary>
    ''' Governs dragging, resizing, auto size toggling and whether most context menu items are
    ''' enabled; it is saved as AllowMove.
    ''' </summary>
    Protected MoveEnabled As Boolean = True
    ''' <summary>
    ''' Two measurement display colours, separate from LayoutControl.ForeColor; SetForeColor indexes
    ''' it by submenu position (normal first, alarm second), and save and load index it with
    ''' Colors.Normal and Colors.Alarm.
    ''' </summary>
    Protected ForeColor() As Drawing.Color = {Drawing.Color.Lime, Drawing.Color.Red}

    Private MenuMemberSettingDash As MenuItem
    Private MenuMemberSetting As MenuItem
    Private MenuForeColor As MenuItem
    Private MenuMove As MenuItem
    Private MenuAlign As MenuItem
    Private MenuAutoSize As MenuItem
    Private MenuFont As MenuItem
    Private MenuBackColor As MenuItem
    Friend MenuMeasValueDigit As MenuItem
    Private MenuColorBar As MenuItem
    Friend MenuCopy As MenuItem
    Private MenuTrendGraph As MenuItem
    Private MenuBar As MenuItem
    Private MenuBottomMove As MenuItem
    Friend MenuQuit As MenuItem

    ''' <summary>
    ''' Built once in Init and either assigned to LayoutControl.ContextMenu or shown directly on
    ''' right-click; Dispose disposes it and sets it to Nothing.
    ''' </summary>
    Protected Context As New ContextMenu

    ''' <summary>
    ''' Runs inside Dispose after Disposing is raised and before the base clears its manager and
    ''' control references, so overrides can still use them.
    ''' </summary>
    Protected MustOverride Sub DisposeFunc()

    ''' <summary>
    ''' Top-level menu captions in display order; Init fetches items by fixed index (1, 2, 4 to 13,
    ''' 15 to 17 and 19), so inserting or reordering an entry shifts every one of those assignments.
    ''' </summary>
    Private Shared Menu1_String As String() =
        {
        My.Resources.Res_ClassLayout.Res_ChangeDispMeasItem,
        Global.My.Resources.Res_Common.Res_Dash,
        My.Resources.Res_ClassLayout.Res_MemberSetting,
        Global.My.Resources.Res_Common.Res_Dash,
        My.Resources.Res_ClassLayout.Res_DispEdit,
        My.Resources.Res_ClassLayout.Res_Align,
        My.Resources.Res_ClassLayout.Res_AutoSize,
        Global.My.Resources.Res_Common.Res_Dash,
        My.Resources.Res_ClassLayout.Res_Font,
        My.Resources.Res_ClassLayout.Res_ForeColor,
        My.Resources.Res_ClassLayout.Res_BackColor,
        My.Resources.Res_ClassLayout.Res_DisplayDigitNumberSetting,
       Global.My.Resources.Res_Common.Res_Dash,
        My.Resources.Res_ClassLayout.Res_Copy,
    Global.My.Resources.Res_Common.Res_Dash,
    My.Resources.Res_ClassLayout.Res_TrendDisplay,
    Global.My.Resources.Res_Common.Res_Dash,
    My.Resources.Res_ClassLayout.Res_MoveBackward,
       Global.My.Resources.Res_Common.Res_Dash,
        My.Resources.Res_ClassLayout.Res_Quit}

    ''' <summary>
    ''' Must have the same length and order as Menu1_String, because Init pairs them by index. The
    ''' Res_Dash entries get Nothing, as do entries 4 and 5, which act only through the submenus
    ''' Init adds.
    ''' </summary>
    Private Menu1_Handler() As EventHandler =
        {
       AddressOf ChangeMeasMember_Click,
       Nothing, ' -
       AddressOf ModuleSetting_Click,
       Nothing, ' -
       Nothing,
       Nothing,
       AddressOf SizeAutoAdjust_Click,
       Nothing, ' -
       AddressOf Font_Click,
       AddressOf ForeColor_Click,
       AddressOf BackColor_Click,
      AddressOf MenuMeasValueDigit_Click,
       Nothing, ' -
       AddressOf ControlCopy,
       Nothing, '-
       AddressOf TrendGraph,
       Nothing, '-
       AddressOf MoveBackward_Click,
       Nothing, ' -
       AddressOf Remove_Click
        }

    ''' <summary>
    ''' Created only when the part holds several items or a module, and polls ov_UpdateMeasValue
    ''' once a second in place of per-member value events.
    ''' </summary>
    Private Timer1 As Timer

    ''' <summary>
    ''' Stores only the managers; the control, menu and event wiring come later from Init, so
    ''' members that use LayoutControl or the menu items must not run before it.
    ''' </summary>
    Public Sub New(a_LayManager As ClassLayoutManager)
        SysManager = a_LayManager.GetSystemManager
        LayManager = a_LayManager
    End Sub

    Public ReadOnly Property LayoutControl As Control
        Get
            Return _LayoutControl
        End Get
    End Property

    ''' <summary>
    ''' Unsubscribing from the measurement objects reads ControlType, which stays set here, so
    ''' RemoveHandlerMeasMember takes the same branch that AddHandlerMeasMember took.
    ''' </summary>
    Public Sub Dispose()
        RaiseEvent Disposing(Me)

        DisposeFunc()

        _LayoutControl = Nothing
        SysManager = Nothing
        LayManager = Nothing

        MenuForeColor = Nothing
        MenuMove = Nothing

        If Not Context Is Nothing Then
            DisposeMenuItems(Context.MenuItems)
            Context.Dispose()
            Context = Nothing
        End If

        RemoveHandlerMeasMember(MeasMemberList)
        MeasMemberList.Clear()
        MeasMemberList = Nothing
    End Sub

    ''' <summary>
    ''' Copies the items into an array before disposing, so the loops do not walk a collection that
    ''' may change while its items are disposed; children are disposed depth-first before their
    ''' parents.
    ''' </summary>
    Private Sub DisposeMenuItems(MnuCol As Menu.MenuItemCollection)
        If MnuCol.Count = 0 Then Exit Sub

        Dim At(MnuCol.Count - 1) As MenuItem

        For N As Integer = 0 To At.GetUpperBound(0)
            At(N) = MnuCol(N)
        Next

        For N As Integer = 0 To At.GetUpperBound(0)
            DisposeMenuItems(At(N).MenuItems)
        Next

        For N As Integer = 0 To At.GetUpperBound(0)
            At(N).Dispose()
        Next
    End Sub

    ''' <summary>
    ''' True when any bit of Att is set; for example IsAttribute(UseMeasMember Or
    ''' UseMultiMeasMember) is True if either flag is present.
    ''' </summary>
    Protected Function IsAttribute(Att As EnumAttribute) As Boolean
        Return (ControlAttribute And Att) <> 0
    End Function

    ''' <summary>
    ''' Bit flags combined with Or into ControlAttribute; each value is a distinct power of two, so
    ''' flags can be tested independently.
    ''' </summary>
    Protected Enum EnumAttribute
        NA = 0
        FixedRatio = 1 'サイズ変更時縦横比を維持する
        BackObject = 2 '他のオブジェクトの後ろに配置
        UseMeasMember = 4 '測定項目が設定可能
        UseMultiMeasMember = 8
        EnableComMeasModule = 16 '共通測定警報アイテムを設定可能にする。UseMeasMemberと共に設定
        DisableAutoSize = 32 'サイズ自動調整不可
        EnableClickEvent = 64 'クリックイベントを有効にする。デフォルトでは使わない
        Disable2ForeColors = 128 '測定部品用2色設定不可 
        FontSetEnable = 256
        ForeColorSetEnable = 512
        BackColorSetEnable = 1024
        ColorBarSetEnable = 2048
        DispPartsMenu = 4096
        AutoSizeEnable = 8192
    End Enum

    Public Function GetControlType() As EnumLayoutPartsType
        Return ControlType
    End Function

    ''' <summary>
    ''' Controlオブジェクトを共通初期化する
    ''' </summary>
    ''' <param name="Obj">管理するコントロール</param>
    ''' <param name="Typ">管理するコントロールが示す部品の種類</param>
    ''' <param name="CreateData">新規作成された場合、セットされる初期値</param>
    ''' <param name="SaveData">レイアウトファイルをロードした場合のコントロールの部品データ</param>
    Protected Sub Init(Obj As Control, Typ As EnumLayoutPartsType, CreateData As Object, SaveData As ControlSave, Optional Att As EnumAttribute = EnumAttribute.NA)
        ' A missing control is reported through Trace.Assert; the lines below dereference Obj, so
        ' callers must pass a real control.
        If Obj Is Nothing Then Trace.Assert(False, "Control Object is Nothing")

        _LayoutControl = Obj
        ControlType = Typ
        ControlAttribute = Att
        ' Checks for a public member named TextAlign, so any control type exposing one, such as
        ' Label or Button, gets the alignment menu without special cases.
        fHasTextAlign = _LayoutControl.GetType.GetMember(TEXT_ALIGN).Length > 0

        ' A loaded part takes colours, font, position and items from SaveData and ignores
        ' CreateData; only a new part uses the defaults and CreateData below.
        If Not SaveData Is Nothing Then
            FromControlSave(SaveData)
        Else
            With LayoutControl
                ' InitControlSize runs before the default font is applied, so an override sees the
                ' control as the subclass built it.
                .Size = InitControlSize()
                .Font = New Drawing.Font("MS UI Gothic", 20, FontStyle.Regular, GraphicsUnit.Point, 128)
                .ForeColor = SystemColors.ControlText
                If Not TypeOf Me.LayoutControl Is Button Then
                    ' Reads the parent's colour, so a new non-Button control must already have a
                    ' parent when Init runs.
                    .BackColor = .Parent.BackColor
                Else
                    .BackColor = SystemColors.Control
                End If

            End With

            ' CreateData is accepted only for parts with UseMeasMember, as either one
            ' ClassMeasMember or a List(Of ClassMeasMember); any other type leaves the list empty.
            If IsAttribute(EnumAttribute.UseMeasMember) Then
                If TypeOf CreateData Is List(Of ClassMeasMember) Then
                    For Each Item As ClassMeasMember In CType(CreateData, List(Of ClassMeasMember))
                        MeasMemberList.Add(Item)
                    Next
                ElseIf TypeOf CreateData Is ClassMeasMember Then
                    MeasMemberList.Add(CType(CreateData, ClassMeasMember))
                End If
            End If

        End If
        ' Subscribes after the list is filled from either source, so a loaded line graph listens
        ' to every module from the start.
        AddHandlerMeasMember(MeasMemberList)

        Dim Menu() As MenuItem
        ' One MenuItem per caption, each bound to the handler at the same index; Nothing handlers
        ' leave the item without a Click handler.
        ReDim Menu(Menu1_String.GetUpperBound(0))
        For N As Integer = 0 To Menu.GetUpperBound(0)
            Menu(N) = New MenuItem(Menu1_String(N), Menu1_Handler(N))
        Next

        MenuMemberSettingDash = Menu(1)
        MenuMemberSetting = Menu(2)
        MenuMove = Menu(4)
        MenuAlign = Menu(5)
        MenuAutoSize = Menu(6)
        MenuFont = Menu(8)
        MenuForeColor = Menu(9)
        MenuBackColor = Menu(10)
        MenuMeasValueDigit = Menu(11)
        MenuColorBar = Menu(12)
        MenuCopy = Menu(13)
        MenuTrendGraph = Menu(15)
        MenuBar = Menu(16)
        MenuBottomMove = Menu(17)
        MenuQuit = Menu(19)

        ' Submenu index 0 enables moving and index 1 disables it; MoveEnabled_Click and
        ' MenuMove_Popup rely on that order.
        With MenuMove
            .MenuItems.Add(My.Resources.Res_ClassLayout.Res_Enable, AddressOf MoveEnabled_Click)
            .MenuItems.Add(My.Resources.Res_ClassLayout.Res_Disable, AddressOf MoveEnabled_Click)
            AddHandler .Popup, AddressOf MenuMove_Popup
        End With
        ' Line graphs get no alignment choices and lose the change-item entry; other parts show
        ' the align menu only if their control has TextAlign.
        If Typ <> EnumLayoutPartsType.LineGraph Then
            With MenuAlign
                .MenuItems.Add(My.Resources.Res_ClassLayout.Res_AlignLeft, AddressOf AlignChange_Click)
                .MenuItems.Add(My.Resources.Res_ClassLayout.Res_AlignCenter, AddressOf AlignChange_Click)
                .MenuItems.Add(My.Resources.Res_ClassLayout.Res_AlignRight, AddressOf AlignChange_Click)

                AddHandler .Popup, AddressOf MenuAlign_Popup
                .Visible = fHasTextAlign
            End With
        Else
            Menu(0).Visible = False

            MenuAlign.Visible = False
        End If

        ' Parts that show measurements in two colours turn the foreground entry into a submenu
        ' whose first item edits the normal colour and second the alarm colour, matching ForeColor
        ' indexes 0 and 1.
        If IsAttribute(EnumAttribute.UseMeasMember) AndAlso Not IsAttribute(EnumAttribute.Disable2ForeColors) Then
            With MenuForeColor
                .Text = My.Resources.Res_ClassLayout.Res_MeasColor
                .MenuItems.Add(My.Resources.Res_ClassLayout.Res_ColorNormal, AddressOf SetForeColor)
                .MenuItems.Add(My.Resources.Res_ClassLayout.Res_ColorAlarm, AddressOf SetForeColor)
            End With
        Else
            ' Otherwise entries 0 to 2 (change item, separator, member setting) and the digit
            ' setting entry are hidden, even for a line graph.
            For N As Integer = 0 To 2
                Menu(N).Visible = False
            Next
            MenuMeasValueDigit.Visible = False
        End If

        Context.MenuItems.AddRange(Menu)

        AddHandler Context.Popup, AddressOf Context_Popup

        With LayoutControl
            If SaveData IsNot Nothing Then
                ' A saved size of 0 by 0 also turns auto size on, so a part stored without a size
                ' still gets a usable one.
                SetAutoSize(SaveData.AutoSize OrElse SaveData.Size = New Size(0, 0), True)
            Else
                ' New parts start auto-sized unless DisableAutoSize is set; with that flag
                ' SetAutoSize leaves the menu check and the control's AutoSize untouched.
                SetAutoSize(Not Me.IsAttribute(EnumAttribute.DisableAutoSize), True)
            End If
            .Visible = True
            .AllowDrop = True
            ' These handlers implement the move, resize and context menu behaviour in manage mode.
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseMove, AddressOf Control_MouseMove
            AddHandler .MouseUp, AddressOf Control_MouseUp
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .DragEnter, AddressOf Control_DragEnter
            AddHandler .DragDrop, AddressOf Control_DragDrop

            ' Click is wired only on request, because Control_Click runs ControlClickFunc and
            ' resets drag state.
            If IsAttribute(EnumAttribute.EnableClickEvent) Then
                AddHandler .Click, AddressOf Control_Click
            End If
        End With

        ' Back objects go behind their siblings and the layout picture box is sent back again so
        ' it stays behind this part; Control_MouseLeave repeats this after a right-click has
        ' brought the part forward.
        If IsAttribute(EnumAttribute.BackObject) Then
            LayoutControl.SendToBack()
            LayManager.SendToBack_LayoutPictureBox()
        Else
            LayoutControl.BringToFront()
        End If

        ' Trend graph entries start hidden; a subclass must call DispMenuTredGraph(True) after
        ' Init to offer them.
        DispMenuTredGraph(False)
    End Sub

#Region "サブクラスからのメニューの表示非表示"
    ''' <summary>
    ''' Subclasses adjust menu visibility with these helpers after Init has created the items;
    ''' calling one earlier fails because the fields are still Nothing.
    ''' </summary>
    Protected Sub DispMenuMemberSetting(c As Boolean)
        MenuMemberSetting.Visible = c
    End Sub

    Protected Sub DispMenuTextAlign(c As Boolean)
        MenuAlign.Visible = c
    End Sub

    Protected Sub DispMenuAutoSize(c As Boolean)
        MenuAutoSize.Visible = c
    End Sub

    Protected Sub DispMenuFont(c As Boolean)
        MenuFont.Visible = c
    End Sub

    Protected Sub DispMenuForeColor(c As Boolean)
        MenuForeColor.Visible = c
    End Sub

    Protected Sub DispMenuBackColor(c As Boolean)
        MenuBackColor.Visible = c
    End Sub

    Protected Sub DispMenuColorBar(c As Boolean)
        MenuColorBar.Visible = c
    End Sub

    ''' <summary>
    ''' Hides or shows the trend display entry together with the separator that follows it.
    ''' </summary>
    Protected Sub DispMenuTredGraph(c As Boolean)
        MenuTrendGraph.Visible = c
        MenuBar.Visible = c
    End Sub

#End Region

    ''' <summary>
    ''' Default keeps the control's current size; overrides supply the size for a newly created
    ''' part.
    ''' </summary>
    Protected Overridable Function InitControlSize() As Size
        Return Me.LayoutControl.Size
    End Function

    ''' <summary>
    ''' Empty hooks in the base; subclasses override them to react to refresh ticks and to
    ''' monitoring starting and stopping.
    ''' </summary>
    Public Overridable Sub RefreshTimerFunc()
    End Sub

    Public Overridable Sub MonitorStarted()
    End Sub

    Public Overridable Sub MonitorStopped()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the list is empty or when item 0 is a module rather than a member.
    ''' </summary>
    Protected ReadOnly Property MeasMember() As ClassMeasMember
        Get
            If MeasMemberList.Count = 0 Then Return Nothing
            Return TryCast(MeasMemberList.Item(0), ClassMeasMember)
        End Get
    End Property

    ''' <summary>
    ''' 選択された測定項目にイベントハンドラを設定する
    ''' </summary>
    ''' <param name="MemberList">測定項目リスト</param>
    Private Sub AddHandlerMeasMember(MemberList As List(Of ISaveLoadObject))
        ' Three subscription modes, chosen by ControlType and the list contents;
        ' RemoveHandlerMeasMember must take the same branch with the same list, so it must run
        ' before the list is changed.
        If MemberList Is Nothing OrElse MemberList.Count = 0 Then Exit Sub
        If ControlType = EnumLayoutPartsType.LineGraph Then
            ' Several members can share a module, so the dictionary makes sure each module's
            ' UpdateMeasValue is handled once; two members of one module give one subscription.
            Dim MDic As New Dictionary(Of ClassMeasModule, Boolean)
            For Each M As ClassMeasMember In MemberList
                If Not MDic.ContainsKey(M.Parent) Then
                    AddHandler M.Parent.UpdateMeasValue, AddressOf _UpdateMeasValues
                    MDic(M.Parent) = True
                End If
            Next
        Else
            ' A single member delivers values directly through its own UpdateMeasValue event.
            If MemberList.Count = 1 AndAlso TypeOf MemberList(0) Is ClassMeasMember Then
                With CType(MemberList(0), ClassMeasMember)
                    AddHandler .UpdateMeasValue, AddressOf _UpdateMeasValue
                    AddHandler .UpdateSetting, AddressOf _UpdateSetting
                    AddHandler .Removing, AddressOf MeasMemberRemoved
                End With
            Else
                ' With several items or a module there is no per-value event here; the timer calls
                ' ov_UpdateMeasValue every 1000 ms, and the Nothing check keeps a second call from
                ' adding a second timer.
                If Timer1 Is Nothing Then
                    Timer1 = New Timer
                    Timer1.Interval = 1000
                    Timer1.Enabled = True
                    AddHandler Timer1.Tick, AddressOf RaiseEventTimer_UpdateMeasValue
                End If

                ' Setting and removal events are still wired per item, so a removed member or
                ' module disposes the part.
                For Each M As ISaveLoadObject In MemberList
                    If TypeOf M Is ClassMeasMember Then
                        With CType(M, ClassMeasMember)
                            AddHandler .UpdateSetting, AddressOf _UpdateSetting
                            AddHandler .Removing, AddressOf MeasMemberRemoved
                        End With
                    ElseIf TypeOf M Is ClassMeasModule Then
                        With CType(M, ClassMeasModule)
                            AddHandler .UpdateSetting, AddressOf _UpdateSetting
                            AddHandler .Removing, AddressOf MeasModuleRemoved
                        End With
                    End If
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' 選択された測定モジュールのイベントハンドラを削除する
    ''' </summary>
    ''' <param name="MemberList"></param>
    Private Sub RemoveHandlerMeasMember(MemberList As List(Of ISaveLoadObject))
        ' Mirrors AddHandlerMeasMember branch for branch; the same deduplication keeps each
        ' module's handler from being removed twice.
        If MemberList Is Nothing OrElse MemberList.Count = 0 Then Exit Sub
        If ControlType = EnumLayoutPartsType.LineGraph Then
            Dim MDic As New Dictionary(Of ClassMeasModule, Boolean)
            For Each M As ClassMeasMember In MemberList
                If Not MDic.ContainsKey(M.Parent) Then
                    RemoveHandler M.Parent.UpdateMeasValue, AddressOf _UpdateMeasValues
                    MDic(M.Parent) = True
                End If
            Next
        Else
            If MemberList.Count = 1 AndAlso TypeOf MemberList(0) Is ClassMeasMember Then
                With CType(MemberList(0), ClassMeasMember)
                    RemoveHandler .UpdateMeasValue, AddressOf _UpdateMeasValue
                    RemoveHandler .UpdateSetting, AddressOf _UpdateSetting
                    RemoveHandler .Removing, AddressOf MeasMemberRemoved
                End With
            Else
                ' Stops and releases the polling timer and sets it to Nothing, so the next
                ' AddHandlerMeasMember can create a fresh one.
                If Timer1 IsNot Nothing Then
                    RemoveHandler Timer1.Tick, AddressOf RaiseEventTimer_UpdateMeasValue
                    Timer1.Enabled = False
                    Timer1.Dispose()
                    Timer1 = Nothing
                End If

                For Each M As ISaveLoadObject In MemberList
                    If TypeOf M Is ClassMeasMember Then
                        With CType(M, ClassMeasMember)
                            RemoveHandler .UpdateSetting, AddressOf _UpdateSetting
                            RemoveHandler .Removing, AddressOf MeasMemberRemoved
                        End With
                    ElseIf TypeOf M Is ClassMeasModule Then
                        With CType(M, ClassMeasModule)
                            RemoveHandler .UpdateSetting, AddressOf _UpdateSetting
                            RemoveHandler .Removing, AddressOf MeasModuleRemoved
                        End With
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' The value argument is ignored; subclasses read current values themselves in
    ''' ov_UpdateMeasValue.
    ''' </summary>
    Private Sub _UpdateMeasValue(sender As ClassMeasMember, value As Single)
        ov_UpdateMeasValue()
    End Sub

    Private Sub _UpdateMeasValues(sender As ClassMeasModule)
        ov_UpdateMeasValues(sender)
    End Sub

    Protected Overridable Sub ov_UpdateMeasValue()
    End Sub

    Protected Overridable Sub ov_UpdateMeasValues(sender As ClassMeasModule)
    End Sub

    ''' <summary>
    ''' A member that becomes disabled disposes the whole part; otherwise the subclass is told about
    ''' the new setting.
    ''' </summary>
    Private Sub _UpdateSetting(sender As ClassMeasMember)
        If Not sender.Enabled Then
            Me.Dispose()
        Else
            ov_UpdateSetting(sender)
        End If
    End Sub

    Private Sub _UpdateSetting(sender As ClassMeasModule, fMemberChanged As Boolean)
    End Sub

    Protected Overridable Sub ov_UpdateSetting(sender As ClassMeasMember)
    End Sub

    ''' <summary>
    ''' Removing a bound member or module disposes the part, which also unsubscribes it from all its
    ''' items.
    ''' </summary>
    Private Sub MeasMemberRemoved(sender As ClassMeasMember)
        Me.Dispose()
    End Sub

    Private Sub MeasModuleRemoved(sender As Object)
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Timer path for parts with several items; calls the same hook as the single-member value
    ''' event.
    ''' </summary>
    Private Sub RaiseEventTimer_UpdateMeasValue(sender As Object, e As EventArgs)
        ov_UpdateMeasValue()
    End Sub

    ''' <summary>
    ''' Runs before the menu opens. In each branch the member setting entry and its separator end up
    ''' hidden and disabled; only the caption differs, using the first member's module comment when
    ''' there is exactly one member.
    ''' </summary>
    Protected Overridable Sub Context_Popup(sender As Object, e As EventArgs)
        If Not IsAttribute(EnumAttribute.UseMeasMember) Then Exit Sub
        Dim cnt As Integer = MeasMemberList.Count
        If cnt = 0 Then
            MenuMemberSetting.Text = My.Resources.Res_ClassLayout.Res_MemberSetting
            MenuMemberSettingDash.Visible = False
            MenuMemberSetting.Enabled = False
            MenuMemberSetting.Visible = False
            Exit Sub
        ElseIf cnt = 1 AndAlso TypeOf MeasMemberList(0) Is ClassMeasMember Then
            Dim Item As ClassMeasMember = CType(MeasMemberList(0), ClassMeasMember)
            MenuMemberSetting.Text = String.Format(My.Resources.Res_ClassLayout.Res_Setting, Item.Parent.ModuleComment)
            MenuMemberSettingDash.Visible = False
            MenuMemberSetting.Enabled = False
            MenuMemberSetting.Visible = False
        Else
            MenuMemberSetting.Text = My.Resources.Res_ClassLayout.Res_MemberSetting
            MenuMemberSettingDash.Visible = False
            MenuMemberSetting.Enabled = False
            MenuMemberSetting.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the enable and disable checks from MoveEnabled, which ChangeMenuLayoutEdit may
    ''' have changed while the menu was closed.
    ''' </summary>
    Private Sub MenuMove_Popup(sender As Object, e As EventArgs)
        MenuMove.MenuItems(0).Checked = Me.MoveEnabled
        MenuMove.MenuItems(1).Checked = Not Me.MoveEnabled
    End Sub

    ''' <summary>
    ''' Checks the entry matching the control's current alignment; any alignment other than middle
    ''' left, center or right leaves all three unchecked.
    ''' </summary>
    Private Sub MenuAlign_Popup(sender As Object, e As EventArgs)
        MenuAlign.MenuItems(0).Checked = False
        MenuAlign.MenuItems(1).Checked = False
        MenuAlign.MenuItems(2).Checked = False
        Select Case Me.TextAlign
            Case Drawing.ContentAlignment.MiddleLeft
                MenuAlign.MenuItems(0).Checked = True
            Case Drawing.ContentAlignment.MiddleCenter
                MenuAlign.MenuItems(1).Checked = True
            Case Drawing.ContentAlignment.MiddleRight
                MenuAlign.MenuItems(2).Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Opens the selection dialog with the current first member preselected, or none when the list
    ''' is empty or item 0 is a module.
    ''' </summary>
    Protected Overridable Sub ChangeMeasMember_Click(sender As Object, e As EventArgs)
        Dim Item As ClassMeasMember
        Dim cnt = MeasMemberList.Count
        If cnt = 0 Then
            Item = Nothing
        Else
            Item = TryCast(MeasMemberList(0), ClassMeasMember)
        End If

        Try

            Dim dlg As New DialogLayoutButton(Nothing, LayManager.GetAllEnabledMeasMember, Item)
            dlg.ShowDialog()
            If dlg.DialogResult = DialogResult.OK Then
                Dim m As List(Of ISaveLoadObject) = New List(Of ISaveLoadObject)
                m.Add(dlg.GetSelectMember)
                ' Replaces the selection rather than appending, since fAppend stays False.
                _ChangedMeasMember(m)
            End If
            dlg.Dispose()
        Catch ex As Exception
            ' Any exception from the dialog or the change is reported with the same message box
            ' and leaves the part as it was before the failing step.
            ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_itemCount0, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' For line graphs, Nothing leaves the list unchanged. Otherwise the new items, with Nothing
    ''' entries and duplicates dropped, go to the subclass if any are left, and the list then
    ''' holds every member of every module again, as when the graph is created or loaded. Other
    ''' parts need UseMeasMember, or the call does nothing.
    ''' </summary>
    Private Sub _ChangedMeasMember(NewList As List(Of ISaveLoadObject), Optional fAppend As Boolean = False)
        If ControlType = EnumLayoutPartsType.LineGraph Then
            If NewList Is Nothing Then Exit Sub

            RemoveHandlerMeasMember(MeasMemberList)
            MeasMemberList.Clear()
            For N As Integer = 0 To NewList.Count - 1
                ' IndexOf drops repeats, so [A, A, B] becomes [A, B]; Nothing entries are skipped.
                If Not NewList(N) Is Nothing AndAlso MeasMemberList.IndexOf(NewList(N)) < 0 Then
                    MeasMemberList.Add(NewList(N))
                End If
            Next
            If MeasMemberList.Count > 0 Then
                ov_ChangedMeasMember()

                ov_UpdateMeasValue()
            End If

            ' The graph plots items of any module, so it listens to them all.
            MeasMemberList.Clear()
            For Each M As ClassMeasModule In SysManager.GetAllMeasModule
                MeasMemberList.AddRange(M.MeasMember)
            Next
            AddHandlerMeasMember(MeasMemberList)
        ElseIf IsAttribute(EnumAttribute.UseMeasMember) Then
            ' Single-item parts ignore append and refuse a multi-item list, or the member they
            ' already hold. Holding A, [A] and [A, B] exit, while [B] replaces A.
            If Not IsAttribute(EnumAttribute.UseMultiMeasMember) Then
                fAppend = False

                If Not NewList Is Nothing AndAlso
                    (NewList.Count > 1 OrElse (NewList.Count = 1 AndAlso MeasMemberList.Count = 1 AndAlso NewList(0) Is MeasMemberList(0))) Then
                    Exit Sub
                End If
            End If

            ' Without EnableComMeasModule every non-Nothing item must be a ClassMeasMember; a
            ' single module in the list cancels the whole change.
            If Not IsAttribute(EnumAttribute.EnableComMeasModule) AndAlso Not NewList Is Nothing Then
                For Each Item As ISaveLoadObject In NewList
                    If Not Item Is Nothing AndAlso Not TypeOf Item Is ClassMeasMember Then
                        Exit Sub
                    End If
                Next
            End If

            ' Unsubscribes from the old contents before the list changes, so handlers stay
            ' matched. In append mode, holding [A] and receiving [A, C] yields [A, C].
            RemoveHandlerMeasMember(MeasMemberList)
            If Not fAppend Then MeasMemberList.Clear()
            If Not NewList Is Nothing Then
                For N As Integer = 0 To NewList.Count - 1
                    If Not NewList(N) Is Nothing AndAlso MeasMemberList.IndexOf(NewList(N)) < 0 Then
                        MeasMemberList.Add(NewList(N))
                    End If
                Next
            End If
            AddHandlerMeasMember(MeasMemberList)

            ' Runs even when the list ends empty, such as after ClearMeasMember, so subclasses can
            ' redraw an unbound part.
            ov_ChangedMeasMember()

            ov_UpdateMeasValue()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless ov_MeasValueDigitEvent returns True; it also supplies the member and
    ''' channel names used below.
    ''' </summary>
    Private Sub MenuMeasValueDigit_Click(sender As Object, e As EventArgs)
        Dim Member As ClassMeasMember = Nothing
        Dim channels As List(Of String) = Nothing

        If Not ov_MeasValueDigitEvent(Member, channels) Then Exit Sub

        ' Line graphs report the distinct parent modules of all listed members. Every item is cast
        ' to ClassMeasMember, and the list holds members only after the line graph's refill.
        If ControlType = EnumLayoutPartsType.LineGraph Then
            Dim MeasModules As List(Of ClassMeasModule) = New List(Of ClassMeasModule)
            For N As Integer = 0 To MeasMemberList.Count - 1
                Dim M As ClassMeasMember = TryCast(MeasMemberList(N), ClassMeasMember)
                If MeasModules.IndexOf(M.Parent) < 0 Then
                    MeasModules.Add(M.Parent)
                End If
            Next
            RaiseEvent MeasValueDigitEvent(MeasModules, channels)
        Else
            ' Other parts report the first member's module; Member is non-Nothing here because the
            ' base ov_MeasValueDigitEvent returns True only when it found one.
            RaiseEvent MeasValueDigitEvent(Member.Parent, channels)
        End If
    End Sub

    Public Overridable Sub ov_MeasValueUpdateDigitEvent()

    End Sub

    ''' <summary>
    ''' Base rule: UseMeasMember must be set, item 0 must be a ClassMeasMember, and that member must
    ''' have a setting, whose Name becomes the single channel ID. channelIds is always replaced by a
    ''' new list, even when False is returned.
    ''' </summary>
    Protected Overridable Function ov_MeasValueDigitEvent(ByRef Member As ClassMeasMember, ByRef channelIds As List(Of String)) As Boolean
        channelIds = New List(Of String)
        If Not IsAttribute(EnumAttribute.UseMeasMember) Then Return False
        If MeasMemberList Is Nothing OrElse MeasMemberList.Count = 0 Then Return False

        Member = TryCast(MeasMemberList.Item(0), ClassMeasMember)

        If Member Is Nothing Then Return False

        Dim s = Member.GetMemberSetting
        If Not s Is Nothing Then
            channelIds.Add(s.Name)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Passing Nothing clears the items of parts with UseMeasMember; a line graph leaves its list
    ''' unchanged.
    ''' </summary>
    Public Sub ClearMeasMember()
        _ChangedMeasMember(Nothing)
    End Sub

    Protected Overridable Sub ov_ChangedMeasMember()

    End Sub

    ''' <summary>
    ''' Opens the module settings form only when exactly one item is held and it is a member, not a
    ''' module.
    ''' </summary>
    Private Sub ModuleSetting_Click(sender As Object, e As EventArgs)
        If MeasMemberList.Count <> 1 Then Exit Sub

        Dim M As ClassMeasMember = TryCast(MeasMemberList(0), ClassMeasMember)
        If M Is Nothing Then Exit Sub
        M.Parent.ShowSettingForm()
    End Sub

    ''' <summary>
    ''' Adds flags with Or; ClearEnumAttribute removes them with And Not, leaving other bits
    ''' unchanged.
    ''' </summary>
    Protected Sub SetEnumAttribute(Att As EnumAttribute)
        ControlAttribute = ControlAttribute Or Att
    End Sub

    Protected Sub ClearEnumAttribute(Att As EnumAttribute)
        ControlAttribute = ControlAttribute And Not Att
    End Sub

    ''' <summary>
    ''' Toggling is refused when auto size is disabled, for a PictureBox with no image, and while
    ''' moving is locked.
    ''' </summary>
    Private Sub SizeAutoAdjust_Click(sender As Object, e As EventArgs)
        If Me.IsAttribute(EnumAttribute.DisableAutoSize) Then Exit Sub
        'PictureBoxはイメージが無いときは変更不可、あればレイアウト編集可でも変更可能
        If TypeOf Me.LayoutControl Is PictureBox AndAlso CType(Me.LayoutControl, PictureBox).Image Is Nothing Then Exit Sub
        If Not MoveEnabled Then Exit Sub

        ' Uses the menu check as the current state, so the check and the control's AutoSize must
        ' stay in step through SetAutoSize.
        SetAutoSize(Not MenuAutoSize.Checked, True)
    End Sub

    ''' <summary>
    ''' Turning auto size on is refused for parts with DisableAutoSize; turning it off always
    ''' applies.
    ''' </summary>
    Protected Sub SetAutoSize(c As Boolean, Optional forSizeCheck As Boolean = True)
        If c AndAlso Me.IsAttribute(EnumAttribute.DisableAutoSize) Then Exit Sub
        With Me.LayoutControl
            MenuAutoSize.Checked = c
            'サイズ記憶してから設定
            Dim LastSize As Size = .Size
            ' The size is read first so that switching auto size off can put it back.
            .AutoSize = c

            If c Then
                '自動調整の場合は最小サイズを指定  
                If TypeOf Me.LayoutControl Is Button Then
                    CType(Me.LayoutControl, Button).AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
                End If
                ' Shrinking to 0 by 0 lets AutoSize grow the control to fit its content. A Button
                ' is switched to GrowAndShrink first, since its default AutoSizeMode only grows.
                .Size = New Size(0, 0)

            Else
                .Size = LastSize
            End If

        End With
    End Sub

    ''' <summary>
    ''' Duplicates the part through its saved form, so subclass data written by ToControlSaveEach is
    ''' copied too.
    ''' </summary>
    Private Sub ControlCopy(sender As Object, e As EventArgs)
        Dim CS As ControlSave = Me.ToControlSave
        ' Offsets the copy 5 pixels right and down from the original and makes it movable, even
        ' when the original is locked.
        CS.Point = New Point(CS.Point.X + 5, CS.Point.Y + 5)
        CS.AllowMove = True
        LayManager.AddLayoutParts(CS)
    End Sub

    ''' <summary>
    ''' Every item is cast to ClassMeasMember, so a part holding a module cannot take this path; the
    ''' new trend graph is placed at this part's location.
    ''' </summary>
    Private Sub TrendGraph(sender As Object, e As EventArgs)
        Dim NewMember As New List(Of ClassMeasMember)
        For Each M As ClassMeasMember In MeasMemberList
            NewMember.Add(M)
        Next
        LayManager.AddLayoutParts(EnumLayoutPartsType.TrendGraph, NewMember, Nothing, LayoutControl.Location)
    End Sub

    Private Sub Font_Click(sender As Object, e As EventArgs)
        Dim diag As New FontDialog
        Dim OldFont As Font = LayoutControl.Font

        Try
            diag.Font = LayoutControl.Font
            ' Sizes of 201 points or more are ignored and the old font stays.
            If diag.ShowDialog = DialogResult.OK AndAlso diag.Font.Size < 201 Then
                LayoutControl.Font = diag.Font
            End If
            ' Compares references: a cancelled dialog leaves the same Font object, so auto size is
            ' reapplied only when a new font was assigned.
            If Me.LayoutControl.Font IsNot OldFont Then
                SetAutoSize(True)
            End If
        Catch ex As Exception
            ' If assigning the font throws, the previous font is put back.
            LayoutControl.Font = OldFont
        End Try
        diag.Dispose()
    End Sub

    ''' <summary>
    ''' Sets the control's own colour; the two measurement colours are edited by SetForeColor
    ''' instead.
    ''' </summary>
    Private Sub ForeColor_Click(sender As Object, e As EventArgs)
        Dim dlg As ColorDialogEx = ColorDialogEx.Create()
        dlg.Color = LayoutControl.ForeColor

        If dlg.ShowDialog() = DialogResult.OK Then
            LayoutControl.ForeColor = dlg.Color
        End If
    End Sub

    Protected Overridable Sub BackColor_Click(sender As Object, e As EventArgs)
        Dim dlg As ColorDialogEx = ColorDialogEx.Create()
        dlg.Color = LayoutControl.BackColor

        If dlg.ShowDialog() = DialogResult.OK Then
            LayoutControl.BackColor = dlg.Color
        End If
    End Sub

    ''' <summary>
    ''' Submenu index 0 means enable and anything else disable, following the order the items were
    ''' added in Init.
    ''' </summary>
    Private Sub MoveEnabled_Click(sender As Object, e As EventArgs)
        Dim mi As MenuItem = CType(sender, MenuItem)

        If mi.Index = 0 Then
            MoveEnabled = True
        Else
            MoveEnabled = False
        End If
        mi.Parent.MenuItems(0).Checked = MoveEnabled
        mi.Parent.MenuItems(1).Checked = Not MoveEnabled

        ChangeMenuEnabled(MoveEnabled)
    End Sub

    ''' <summary>
    ''' Enables or disables every top-level item to match c, except the move entry, which stays
    ''' enabled so the user can unlock the part again.
    ''' </summary>
    Private Sub ChangeMenuEnabled(c As Boolean)
        For Each M As MenuItem In Context.MenuItems
            If M Is MenuMove Then
                M.Enabled = True
            Else
                M.Enabled = c
            End If
        Next
    End Sub

    ''' <summary>
    ''' Maps submenu index 0, 1 and 2 to middle left, center and right; the property setter does
    ''' nothing if the control has no TextAlign.
    ''' </summary>
    Private Sub AlignChange_Click(sender As Object, e As EventArgs)
        Dim mi As MenuItem = CType(sender, MenuItem)

        mi.Parent.MenuItems(0).Checked = False
        mi.Parent.MenuItems(1).Checked = False
        mi.Parent.MenuItems(2).Checked = False
        Dim ta As Drawing.ContentAlignment

        Select Case mi.Index
            Case 0
                mi.Parent.MenuItems(0).Checked = True
                ta = Drawing.ContentAlignment.MiddleLeft
            Case 1
                mi.Parent.MenuItems(1).Checked = True
                ta = Drawing.ContentAlignment.MiddleCenter
            Case 2
                mi.Parent.MenuItems(2).Checked = True
                ta = Drawing.ContentAlignment.MiddleRight
        End Select

        TextAlign = ta
    End Sub

    ''' <summary>
    ''' Line graphs ask for confirmation with OK and Cancel first; other parts are disposed at once.
    ''' </summary>
    Private Sub Remove_Click(sender As Object, e As EventArgs)
        If ControlType <> EnumLayoutPartsType.LineGraph OrElse
            ModuleSystem.AppMsgBox(My.Resources.Res_ClassLayout.Res_CloseGraphicParts, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

            Me.Dispose()
        End If
    End Sub

    Private Sub MoveBackward_Click(sender As Object, e As EventArgs)
        LayManager.ControlMoveBackword(Me._LayoutControl)
    End Sub

    ''' <summary>
    ''' mi.Index picks the colour slot: the first submenu entry edits ForeColor(0) and the second
    ''' ForeColor(1).
    ''' </summary>
    Private Sub SetForeColor(sender As Object, e As EventArgs)
        Dim mi As MenuItem = CType(sender, MenuItem)
        Dim dlg As ColorDialogEx = ColorDialogEx.Create()

        dlg.Color = ForeColor(mi.Index)

        If dlg.ShowDialog = DialogResult.OK Then
            ForeColor(mi.Index) = dlg.Color
            ov_ChangedForeColor()
        End If
    End Sub

    Protected Overridable Sub ov_ChangedForeColor()

    End Sub

    ''' <summary>
    ''' LayoutManagerから呼ばれる
    ''' </summary>
    ''' <param name="c">レイアウト編集可不可</param>
    Public Sub ChangeMenuLayoutEdit(c As Boolean)
        ' Pushes a new edit state into the part and updates the move checks and item enabling, as
        ' the move submenu does.
        MoveEnabled = c
        MenuMove.MenuItems(0).Checked = MoveEnabled
        MenuMove.MenuItems(1).Checked = Not MoveEnabled
        ChangeMenuEnabled(MoveEnabled)
    End Sub

    ''' <summary>
    ''' Reports MoveEnabled, which ChangeMenuLayoutEdit and the move submenu set.
    ''' </summary>
    Public ReadOnly Property GetMenuLayoutEditStat As Boolean
        Get
            Return MoveEnabled
        End Get
    End Property

    ''' <summary>
    ''' Goes through reflection, so any control type with a TextAlign property works; without one,
    ''' reading gives MiddleCenter and writing does nothing.
    ''' </summary>
    Private Property TextAlign As Drawing.ContentAlignment
        Get
            If fHasTextAlign Then
                Return CInt(LayoutControl.GetType.InvokeMember(TEXT_ALIGN, Reflection.BindingFlags.GetProperty, Nothing, LayoutControl, Nothing))
            End If
            Return Drawing.ContentAlignment.MiddleCenter
        End Get
        Set(ByVal value As Drawing.ContentAlignment)
            If Not fHasTextAlign Then Exit Property
            LayoutControl.GetType.InvokeMember(TEXT_ALIGN, Reflection.BindingFlags.SetProperty, Nothing, LayoutControl, New Object() {value})
        End Set
    End Property

    ''' <summary>
    ''' ドラッグオン（マウスドラッグで他のコントロール上に移動した時）の判定用
    ''' </summary>
    ''' <param name="sender">イベント発行オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Protected Sub Control_DragEnter(sender As Object, e As DragEventArgs)
        ' Drops are accepted only while the part is movable and the application is in manage mode.
        If MoveEnabled AndAlso ModuleAppSetting.IsManageMode Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    '''　測定項目をドロップしたときの処理。　　　　
    '''  子クラス（測定表示部品クラス）で処理を行う。
    ''' </summary>
    ''' <param name="sender">イベント発行オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Protected Overridable Sub Control_DragDrop(sender As Object, e As DragEventArgs)
        ' Only a List(Of ISaveLoadObject) payload is used, and it is appended to the current
        ' items, subject to the single-item rules of _ChangedMeasMember.
        If e.Data.GetDataPresent(GetType(List(Of ISaveLoadObject))) Then
            Dim LType = CType(e.Data.GetData(GetType(List(Of ISaveLoadObject))), List(Of ISaveLoadObject))
            _ChangedMeasMember(LType, True)
        End If
    End Sub

    ''' <summary>
    ''' Set once a drag has really moved, so the Click that follows releasing the button is ignored;
    ''' MouseDown and MouseUp reset it.
    ''' </summary>
    Private ButtonClickDisable As Boolean

    ''' <summary>
    ''' Releases the cursor clip and ends drag state before the subclass click hook runs, since a
    ''' click can arrive without a move.
    ''' </summary>
    Protected Sub Control_Click(sender As Object, e As EventArgs)
        If ButtonClickDisable Then Exit Sub

        SetMouseMoveArea(True)
        InDrag = False

        ControlClickFunc()
    End Sub

    Protected Overridable Sub ControlClickFunc()

    End Sub

    ''' <summary>
    ''' Drag state: set by Control_MouseDown and used by Control_MouseMove and Control_MouseUp.
    ''' </summary>
    Private InDrag As Boolean
    Private MouseMoveCountInDrag As Integer
    Private MouseDownPoint As Point
    Private MousePointForGrid As Point

    ''' <summary>
    ''' Location and size when the button went down; resizing uses them to keep the opposite edge
    ''' fixed and as the base for the fixed ratio.
    ''' </summary>
    Protected MouseDownCtrlLoc As Point
    Protected MouseDownCtrlSize As Size

    ''' <summary>
    ''' コントロール上でのマウスクリックダウン時の処理。
    ''' 表示部品のドラッグによるサイズ・位置変更や削除、書式等を行うコンテキストメニューを表示。
    ''' </summary>
    ''' <param name="sender">イベント発行オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Protected Overridable Sub Control_MouseDown(sender As Object, e As MouseEventArgs)
        ' In manage mode a right-click brings the part forward and attaches the menu; a
        ' DataGridView gets the menu shown at the cursor instead. Outside manage mode the menu is
        ' detached, so no menu appears.
        If e.Button = MouseButtons.Right Then
            If ModuleAppSetting.IsManageMode() Then
                LayoutControl.BringToFront()
                If TypeOf LayoutControl Is DataGridView Then
                    Context.Show(LayoutControl, LayoutControl.PointToClient(Control.MousePosition))
                Else
                    LayoutControl.ContextMenu = Context
                End If
            Else
                LayoutControl.ContextMenu = Nothing
            End If
        End If

        ' Dragging needs the left button, an unlocked part and manage mode.
        If e.Button <> MouseButtons.Left Then Exit Sub
        If Not MoveEnabled Then Exit Sub

        If Not ModuleAppSetting.IsManageMode() Then Exit Sub

        ' The grip is decided once at mouse-down and kept for the whole drag, so a fast pointer
        ' leaving the edge band does not switch between moving and resizing.
        GripPos = GetGripPosition()

        ' A press inside a DataGridView's body while its cursor is not the default one starts no
        ' drag.
        If TypeOf LayoutControl Is DataGridView AndAlso
         GripPos = EnumPos.NA AndAlso
          Cursor.Current <> Cursors.Default Then Exit Sub

        With LayoutControl
            .BringToFront()
            ' MouseDownPoint is the grab point in the control's own coordinates; moving subtracts
            ' it so the control does not jump to the pointer.
            MouseDownPoint = .PointToClient(Control.MousePosition)
            MousePointForGrid = MouseDownPoint
            MouseDownCtrlLoc = .Location
            MouseDownCtrlSize = .Size
        End With

        ' Resetting the counter lets the first move event of this drag be ignored, as in
        ' Control_MouseMove.
        MouseMoveCountInDrag = 0
        ButtonClickDisable = False
        InDrag = True
        ' Confines the pointer to the parent's client area for the drag; MouseUp and Click release
        ' it.
        SetMouseMoveArea(False)
    End Sub

    ''' <summary>
    ''' Cursor.Clip takes screen coordinates, so the parent's client rectangle is converted first;
    ''' Nothing becomes an empty rectangle, which removes the clip.
    ''' </summary>
    Private Sub SetMouseMoveArea(fFree As Boolean)
        If fFree Then
            Cursor.Clip = Nothing
        Else
            With LayoutControl
                Dim ClientRect As Rectangle = .Parent.ClientRectangle

                Cursor.Clip = .Parent.RectangleToScreen(ClientRect)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Holds a value from EnumPos; NA means move the whole control, any other value means resize
    ''' from that edge or corner.
    ''' </summary>
    Protected GripPos As Integer = EnumPos.NA

    ''' <summary>
    ''' コントロール上でのマウスムーブ時の処理。
    ''' コントロールのドラッグによるサイズ変更や移動処理などを行う。
    ''' </summary>
    ''' <param name="sender">イベント発行オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Protected Overridable Sub Control_MouseMove(sender As Object, e As MouseEventArgs)
        If Not MoveEnabled Then Exit Sub
        If Not ModuleAppSetting.IsManageMode() Then Exit Sub

        ' Selecting a Button on hover gives it focus during editing.
        If TypeOf sender Is Button Then
            CType(sender, Button).Select()
        End If

        ' With no button held, only the cursor shape is updated to show which edge or corner would
        ' resize.
        If e.Button = MouseButtons.None Then
            SetMouseForm(GetGripPosition)
        ElseIf e.Button = MouseButtons.Left AndAlso InDrag Then
            MouseMoveCountInDrag += 1

            '１ポイント（Control_MouseDownの値変更）でクリックイベント不発になる
            If MouseMoveCountInDrag = 1 Then Exit Sub

            ' From the second move event on, the gesture counts as a drag and the next Click is
            ' suppressed.
            ButtonClickDisable = True

            If GripPos = EnumPos.NA Then
                Dim GridSize As Integer = LayManager.Grid
                With LayoutControl
                    Dim NewPoint As Point = .Parent.PointToClient(Control.MousePosition)
                    Dim ChangePos As Boolean = False

                    ' Subtracting the grab point gives the control's new top-left. With grid 10,
                    ' grab (12,8) and pointer (57,30) in the parent, the result is (45,22),
                    ' snapped to (50,20).
                    NewPoint.X -= MouseDownPoint.X
                    NewPoint.Y -= MouseDownPoint.Y

                    ' Rounds to the nearest grid step: (x + g\2)\g*g, so with g = 10 an x of 23
                    ' becomes 20 and 25 becomes 30.
                    NewPoint.X = ((NewPoint.X + GridSize \ 2) \ GridSize) * GridSize
                    NewPoint.Y = ((NewPoint.Y + GridSize \ 2) \ GridSize) * GridSize

                    ' The control cannot leave the parent's left or top edge; when clamped, the
                    ' pointer is moved back to the grab point on the control so pointer and
                    ' control stay aligned.
                    If NewPoint.X < 0 Then
                        NewPoint.X = 0
                        ChangePos = True
                    End If
                    If NewPoint.Y < 0 Then
                        NewPoint.Y = 0
                        ChangePos = True
                    End If
                    .Location = NewPoint
                    If ChangePos Then
                        Cursor.Position = .PointToScreen(MouseDownPoint)
                    End If
                End With
            Else
                ' Any grip other than NA resizes instead of moving.
                ChangeControlSize()
            End If
        End If
    End Sub

    ''' <summary>
    ''' コントロール上でマウスアップされた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発行オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Protected Overridable Sub Control_MouseUp(sender As Object, e As MouseEventArgs)
        ' The part may already have been disposed, for example from its own menu, so a late
        ' MouseUp does nothing.
        If LayoutControl Is Nothing Then Exit Sub

        ' Applies the final resize at the release position, since the last move event may not
        ' match it.
        If InDrag AndAlso GripPos <> EnumPos.NA Then ChangeControlSize()

        SetMouseMoveArea(True)
        InDrag = False
        ButtonClickDisable = False
    End Sub

    ''' <summary>
    ''' コントロールからマウスカーソルが抜けた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発行オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Protected Overridable Sub Control_MouseLeave(sender As Object, e As EventArgs)
        ' Restores the normal cursor that SetMouseForm may have changed.
        LayoutControl.Cursor = Cursors.Default

        ' Back objects return behind the others once the pointer is truly outside, undoing the
        ' BringToFront from a click.
        If (ControlAttribute And EnumAttribute.BackObject) Then
            Dim MousePos As Point = LayoutControl.PointToClient(Cursor.Position)

            If Not LayoutControl.ClientRectangle.Contains(MousePos) Then
                LayoutControl.SendToBack()
                LayManager.SendToBack_LayoutPictureBox()
            End If
        End If

    End Sub

    ''' <summary>
    ''' マウスカーソル位置がコントロール四隅、四方辺のどこにあるかを得る
    ''' </summary>
    ''' <returns>マウスカーソル位置</returns>
    Private Function GetGripPosition() As Integer
        ' Classifies the pointer into eight edge bands or the interior. With width 100, height 50
        ' and a 4-pixel band, (2,30) gives Left and (97,48) gives RightBottom.
        Dim MousePos As Point = Me.LayoutControl.PointToClient(Cursor.Position)
        Dim PosX As Integer = MousePos.X
        Dim PosY As Integer = MousePos.Y
        Dim ret As Integer
        Dim GripL As Integer = SizeChangeIdLen
        Dim GripH As Integer = SizeChangeIdLen

        ' Controls under 20 pixels wide or high use a 1-pixel band in that direction, so most of
        ' the control still moves rather than resizes.
        If Me.LayoutControl.Width < 20 Then
            GripL = SizeChangeIdLenS
        End If

        If Me.LayoutControl.Height < 20 Then
            GripH = SizeChangeIdLenS
        End If

        If PosY < GripH Then
            If PosX < GripL Then
                ret = EnumPos.LeftTop
            ElseIf (Me.LayoutControl.Width - GripL) <= PosX Then
                ret = EnumPos.RightTop
            Else
                ret = EnumPos.Top
            End If
        ElseIf (Me.LayoutControl.Height - GripH) <= PosY Then
            If PosX < GripL Then
                ret = EnumPos.LeftBottom
            ElseIf (Me.LayoutControl.Width - GripL) <= PosX Then
                ret = EnumPos.RightBottom
            Else
                ret = EnumPos.Bottom
            End If
        ElseIf PosX < GripL Then
            ret = EnumPos.Left
        ElseIf (Me.LayoutControl.Width - GripL) <= PosX Then
            ret = EnumPos.Right
        Else
            ret = EnumPos.NA
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Diagonal grips get diagonal arrows, top and bottom vertical, left and right horizontal, and
    ''' the interior the default cursor.
    ''' </summary>
    Private Sub SetMouseForm(p As Integer)
        Select Case p
            Case EnumPos.LeftTop, EnumPos.RightBottom
                LayoutControl.Cursor = Cursors.SizeNWSE
            Case EnumPos.Top, EnumPos.Bottom
                LayoutControl.Cursor = Cursors.SizeNS
            Case EnumPos.RightTop, EnumPos.LeftBottom
                LayoutControl.Cursor = Cursors.SizeNESW
            Case EnumPos.Right, EnumPos.Left
                LayoutControl.Cursor = Cursors.SizeWE
            Case Else
                LayoutControl.Cursor = Cursors.Default
        End Select
    End Sub

    ''' <summary>
    ''' Width in pixels of the resize band at each edge; the smaller value is used for controls
    ''' under 20 pixels in that direction.
    ''' </summary>
    Private SizeChangeIdLen As Integer = 4
    Private SizeChangeIdLenS As Integer = 1

    ''' <summary>
    ''' Lower bound for width and height when resizing; GetControlMinWidth and GetControlMinHeight
    ''' raise it to at least one grid step.
    ''' </summary>
    Protected ControlMinLen As Integer = 10

    ''' <summary>
    ''' マウスカーソルの位置によってコントロールの幅を変更する
    ''' </summary>
    Private Sub ChangeControlSize()
        ' Works in the control's own coordinates: the snapped pointer position is the signed
        ' distance by which the dragged edge moves.
        Dim Cur As Point = LayoutControl.PointToClient(Cursor.Position)
        Dim PosX As Integer = Cur.X
        Dim PosY As Integer = Cur.Y
        Dim NewLoc As Point
        Dim NewSize As Size = LayoutControl.Size
        Dim Max As Point
        Dim Grid As Integer = LayManager.Grid
        Dim NewPoint As Point = Cur

        ' Rounds to the nearest grid step on both sides of zero; VB's \ truncates toward zero,
        ' hence the separate negative formula. With grid 10, -7 becomes -10 and -4 becomes 0.
        If NewPoint.X < 0 Then
            NewPoint.X = ((NewPoint.X - Grid \ 2) \ Grid) * Grid
        Else
            NewPoint.X = ((NewPoint.X + Grid \ 2) \ Grid) * Grid
        End If
        If NewPoint.Y < 0 Then
            NewPoint.Y = ((NewPoint.Y - Grid \ 2) \ Grid) * Grid
        Else
            NewPoint.Y = ((NewPoint.Y + Grid \ 2) \ Grid) * Grid
        End If

        ' Screen position of the snapped point, used to move the pointer onto the grid when it is
        ' off it.
        Dim NewGLobalPoint As Point = LayoutControl.PointToScreen(NewPoint)

        Max.X = LayoutControl.Width
        Max.Y = LayoutControl.Height
        Dim ChangePos As Boolean = False
        Dim ChangePos2 As Boolean = False

        ' ChangePos marks the pointer as off the snapped edge, so it gets moved. ChangePos2 marks
        ' a snap that would collapse the control, which is replaced by the current edge and leaves
        ' the size unchanged.
        Select Case GripPos
            Case EnumPos.LeftTop '左上
                Max.X = 0
                Max.Y = 0
                If Max <> NewPoint Then
                    ChangePos = True
                End If
                ' A control exactly one grid step wide would reach zero width if its left edge
                ' moved right, so the left edge stays.
                If NewPoint.X > 0 AndAlso LayoutControl.Width = Grid Then
                    NewPoint.X = 0
                    ChangePos2 = True
                End If
                If NewPoint.Y > 0 AndAlso LayoutControl.Height = Grid Then
                    NewPoint.Y = 0
                    ChangePos2 = True
                End If
            Case EnumPos.Top
                Max.Y = 0
                If Max.Y <> NewPoint.Y Then
                    ChangePos = True
                End If
                If NewPoint.Y > 0 AndAlso LayoutControl.Height = Grid Then
                    NewPoint.Y = 0
                    ChangePos2 = True
                End If
            Case EnumPos.RightTop
                Max.Y = 0
                If Max <> NewPoint Then
                    ChangePos = True
                End If
                ' On a right grip a snap to 0 would make the width 0; with width 4 and grid 10 a
                ' pointer at x 3 snaps to 0, so it is replaced by the current width.
                If NewPoint.X = 0 Then
                    NewPoint.X = Max.X
                    ChangePos2 = True
                End If
                If NewPoint.Y > 0 AndAlso LayoutControl.Height = Grid Then
                    NewPoint.Y = 0
                    ChangePos2 = True
                End If
            Case EnumPos.Right
                If Max.X <> NewPoint.X Then
                    ChangePos = True
                End If
                If NewPoint.X = 0 Then
                    NewPoint.X = Max.X
                    ChangePos2 = True
                End If
            Case EnumPos.RightBottom
                If Max <> NewPoint Then
                    ChangePos = True
                End If
                If NewPoint.X = 0 Then
                    NewPoint.X = Max.X
                    ChangePos2 = True
                End If
                If NewPoint.Y = 0 Then
                    NewPoint.Y = Max.Y
                    ChangePos2 = True
                End If
            Case EnumPos.Bottom
                If Max.Y <> NewPoint.Y Then
                    ChangePos = True
                End If
                If NewPoint.Y = 0 Then
                    NewPoint.Y = Max.Y
                    ChangePos2 = True
                End If
            Case EnumPos.LeftBottom
                Max.X = 0
                If Max <> NewPoint Then
                    ChangePos = True
                End If
                If NewPoint.X > 0 AndAlso LayoutControl.Width = Grid Then
                    NewPoint.X = 0
                    ChangePos2 = True
                End If
                If NewPoint.Y = 0 Then
                    NewPoint.Y = Max.Y
                    ChangePos2 = True
                End If
            Case EnumPos.Left
                Max.X = 0
                If Max.X <> NewPoint.X Then
                    ChangePos = True
                End If
                If NewPoint.X > 0 AndAlso LayoutControl.Width = Grid Then
                    NewPoint.X = 0
                    ChangePos2 = True
                End If
        End Select

        ' Fixed-ratio parts do not move the pointer on corner grips, since RegulateControlSize may
        ' change the size the pointer asked for.
        If (ControlAttribute And EnumAttribute.FixedRatio) <> 0 Then
            Select Case GripPos
                Case EnumPos.LeftTop, EnumPos.RightTop, EnumPos.RightBottom, EnumPos.LeftBottom
                    ChangePos = False
            End Select
        End If

        If ChangePos2 Then
            NewGLobalPoint = LayoutControl.PointToScreen(NewPoint)
        End If

        If ChangePos Then
            Cursor.Position = New Point(NewGLobalPoint.X, NewGLobalPoint.Y)
        End If

        Cur = NewPoint
        PosX = Cur.X
        PosY = Cur.Y
        NewLoc = LayoutControl.Location
        NewSize = LayoutControl.Size

        ' Manual resizing always turns auto size off so the new size is kept.
        Me.SetAutoSize(False)

        ' Left and top grips move the location and shrink the size by the same amount. Control at
        ' (100,100), 80 by 40, grid 10, pointer (-13,7) on LeftTop becomes (90,110), 90 by 30.
        Select Case Me.GripPos
            Case EnumPos.LeftTop '左上
                NewLoc.X += PosX
                NewLoc.Y += PosY
                NewSize.Width -= PosX
                NewSize.Height -= PosY
            Case EnumPos.Top
                NewLoc.Y += PosY
                NewSize.Height -= PosY
            Case EnumPos.RightTop
                NewLoc.Y += PosY
                ' Right and bottom grips set the size to the snapped pointer coordinate: width 100
                ' with the pointer at x 123 becomes 120.
                NewSize.Width += PosX - NewSize.Width
                NewSize.Height -= PosY
            Case EnumPos.Right
                NewSize.Width += PosX - NewSize.Width
            Case EnumPos.RightBottom
                NewSize.Width += PosX - NewSize.Width
                NewSize.Height += PosY - NewSize.Height
            Case EnumPos.Bottom
                NewSize.Height += PosY - NewSize.Height
            Case EnumPos.LeftBottom
                NewLoc.X += PosX
                NewSize.Width -= PosX
                NewSize.Height += PosY - NewSize.Height
            Case EnumPos.Left
                NewLoc.X += PosX
                NewSize.Width -= PosX
        End Select

        ' For a zero grid the offset of the mouse-down point within the control is added back, so
        ' the edge follows the pointer relative to where it was grabbed.
        If Grid = 0 Then
            Select Case Me.GripPos
                Case EnumPos.LeftTop '左上
                    NewLoc.X -= MouseDownPoint.X
                    NewLoc.Y -= MouseDownPoint.Y
                    NewSize.Width += MouseDownPoint.X
                    NewSize.Height += MouseDownPoint.Y
                Case EnumPos.Top
                    NewLoc.Y -= MouseDownPoint.Y
                    NewSize.Height += MouseDownPoint.Y
                Case EnumPos.RightTop
                    NewLoc.Y -= MouseDownPoint.Y
                    NewSize.Width += MouseDownCtrlSize.Width - MouseDownPoint.X
                    NewSize.Height += MouseDownPoint.Y
                Case EnumPos.Right
                    NewSize.Width += MouseDownCtrlSize.Width - MouseDownPoint.X

                Case EnumPos.RightBottom
                    NewSize.Width += MouseDownCtrlSize.Width - MouseDownPoint.X
                    NewSize.Height += MouseDownCtrlSize.Height - MouseDownPoint.Y
                Case EnumPos.Bottom
                    NewSize.Height += MouseDownCtrlSize.Height - MouseDownPoint.Y

                Case EnumPos.LeftBottom
                    NewLoc.X -= MouseDownPoint.X
                    NewSize.Width += MouseDownPoint.X
                    NewSize.Height += MouseDownCtrlSize.Height - MouseDownPoint.Y
                Case EnumPos.Left
                    NewLoc.X -= MouseDownPoint.X
                    NewSize.Width += MouseDownPoint.X

            End Select
        End If

        ' If the fixed ratio changed the size, the location is rebuilt from the mouse-down
        ' location so the corner opposite the grip stays put.
        Dim NewSize2 As Size = RegulateControlSize(NewSize, MouseDownCtrlSize)
        If NewSize2.Width <> NewSize.Width OrElse NewSize2.Height <> NewSize.Height Then
            NewSize = NewSize2
            Dim OldLoc = MouseDownCtrlLoc

            ' Corner (10,10), 100 by 50 dragged from LeftTop to 120 by 60 puts the location at
            ' (-10,0); RightBottom keeps the original location.
            Select Case Me.GripPos
                Case EnumPos.LeftTop '左上
                    OldLoc += MouseDownCtrlSize
                    OldLoc -= NewSize2
                Case EnumPos.RightTop
                    OldLoc.Y += MouseDownCtrlSize.Height
                    OldLoc.Y -= NewSize2.Height
                Case EnumPos.LeftBottom
                    OldLoc.X += MouseDownCtrlSize.Width
                    OldLoc.X -= NewSize2.Width
            End Select

            NewLoc = OldLoc
        End If

        '幅チェック
        Dim Wmin As Integer = GetControlMinWidth(Me.ControlMinLen)

        ' Width is raised to the minimum, and for left-side grips the left edge is set so the
        ' right edge stays where it was at mouse-down.
        If NewSize.Width < Wmin Then
            Select Case Me.GripPos
                Case EnumPos.LeftTop, EnumPos.LeftBottom, EnumPos.Left
                    NewLoc.X = MouseDownCtrlLoc.X + MouseDownCtrlSize.Width - Wmin
            End Select
            NewSize.Width = Wmin
        End If

        '高さチェック
        Dim Hmin As Integer = GetControlMinHeight(Me.ControlMinLen)

        ' Height is raised to the minimum, and for top grips the top edge is set so the bottom
        ' edge stays where it was at mouse-down.
        If NewSize.Height < Hmin Then
            Select Case Me.GripPos
                Case EnumPos.LeftTop, EnumPos.Top, EnumPos.RightTop
                    NewLoc.Y = MouseDownCtrlLoc.Y + MouseDownCtrlSize.Height - Hmin
                Case EnumPos.RightBottom, EnumPos.Bottom, EnumPos.LeftBottom
            End Select
            NewSize.Height = Hmin
        End If

        '適用後
        LayoutControl.Location = NewLoc
        LayoutControl.Size = NewSize
    End Sub

    ''' <summary>
    ''' Only fixed-ratio parts dragged by a corner are adjusted. A changed height sets the scale,
    ''' otherwise a changed width, otherwise the smaller of the two ratios. Mouse-down 100 by 50
    ''' dragged to 130 by 60 gives ratio 1.2 and 120 by 60.
    ''' </summary>
    Private Function RegulateControlSize(Size As Size, DownSize As Size) As Size
        If (ControlAttribute And EnumAttribute.FixedRatio) = 0 Then Return Size

        Select Case GripPos
            Case EnumPos.LeftTop, EnumPos.RightTop, EnumPos.RightBottom, EnumPos.LeftBottom
                Dim Ratio As Double
                'サイズの挙動の修正。一番下にある差分の大きいほうに依存してしまう所をある程度改善
                If Size.Height <> DownSize.Height Then
                    Ratio = CDbl(Size.Height) / CDbl(DownSize.Height)
                Else
                    If Size.Width <> DownSize.Width Then
                        Ratio = CDbl(Size.Width) / CDbl(DownSize.Width)
                    Else
                        Ratio = CDbl(Size.Height) / CDbl(DownSize.Height)

                        Dim Ratio2 As Double = CDbl(Size.Width) / CDbl(DownSize.Width)
                        If Ratio > Ratio2 Then
                            Ratio = Ratio2
                        End If
                    End If
                End If

                Size.Width = CInt(DownSize.Width * Ratio)
                Size.Height = CInt(DownSize.Height * Ratio)
        End Select

        Return Size
    End Function

    ''' <summary>
    ''' Returns the larger of i and the grid step: ControlMinLen 10 with grid 16 gives 16, with grid
    ''' 4 gives 10.
    ''' </summary>
    Protected Overridable Function GetControlMinWidth(i As Integer) As Integer
        Dim grid As Integer = LayManager.Grid

        If i < grid Then
            Return grid
        End If
        Return i
    End Function

    Protected Overridable Function GetControlMinHeight(i As Integer) As Integer
        Dim grid As Integer = LayManager.Grid

        If i < grid Then
            Return grid
        End If
        Return i
    End Function

#Region "レイアウトパーツのプロパティをControlSaveへ変換"

    ''' <summary>
    ''' Captures the control's current state; Init with this record as SaveData rebuilds an
    ''' equivalent part, and ControlCopy relies on that.
    ''' </summary>
    Public Function ToControlSave() As ControlSave
        Dim ret As New ControlSave

        With LayoutControl
            ret.ControlType = ControlType
            ret.AllowMove = MoveEnabled
            ' Reads through reflection, so controls without TextAlign save MiddleCenter.
            ret.TextAlign = TextAlign
            ret.BackgroundColor = .BackColor.ToArgb
            ret.FontColor = .ForeColor.ToArgb
            ret.FontSize = New ControlSave.FontSave
            ret.FontSize.GdiCharSet = .Font.GdiCharSet
            ret.FontSize.Name = .Font.Name
            ret.FontSize.Size = .Font.SizeInPoints
            ret.FontSize.Style = .Font.Style
            ret.FontSize.GraphicsUnit = .Font.Unit
            ' The control's Text is stored as LinkName and restored to Text by FromControlSave.
            ret.LinkName = .Text
            ret.Point = .Location
            ret.Size = .Size
            ret.AutoSize = .AutoSize
        End With

        ' Measurement colours and items are written only when items are held, so a part with an
        ' empty list saves no Monitor section and reloads with the default colours.
        If MeasMemberList.Count > 0 Then
            ret.Monitor = New MonitorItem
            With ret.Monitor
                .NormalColor = ForeColor(Colors.Normal).ToArgb
                .AlarmColor = ForeColor(Colors.Alarm).ToArgb
            End With
            ret.MemberList = New List(Of MeasMemberSaveLoad)
            For N As Integer = 0 To MeasMemberList.Count - 1
                ret.MemberList.Add(MakeMeasMemberSaveLoad(MeasMemberList.Item(N)))
            Next
        End If

        ' Subclasses add their own fields after the base has filled the common ones.
        ToControlSaveEach(ret)

        Return ret
    End Function

    Protected Overridable Sub ToControlSaveEach(c As ControlSave)
    End Sub

#End Region

#Region "ControlSaveからのレイアウト部品オブジェクト初期化"
    Private Sub FromControlSave(cs As ControlSave)
        '追加（移動不可）の場合、レイアウト編集可にしないとユーザは移動出来ない
        MoveEnabled = cs.AllowMove
        ' Alignment is restored before the control's colours and font; like the getter, it has no
        ' effect on controls without TextAlign.
        TextAlign = cs.TextAlign

        With LayoutControl
            .BackColor = Drawing.Color.FromArgb(cs.BackgroundColor)
            .ForeColor = Drawing.Color.FromArgb(cs.FontColor)
            ' Rebuilds the font from the saved name, size, style, unit and character set.
            .Font = New Drawing.Font(cs.FontSize.Name, cs.FontSize.Size, cs.FontSize.Style, cs.FontSize.GraphicsUnit, cs.FontSize.GdiCharSet)

            .Text = cs.LinkName
            .Location = cs.Point
            .Size = cs.Size
        End With

        If Not cs.Monitor Is Nothing Then
            Dim M As ClassMeasMember

            ' Colours come back only when a Monitor section exists, matching ToControlSave.
            ForeColor(Colors.Normal) = Drawing.Color.FromArgb(cs.Monitor.NormalColor)
            ForeColor(Colors.Alarm) = Drawing.Color.FromArgb(cs.Monitor.AlarmColor)
            With cs.Monitor
                Dim a As MeasMemberSaveLoad
                a.InternalID = .InternalID
                a.ComID = .ComID
                a.ModuleID = .ModuleID
                a.ModuleType = .ModuleType
                a.MemberIndex = .MemberIndex
                a.MaxMemberIndex = .MaxMemberIndex
                ' First resolves the single member described by the Monitor fields; a Nothing
                ' result, when no such member exists, adds nothing.
                M = SysManager.GetMeasMember(a)
            End With
            If Not M Is Nothing Then
                MeasMemberList.Add(M)
            End If

            ' Each MemberList entry is resolved to a member or module; entries that resolve to
            ' Nothing are skipped.
            If Not cs.MemberList Is Nothing Then
                For N As Integer = 0 To cs.MemberList.Count - 1
                    Dim M2 As ISaveLoadObject = SysManager.GetSaveLoadObject(cs.MemberList(N))
                    If Not M2 Is Nothing Then
                        MeasMemberList.Add(M2)
                    End If
                Next
            End If

        End If

        ' Line graph entries whose member cannot be resolved are dropped from the saved data
        ' itself, and the item list is then replaced by all members of all modules, as
        ' _ChangedMeasMember does for line graphs.
        If cs.LineGraph IsNot Nothing Then
            Dim GL As List(Of GraphItem) = New List(Of GraphItem)
            For N As Integer = 0 To cs.LineGraph.aa.Count - 1
                With cs.LineGraph.aa(N)
                    .MeasMember = SysManager.GetMeasMember(.mmsl)
                End With
                If Not cs.LineGraph.aa(N).MeasMember Is Nothing Then
                    GL.Add(cs.LineGraph.aa(N))
                End If
            Next

            cs.LineGraph.aa = GL

            MeasMemberList.Clear()

            Dim ML As List(Of ClassMeasModule) =
                New List(Of ClassMeasModule)(SysManager.GetAllMeasModule)

            For N As Integer = 0 To ML.Count - 1
                MeasMemberList.AddRange(ML(N).MeasMember)
            Next
        End If
    End Sub

    ''' <summary>
    ''' MonitorDrawパーツ用
    ''' </summary>
    Public Overridable Sub MaskLayoutItem(data As ControlSave)
    End Sub
#End Region
End Class
