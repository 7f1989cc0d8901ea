' Shows one item of a display object, chosen by object ID and item index, as a 32x32 button or
' label on the layout, and lets a manager rebind it. The constructor takes its setting from
' creation data or from saved data, builds the button or label and hands it to the base form
' control. It then adds a settings menu entry and calls SetControl. SetControl sets the tooltip
' and border and calls DispItem, which the refresh timer also calls to repaint text or colour from
' the live object. ToControlSaveEach writes the setting back for saving, and a click on a button
' runs the item's method.
Option Strict On
Option Explicit On
Option Infer On

Imports Brilavel.SmartSite.Lib

Public Class ClassDispObject : Inherits ClassFormControl

    Private Const PARTS_TEXT As Integer = 0
    Private Const PARTS_COLOR As Integer = 1
    Private Const PARTS_BUTTON As Integer = 2

    Private Parts As Control
    Private PartsButton As System.Windows.Forms.Button
    Private PartsLabel As System.Windows.Forms.Label

    Private MenuChange As System.Windows.Forms.MenuItem

    Private Setting As DispObjectItem
    Private Tool As New System.Windows.Forms.ToolTip

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="CreateData">新規作成時：DispObjectItem　それ以外：Nothing</param>
    ''' <param name="SaveData">読込時・一括設定時に保存データから生成する場合：ControlSave　それ以外：Nothing</param>
    ''' <remarks>子クラスは必ずオーバーライドが必要</remarks>
    Public Sub New(CreateData As DispObjectItem, SaveData As ControlSave, Pos As Point, a_Parent As Control, LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        ' CreateData is used when given; otherwise SaveData must be non-null, because its
        ' DispObject is read directly.
        If CreateData IsNot Nothing Then
            Me.Setting = CreateData
        Else
            Me.Setting = SaveData.DispObject
        End If

        Dim attr As EnumAttribute = EnumAttribute.NA
        ' BUTTON makes a Button, and every other type, COLOR included, makes a Label, so exactly
        ' one of PartsButton and PartsLabel is ever set.
        If Me.Setting.ControlType = ContorolType.BUTTON Then
            Me.PartsButton = New System.Windows.Forms.Button()
            Me.Parts = Me.PartsButton
            Me.PartsButton.TextAlign = ContentAlignment.MiddleCenter
        Else
            Me.PartsLabel = New System.Windows.Forms.Label()
            Me.Parts = Me.PartsLabel
            Me.PartsLabel.TextAlign = ContentAlignment.MiddleCenter
            If Me.Setting.ControlType = ContorolType.COLOR Then
                ' A COLOR swatch keeps its set size instead of growing or shrinking to fit text.
                attr = EnumAttribute.DisableAutoSize
            End If
        End If
        With Parts
            .Size = New System.Drawing.Size(32, 32)
            .Location = Pos
        End With
        AddHandler Parts.DoubleClick, AddressOf Me.Control_DoubleClick

        ' The control is parented before Init and before DispItem runs, because DispItem reads
        ' Parts.Parent.BackColor when the object cannot be found.
        a_Parent.Controls.Add(Parts)
        ' Click events are always enabled so that ControlClickFunc can run the item's method for
        ' buttons.
        MyBase.Init(Parts, EnumLayoutPartsType.DispObject, CreateData, SaveData, attr Or EnumAttribute.EnableClickEvent)

        Me.MenuChange = New System.Windows.Forms.MenuItem(My.Resources.Res_ClassLayout.Res_DispSetting, AddressOf Me.Change_Click)
        ' Index 0 puts the settings entry at the top of the context menu.
        MyClass.Context.MenuItems.Add(0, MyClass.MenuChange)

        ' This uses the same test as MaskLayoutItem; keep the two in step.
        If Me.Setting.ControlType = ContorolType.COLOR Then
            ' A colour swatch shows no text, so the size, alignment, font and colour menu entries
            ' are hidden for it.
            MyBase.DispMenuAutoSize(False)
            MyBase.DispMenuTextAlign(False)
            MyBase.DispMenuFont(False)
            MyBase.DispMenuForeColor(False)
            MyBase.DispMenuBackColor(False)
            MyBase.DispMenuColorBar(False)
        End If

        Me.SetControl()
    End Sub

    ''' <summary>
    ''' Disposeで呼び出されます。
    ''' </summary>
    Protected Overrides Sub DisposeFunc()
        ' Only one of the two is non-null, depending on ControlType; Parts points at that same
        ' control and is only cleared, not disposed again.
        If Me.PartsButton IsNot Nothing Then
            Me.PartsButton.Dispose()
            Me.PartsButton = Nothing
        End If
        If Me.PartsLabel IsNot Nothing Then
            Me.PartsLabel.Dispose()
            Me.PartsLabel = Nothing
        End If
        Me.Tool.Dispose()
        Me.Tool = Nothing
        Me.Setting = Nothing
        Me.Parts = Nothing
    End Sub

    Protected Overrides Sub ToControlSaveEach(c As ControlSave)
        c.DispObject = Me.Setting

    End Sub

    ''' <summary>
    ''' 値表示用ダイアログ起動（サブルーチン化してある　マウスイベント　以外でも呼ぶため）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Change_Click(sender As Object, e As EventArgs)
        ' Nothing happens unless the base class allows moving, and the dialog opens only in manage
        ' mode.
        If MyBase.MoveEnabled = False Then Exit Sub
        If MainObject.ModuleAppSetting.IsManageMode() = True Then
            Dim f As New DialogLayoutDispObject(SysManager, Setting)
            If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The setting is replaced and the tooltip, border and text refreshed only on OK;
                ' Cancel leaves everything as it was.
                Setting = f.GetSetting
                Me.SetControl()
            End If
            f.Dispose()
        End If
    End Sub

    Private Sub SetControl()
        Dim o As MainObject.IDispObject = SysManager.GetDispObject(Setting.ObjectID)
        If o IsNot Nothing Then
            ' For example, object "P1" with item name "Run" gives the tooltip "P1 - Run".
            Me.Tool.SetToolTip(Parts, o.ObjectName & " - " & o.ItemName(Setting.ItemIndex))
        Else
            Me.Tool.SetToolTip(Parts, My.Resources.Res_ClassLayout.Res_NoSetObj)
        End If

        If Me.PartsLabel IsNot Nothing Then
            ' Border style applies only to labels; a button keeps its own border.
            Me.PartsLabel.BorderStyle = Setting.BorderStyle
        End If
        Me.DispItem()
    End Sub

    Private Sub DispItem()
        Dim o As MainObject.IDispObject = SysManager.GetDispObject(Setting.ObjectID)

        ' When the object cannot be resolved, a marker text is shown and colours are reset, with
        ' labels taking the parent's background so they blend in.
        If o Is Nothing Then
            Parts.Text = "? Obj"
            Parts.ForeColor = SystemColors.ControlText
            If Me.PartsButton IsNot Nothing Then
                Parts.BackColor = SystemColors.Control
            Else
                Parts.BackColor = Parts.Parent.BackColor
            End If
        Else
            ' A swatch sets fore and back colour to the same item colour, so it shows as a plain
            ' block.
            If Setting.ControlType = ContorolType.COLOR Then
                Parts.ForeColor = o.ItemColor(Setting.ItemIndex)
                Parts.BackColor = o.ItemColor(Setting.ItemIndex)
            Else
                If Setting.ControlType = ContorolType.BUTTON Then
                    ' A button shows its custom text when one is set and the item name otherwise;
                    ' a label shows the item's current text value.
                    If IsNullOrEmpty(Setting.Text) = False Then
                        Parts.Text = Setting.Text
                    Else
                        Parts.Text = o.ItemName(Setting.ItemIndex)
                    End If
                Else
                    Parts.Text = o.ItemText(Setting.ItemIndex)
                End If
            End If
        End If
    End Sub

    Public Overrides Sub MaskLayoutItem(data As ControlSave)
        ' A swatch gets black colours in the masked data; other types lose the link name and, when
        ' auto-sized, get a zero size.
        If Me.Setting.ControlType = ContorolType.COLOR Then
            data.FontColor = System.Drawing.Color.Black.ToArgb()
            data.BackgroundColor = System.Drawing.Color.Black.ToArgb()
        Else
            data.LinkName = ""
            '表示を削除するためにサイズを0にしてしまう
            'It's necessary for deleting the parts.
            If data.AutoSize Then
                data.Size.Width = 0
                data.Size.Height = 0
            End If
        End If
    End Sub


    Public Overrides Sub RefreshTimerFunc()
        Me.DispItem()
    End Sub

    ''' <summary>
    ''' ControlBaseのマウスイベントから呼び出される
    ''' </summary>
    Protected Overrides Sub ControlClickFunc()
        'ボタンを押せばそのまま動作する
        If Me.PartsButton IsNot Nothing Then
            ' Only buttons act on a click, and a missing object is ignored without any message.
            Dim o As MainObject.IDispObject = SysManager.GetDispObject(Setting.ObjectID)
            If o IsNot Nothing Then
                o.ItemMethod(Setting.ItemIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' ダブルクリックで設定メニュー
    ''' </summary>
    Private Sub Control_DoubleClick(sender As Object, e As EventArgs)
        ' Only labels open the settings dialog on double-click; for a button, a click runs the
        ' item method instead.
        If Me.PartsLabel IsNot Nothing = True Then
            Me.Change_Click(sender, e)
        End If
    End Sub

End Class
