' Runs a settings dialog that chooses how a group of selected items is drawn in two states: as two
' colours, as two images, or, when several items are selected, as one OFF image plus a per-item ON
' image listed in a reorderable grid. The caller sets the public properties before showing the
' dialog; the Load handler reads MemberList and ImageExList to fill the grid. On OK the image
' choices are checked through the supplied callback, and in multiple mode the grid rows are
' written back into ImageExList in their displayed order. The caller then reads the same
' properties back.
Imports Brilavel.SmartSite.Lib

Partial Class DialogIoPicture
    Private SysManager As MainObject.ClassSystemManager

    '//ON/OFF色画像の設定 (OFF:index0、ON:index1)
    Private PicColor As PictureBox()
    ''' <summary>
    ''' These arrays pair each OFF control with its ON control. Index 0 is OFF and index 1 is ON,
    ''' and GetIndex turns a sender's Tag into that index.
    ''' </summary>
    Private ButtonColor As Button()
    Private TextImage As TextBox()
    Private ButtonImage As Button()
    Private ButtonImageClear As Button()

    '//画像の実体フルパス
    Private TextImageFullPath As String() = {"", ""}

    ''' <summary>
    ''' Called on OK with each image path; a False result stops the dialog from closing and shows no
    ''' message of its own.
    ''' </summary>
    Private CallBackCheckFunc As DelegateCopyImage
    Public Delegate Function DelegateCopyImage(Image As String) As Boolean

    ''' <summary>[セット] 選択された測定項目一覧</summary>
    ''' <remarks>初期化した後でセット</remarks>
    Public Property MemberList As List(Of MainObject.SysDefine.ISaveLoadObject)
        Private Get
            ' The getter is private, so the list is readable only inside the dialog, where Load
            ' and SaveImageExList use it.
            Return _MemberList
        End Get
        Set(value As List(Of MainObject.SysDefine.ISaveLoadObject))
            ' A Nothing assignment is ignored, so the previous list (initially empty) is kept.
            If value Is Nothing Then Exit Property

            '// [※ファイル保存で利用]
            _MemberList = New List(Of MainObject.SysDefine.ISaveLoadObject)(value)
            ' Builds the member summary: zero members shows a resource message, one shows its
            ' FullName, and three give lines such as "1/3:  A", "2/3:  B", "3/3:  C".
            Dim str As String = Nothing
            If value.Count = 0 Then
                str = My.Resources.DialogIoPicture_Res.Res_MemberNothing
            ElseIf value.Count = 1 Then
                str = value(0).FullName
            Else
                For i As Integer = 0 To value.Count - 1
                    If i <> 0 Then str &= vbNewLine
                    str &= (i + 1).ToString & "/" & value.Count.ToString & ":  " & value(i).FullName
                Next
            End If

            With Me.TextMeasMember
                If value.Count > 1 Then
                    .ScrollBars = ScrollBars.Vertical
                End If
                .Text = str
            End With
        End Set
    End Property
    ''' <summary>
    ''' Must be assigned before Load, because Load builds the grid rows and the CheckEx visibility
    ''' from it.
    ''' </summary>
    Private _MemberList As List(Of MainObject.SysDefine.ISaveLoadObject) = New List(Of MainObject.SysDefine.ISaveLoadObject)

    ''' <summary>[取得:ON/OFF色, index0:OFF色(初期黒), index1:ON色(初期白)]</summary>
    Public Property Colors As Color()
        Get
            ' Both properties read and write the same two-element order, so any array passed to
            ' the setter needs at least two entries.
            Return {Me.PicColor(0).BackColor, Me.PicColor(1).BackColor}
        End Get
        Set(value As Color())
            Me.PicColor(0).BackColor = value(0)
            Me.PicColor(1).BackColor = value(1)
        End Set
    End Property

    ''' <summary>[取得:ON/OFF画像, index0:OFF画像, index1:ON画像]</summary>
    Public Property Images As String()
        Get
            ' Returns the displayed file names, not the full paths held in TextImageFullPath.
            Return {Me.TextImage(0).Text, Me.TextImage(1).Text}
        End Get
        Set(value As String())
            '// [※ファイル保存で利用]
            '// 表示文字列をセット
            ' -- 無変換状態
            Me.TextImage(0).Text = value(0)
            Me.TextImage(1).Text = value(1)
        End Set
    End Property

    ''' <summary>[取得:ON/OFFを画像で表示する?]</summary>
    Public Property UseImage As Boolean
        Get
            Return Me.RadioImage.Checked
        End Get
        Set(value As Boolean)
            '// [※ファイル保存で利用]
            ' -- 無変換状態
            Me.RadioImage.Checked = value
        End Set
    End Property

    ''' <summary>[境界線スタイルの取得/セット]</summary>
    Public Property Style() As BorderStyle
        Get
            Try
                ' Maps the combo position to the enum by number. The items are added in the
                ' constructor as none, line, 3D, so they match BorderStyle None=0, FixedSingle=1
                ' and Fixed3D=2; the setter stores the enum value straight back as the index.
                Return CType(ComboBorderStyle.SelectedIndex, BorderStyle)
            Catch ex As Exception
                Return BorderStyle.None
            End Try
        End Get
        Set(ByVal value As BorderStyle)
            ComboBorderStyle.SelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' This and ConnectStatus both drive the same three radio buttons, so whichever is assigned
    ''' last decides the state. For example, ConnectStatus = False after DispAlarmStatus = True
    ''' unchecks all three.
    ''' </summary>
    Public Property DispAlarmStatus As Boolean
        Get
            Return Me.RadioOpeRecognize.Checked
        End Get
        Set(value As Boolean)
            '// [※ファイル保存で利用]
            ' -- 無変換状態
            Me.RadioOpeJudge.Checked = Not value
            Me.RadioOpeRecognize.Checked = value
            Me.RadioOpeConnect.Checked = False
        End Set
    End Property

    Public Property ConnectStatus As Boolean
        Get
            Return Me.RadioOpeConnect.Checked
        End Get
        Set(value As Boolean)
            '// [※ファイル保存で利用]
            ' -- 無変換状態
            Me.RadioOpeJudge.Checked = False
            Me.RadioOpeRecognize.Checked = False
            Me.RadioOpeConnect.Checked = value
        End Set
    End Property

    Public Property ImageExMode As Boolean
        Get
            Return Me.CheckEx.Checked
        End Get
        Set(value As Boolean)
            '// [※ファイル保存で利用]
            ' -- 無変換状態
            Me.CheckEx.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Load to pre-fill the grid. The setter copies the list and ignores
    ''' Nothing, and SaveImageExList replaces it when OK succeeds in multiple mode.
    ''' </summary>
    Public Property ImageExList As List(Of IoPictureItem.ImageEx)
        Get
            Return _ImageExList
        End Get
        Set(value As List(Of IoPictureItem.ImageEx))
            '// [※ファイル保存で利用]
            If value Is Nothing Then
                Return
            End If

            _ImageExList = New List(Of IoPictureItem.ImageEx)(value)
        End Set
    End Property
    Private _ImageExList As List(Of IoPictureItem.ImageEx)

    ''' <summary>[コンストラクタ]</summary>
    Public Sub New(ByVal a_SysManager As MainObject.ClassSystemManager,
                   ByVal a_CallBackFunc As DelegateCopyImage)
        ' InitializeComponent has to run before the control arrays below are built, or they would
        ' hold Nothing.
        AutoScaleModeSetting(Me)
        Me.InitializeComponent()
        DefaultFontSetting(Me)
        Me.InitResources()

        Me.SysManager = a_SysManager
        Me.CallBackCheckFunc = a_CallBackFunc

        '// ON/OFF色・画像用パーツの配列
        Me.PicColor = {Me.PicColorOFF, Me.PicColorON}
        Me.ButtonColor = {Me.ButtonColorOFF, Me.ButtonColorON}
        Me.TextImage = {Me.TextImageOFF, Me.TextImageON}
        Me.ButtonImage = {Me.ButtonImageOFF, Me.ButtonImageON}
        Me.ButtonImageClear = {Me.ButtonOffClear, Me.ButtonOnClear}

        '// コンボボックス準備
        ComboBorderStyle.Items.AddRange(
            New String() {My.Resources.DialogIoPicture_Res.Res_BorderStyleNothing,
                          My.Resources.DialogIoPicture_Res.Res_BorderStyleLine,
                          My.Resources.DialogIoPicture_Res.Res_BorderStyle3D}
        )
    End Sub

    ''' <summary>
    ''' The grid is filled here rather than in the constructor, because MemberList and ImageExList
    ''' are assigned after construction.
    ''' </summary>
    Private Sub DialogIoPicture_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitDataGridView()
        ' Multiple-image mode only appears when more than one member is selected.
        Me.CheckEx.Visible = Me.MemberList.Count > 1

        ChangeFormSize()
    End Sub

    ''' <summary>[Tag>index]</summary>
    Private Function GetIndex(c As Object) As Integer
        ' The control's Tag must convert to 0 or 1 to index the two-element OFF/ON arrays.
        Return CInt(CType(c, Control).Tag)
    End Function

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Colour mode needs no image checks and closes at once.
        If Not Me.RadioColor.Checked Then
            '// 異常終了 (設定を要求するコントロールへSELECT)
            If Not Me.ImageExMode Then
                ' In single mode, at least one of the ON and OFF images must be named.
                If (Me.TextImageON.Text = "" AndAlso Me.TextImageOFF.Text = "") Then
                    AppMsgBox(My.Resources.DialogIoPicture_Res.Res_ImageSettingError, MsgBoxStyle.Exclamation)
                    Me.ButtonImageON.Select()
                    Return
                End If

                ' Checks both stored full paths, OFF then ON, including one that was never picked
                ' and is still empty.
                For n As Integer = 0 To Me.TextImage.GetUpperBound(0)
                    '// 異常終了 (無音)
                    If Not Me.CallBackCheckFunc.Invoke(Me.TextImageFullPath(n)) Then Return
                Next
            Else
                ' In multiple mode the grid is written back into ImageExList only after every
                ' check passes, so a failed OK leaves the list as it was.
                If Not CheckImageExList() Then
                    Return
                End If

                '// ImageExListの更新
                SaveImageExList()
            End If
        End If

        '// 終了処理
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        '// 終了処理
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves both colour buttons; the sender's Tag chooses which swatch is edited.
    ''' </summary>
    Private Sub ButtonColor_Click(sender As Object, e As EventArgs) Handles ButtonColorOFF.Click, ButtonColorON.Click
        '// ON/OFF色を取得
        Dim idx As Integer = GetIndex(sender)

        '// 表示色選択ダイアログを実行
        Dim cdEx As ColorDialogEx = ColorDialogEx.Create()
        cdEx.Color = Me.PicColor(idx).BackColor

        If cdEx.ShowDialog() = DialogResult.OK Then
            '// OK時はパレットの色を更新
            Me.PicColor(idx).BackColor = cdEx.Color
        End If

    End Sub

    Private Sub ButtonImage_Click(sender As Object, e As EventArgs) Handles ButtonImageOFF.Click, ButtonImageON.Click
        ' An empty name means the file dialog was cancelled, so nothing changes.
        Dim Name As String = ClassLayoutManager.OpenPictureFileDialog()
        If Name = "" Then Return
        ' The full path is kept for the OK check, while the text box shows only the file name.
        Me.TextImageFullPath(GetIndex(sender)) = Name

        '// SmartSiteプロジェクトフォルダ内の実体ファイル名をセット
        '// index0 OFF時, index1 ON時
        Me.TextImage(GetIndex(sender)).Text = System.IO.Path.GetFileName(Name)
    End Sub

    ''' <summary>
    ''' DefaultButton2 makes No the default answer, so pressing Enter does not clear the image.
    ''' </summary>
    Private Sub ButtonClear_Click(sender As Object, e As EventArgs) Handles ButtonOffClear.Click, ButtonOnClear.Click
        '// クリア確認
        If AppMsgBox(My.Resources.DialogIoPicture_Res.Res_TextClear, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
            Dim idx As Integer = GetIndex(sender)
            '// OK時は表示文字列・実体フルパスをクリア
            Me.TextImage(idx).Text = ""
            Me.TextImageFullPath(idx) = ""
        End If
    End Sub

    ''' <summary>
    ''' Only one of the colour and image panels is enabled at a time, following the radio choice.
    ''' </summary>
    Private Sub RadioColor_CheckedChanged(sender As Object, e As EventArgs) Handles RadioColor.CheckedChanged
        '// 色タブの有効状態を切り替え
        Me.PanelColor.Enabled = Me.RadioColor.Checked
        Me.PanelImage.Enabled = Not Me.RadioColor.Checked
    End Sub

    Private Sub ChangeFormSize()
        ' The wide size leaves room for the per-member grid, which is used only when both image
        ' mode and multiple mode are on.
        If Me.CheckEx.Checked AndAlso Me.RadioImage.Checked Then
            Me.Size = New Size(1005, 753)
        Else
            Me.Size = New Size(464, 753)
        End If
    End Sub
    ''' <summary>
    ''' Handles both CheckEx and RadioImage, so a change to either one updates the availability of
    ''' multiple mode, the single ON image panel and the form size.
    ''' </summary>
    Private Sub CheckEx_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEx.CheckedChanged, RadioImage.CheckedChanged
        Me.CheckEx.Enabled = Me.RadioImage.Checked
        ' In multiple mode the grid supplies the ON images, so the single ON-image panel is
        ' disabled.
        Me.PanelImageON.Enabled = Not Me.CheckEx.Checked

        ChangeFormSize()
    End Sub

    Private Sub InitDataGridView()
        Me.DataGridView1.Rows.Clear()

        ' The object column's cell value is a member's position in MemberList, shown as its
        ' FullName through the combo data source.
        CreateComboBoxColumn(Me.MemberList, Me.ColumnObject)

        ' The selection is fixed to read-only with no drop-down, so each row keeps the member it
        ' was created for and rows can only be reordered.
        Const READONLY_SELECTION As Boolean = True
        If READONLY_SELECTION Then
            With Me.ColumnObject
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                .ReadOnly = True
            End With
        End If

        ' Rebuilds the saved order. For example, with members A,B,C and a saved list B,A, the grid
        ' shows B, A, then C with no image.
        If Me.ImageExList IsNot Nothing Then
            Dim remainList As List(Of MainObject.SysDefine.ISaveLoadObject) = New List(Of MainObject.SysDefine.ISaveLoadObject)(Me.MemberList)

            For Each imgEx As IoPictureItem.ImageEx In Me.ImageExList
                ' A saved entry that no longer resolves to one of the current members abandons the
                ' saved order; the code jumps to L and rebuilds one empty row per member.
                Dim member As MainObject.SysDefine.ISaveLoadObject = Me.SysManager.GetSaveLoadObject(imgEx.ObjSL)
                Dim index As Integer = Me.MemberList.IndexOf(member)
                If member Is Nothing OrElse index < 0 Then
                    AppMsgBox(My.Resources.DialogIoPicture_Res.Res_ImageError, MsgBoxStyle.Exclamation)
                    GoTo L
                End If

                Dim image As String = Nothing
                If imgEx.Image IsNot Nothing Then
                    image = System.IO.Path.GetFileName(imgEx.Image)
                End If

                Dim rowIndex As Integer = Me.DataGridView1.Rows.Add(index,
                                   image,
                                   My.Resources.DialogIoPicture_Res.Res_ImageChange,
                                   My.Resources.DialogIoPicture_Res.Res_ItemClear
                                   )
                ' The Tag holds the saved value's file name. CheckImageExList later passes this
                ' Tag to the callback, while a row picked in this dialog holds a full path.
                Me.DataGridView1(Me.ColumnImageFile.Index, rowIndex).Tag = image
                remainList.Remove(member)
            Next

            For Each member As MainObject.SysDefine.ISaveLoadObject In remainList
                Me.DataGridView1.Rows.Add(
                    Me.MemberList.IndexOf(member),
                    "",
                    My.Resources.DialogIoPicture_Res.Res_ImageChange,
                    My.Resources.DialogIoPicture_Res.Res_ItemClear
                    )
            Next

            Return
        End If

' Fallback layout: one row per member in MemberList order, with no images.
L:
        '// Imageのない状態から
        Me.DataGridView1.Rows.Clear()
        For i As Integer = 0 To Me.MemberList.Count - 1
            Me.DataGridView1.Rows.Add(
                i,
                "",
                My.Resources.DialogIoPicture_Res.Res_ImageChange,
                My.Resources.DialogIoPicture_Res.Res_ItemClear
                )
        Next
    End Sub

    ''' <summary>
    ''' The OFF-image test reads the grid, so it sees the images picked or cleared in the grid
    ''' before OK.
    ''' </summary>
    Private Function CheckImageExList() As Boolean
        ' // Nothing許可必須
        If IsNullOrEmpty(Me.TextImageOFF.Text) Then
            ' An OFF image is not required if at least one grid row has an image value.
            Dim checked As Boolean = False
            For Each row As DataGridViewRow In Me.DataGridView1.Rows
                Dim cellValue As Object = row.Cells(Me.ColumnImageFile.Index).Value
                If cellValue IsNot Nothing AndAlso Not IsNullOrEmpty(cellValue.ToString) Then
                    checked = True
                    Exit For
                End If
            Next

            If Not checked Then
                '// 異常終了 (設定を要求するコントロールへSELECT)
                AppMsgBox(My.Resources.DialogIoPicture_Res.Res_ImageSettingError, MsgBoxStyle.Exclamation)
                Me.ButtonImageOFF.Select()
                Return False
            End If
        End If

        ' // Nothing不許可 (上記を満たしていれば、OFF-IMAGE無しでもOK)
        If Not Me.CallBackCheckFunc.Invoke(Me.TextImageFullPath(0)) Then
            Return False
        End If

        '// 全件チェック
        For Each row As DataGridViewRow In Me.DataGridView1.Rows
            Dim cell As DataGridViewCell = row.Cells(Me.ColumnImageFile.Index)
            If cell.Tag IsNot Nothing Then
                ' Tags hold the path to check: either the full path set by the edit button or the
                ' file name loaded from ImageExList.
                Dim img As String = CType(cell.Tag, String)
                If Not IsNullOrEmpty(img) Then
                    If Not Me.CallBackCheckFunc.Invoke(img) Then Return False
                End If
            End If
        Next

        Return True
    End Function

    Private Sub SaveImageExList()
        Dim ImageExList As List(Of IoPictureItem.ImageEx) = New List(Of IoPictureItem.ImageEx)
        ' Rows are saved in grid order, so the Up/Down buttons decide the order of the saved list.
        For Each row As DataGridViewRow In Me.DataGridView1.Rows
            Dim imgEx As New IoPictureItem.ImageEx

            Dim cell As DataGridViewCell = row.Cells(Me.ColumnImageFile.Index)
            ' Only the displayed file name is stored, not the full path kept in the Tag.
            If cell.Value IsNot Nothing Then imgEx.Image = cell.Value.ToString

            imgEx.ObjSL = MainObject.SysDefine.MakeMeasMemberSaveLoad(
                Me.MemberList(CInt(row.Cells(Me.ColumnObject.Index).Value)))
            ImageExList.Add(imgEx)
        Next

        Me.ImageExList = ImageExList
    End Sub

    ''' <summary>
    ''' The column is cast to a combo column, so the caller must pass one.
    ''' </summary>
    Private Shared Sub CreateComboBoxColumn(
            MemberList As List(Of MainObject.SysDefine.ISaveLoadObject),
            Col As DataGridViewColumn
            )
        '// 対象の測定項目リストを作成する
        Dim Dgv As DataGridViewComboBoxColumn = CType(Col, DataGridViewComboBoxColumn)

        '// 格納用データテーブルの構築
        Dim Table As New DataTable
        Table.Columns.Add("Index", GetType(Integer))
        Table.Columns.Add("FullName", GetType(String))

        ' Each row's Index is the member's position in MemberList. InitDataGridView and
        ' SaveImageExList rely on this to map between rows and members.
        Dim i As Integer = 0
        For Each mem As MainObject.SysDefine.ISaveLoadObject In MemberList
            Table.Rows.Add(i, mem.FullName)
            i += 1
        Next

        '//ValueMember 内部データ, Index
        Dgv.ValueMember = Table.Columns(0).ColumnName
        '//DisplayMember 表示データ
        Dgv.DisplayMember = Table.Columns(1).ColumnName

        '//作成したテーブルを格納
        Dgv.DataSource = Table
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        System.Console.WriteLine(e.RowIndex.ToString + " " + e.ColumnIndex.ToString)
        '// CellContentClick を「いずれか」のセル上でのクリックに対して継続して生起する為、
        '// この判断が必要となる
        If e.RowIndex = -1 Then Return
        Dim Cell As DataGridViewCell = Me.DataGridView1(Me.ColumnImageFile.Index, e.RowIndex)

        ' Only the edit and clear button columns act; clicks in other columns fall through.
        Select Case e.ColumnIndex
            Case ColumnEdit.Index
                ' An empty name means the file dialog was cancelled, so the cell is left
                ' unchanged.
                Dim Name As String = ClassLayoutManager.OpenPictureFileDialog
                If IsNullOrEmpty(Name) Then Return

                '// SmartSiteプロジェクトフォルダ内の実体ファイル名をセット
                '// index0 OFF時, index1 ON時
                Cell.Tag = Name
                Cell.Value = System.IO.Path.GetFileName(Name)

            Case ColumnClear.Index
                '// クリア確認
                If AppMsgBox(My.Resources.DialogIoPicture_Res.Res_TextClear,
                             MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    '// OK時は表示文字列・実体フルパスをクリア
                    Cell.Tag = Nothing
                    ' Clearing the value also makes SaveImageExList store no image for that
                    ' member.
                    Cell.Value = Nothing
                End If
        End Select
    End Sub

    Private Sub ButtonUp_Click(sender As Object, e As EventArgs) Handles ButtonUp.Click
        MoveRow(Me.DataGridView1, True)
    End Sub

    Private Sub ButtonDown_Click(sender As Object, e As EventArgs) Handles ButtonDown.Click
        MoveRow(Me.DataGridView1, False)
    End Sub

    ''' <summary>
    ''' Moves the current row one place. For example, at row 0 moving up gives -1 and returns, and
    ''' at the last row moving down reaches Rows.Count and returns.
    ''' </summary>
    Private Shared Sub MoveRow(dgv As DataGridView, IsUp As Boolean)
        If dgv.CurrentCell Is Nothing Then Return

        Dim newIndex As Integer = dgv.CurrentCell.RowIndex
        Dim currentIndex As Integer = newIndex

        If IsUp Then
            newIndex -= 1
        Else
            newIndex += 1
        End If
        If newIndex < 0 Then Return
        If newIndex >= dgv.Rows.Count Then Return

        Dim dgr As DataGridViewRow
        dgr = dgv.Rows(currentIndex)
        ' The row is removed and then reinserted at the target index, so the same row object, with
        ' its cell Tags, keeps its data.
        dgv.Rows.Remove(dgr)
        dgv.Rows.Insert(newIndex, dgr)

        dgv.ClearSelection()
        dgr.Selected = True
        ' The current cell follows the moved row, so repeated clicks keep moving the same row.
        dgv.CurrentCell = dgr.Cells(0)
    End Sub

    Private Sub RadioOpeConnect_CheckedChanged(sender As Object, e As EventArgs) Handles RadioOpeConnect.CheckedChanged
    End Sub

    ''' <summary>
    ''' Sets the culture-specific captions. Columns 0 and 1 are set by position, so the header texts
    ''' depend on the designer's column order.
    ''' </summary>
    Private Sub InitResources()

        Cancel_Button.Text = Global.My.Resources.Res_Common.Res_Cancel          ' キャンセル
        Label2.Text = My.Resources.DialogIoPicture_Res.Res_ColorON       ' ON時 (アラームON時) の色
        ButtonColorON.Text = My.Resources.DialogIoPicture_Res.Res_ColorONChange '変更...
        Label1.Text = My.Resources.DialogIoPicture_Res.Res_ColorOFF     ' OFF時 (アラームOFF時) の色
        ButtonColorOFF.Text = My.Resources.DialogIoPicture_Res.Res_ColorOFFChange  ' 変更...
        ButtonImageON.Text = My.Resources.DialogIoPicture_Res.Res_ImageChange      ' 変更...
        LabelImageON.Text = My.Resources.DialogIoPicture_Res.Res_ImageON           ' ON時 (アラームON時) の画像ファイル
        ButtonImageOFF.Text = My.Resources.DialogIoPicture_Res.Res_ImageChange     ' 変更...
        Label3.Text = My.Resources.DialogIoPicture_Res.Res_ImageOFF     ' OFF時 (アラームOFF時) の画像ファイル
        GroupBox3.Text = My.Resources.DialogIoPicture_Res.Res_Style     ' 境界線のスタイル
        GroupBox4.Text = My.Resources.DialogIoPicture_Res.Res_Setting       ' 表示設定
        RadioImage.Text = My.Resources.DialogIoPicture_Res.Res_Image ' ON/OFFを画像で表示する
        RadioColor.Text = My.Resources.DialogIoPicture_Res.Res_Color  'ON/OFFを色で表示する
        Me.Text = My.Resources.DialogIoPicture_Res.Res_Title

        Me.ButtonOffClear.Text = My.Resources.DialogIoPicture_Res.Res_ItemClear
        Me.ButtonOnClear.Text = My.Resources.DialogIoPicture_Res.Res_ItemClear
        Me.CheckEx.Text = My.Resources.DialogIoPicture_Res.Res_ImageONMultiple

        Me.LabelIntroduction1.Text = My.Resources.DialogIoPicture_Res.Res_Introduction1
        Me.LabelIntroduction2.Text = My.Resources.DialogIoPicture_Res.Res_Introduction2

        Me.DataGridView1.Columns(0).HeaderText = My.Resources.DialogIoPicture_Res.Res_DataGridTargetMeasItem
        Me.DataGridView1.Columns(1).HeaderText = My.Resources.DialogIoPicture_Res.Res_DataGridImageFile

        Me.GroupBox1.Text = My.Resources.DialogIoPicture_Res.Res_GroupBox_ChangePriority

        Me.RadioOpeJudge.Text = My.Resources.DialogIoPicture_Res.Res_RadioOpeJudge
        Me.RadioOpeRecognize.Text = My.Resources.DialogIoPicture_Res.Res_RadioOpeRecognize
        Me.RadioOpeConnect.Text = My.Resources.DialogIoPicture_Res.Res_RadioOpeConnect
        Me.LabelOpeJudge.Text = My.Resources.DialogIoPicture_Res.Res_LabelOpeJudge
        Me.LabelOpeRecognize.Text = My.Resources.DialogIoPicture_Res.Res_LabelOpeRecognize
        Me.LabelOpeConnect.Text = My.Resources.DialogIoPicture_Res.Res_LabelOpeConnect
        Me.GroupOpe.Text = My.Resources.DialogIoPicture_Res.Res_GroupOpe
    End Sub
End Class
