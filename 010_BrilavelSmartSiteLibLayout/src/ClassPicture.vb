' Places an image file on a layout and can alternate it with a second image on the refresh timer.
' The constructor takes the file from CreateData on new placement, or from saved PictureItem data
' on load, and draws it through the layout manager. changePicture is the single switch point: it
' clears the box, optionally copies the file, records the path in Tag and draws it.
' RefreshTimerFunc reads Tag to tell which of the two paths is showing and switches to the other.
' ToControlSaveEach persists the four settings that drive this.
Imports Brilavel.SmartSite.MainObject

#If False
〇はじめに
 ImageFileをキャッシュの考え方を廃止

#End If
''' <summary>
''' ピクチャクラス
''' </summary>
Public Class ClassPicture
    Inherits ClassFormControl
    Private pictureBox1 As New PictureBox
    Private _imageFilePath As String ' 表示中のImageFilePath
    ''' <summary>
    ''' Alternate image shown in turn with _imageFilePath while auto-refresh is on.
    ''' </summary>
    Private _changeimageFilePath As String
    Private _autoRefresh As Boolean
    Private _refreshIntervalSec As Integer
    ''' <summary>
    ''' Counts timer ticks down to the next switch; a negative value means the count must be
    ''' reloaded first.
    ''' </summary>
    Private refresh_counter As Integer = 0

    Public Sub New(ByVal CreateData As String, ByVal SaveData As ControlSave, ByVal Pos As Point, ByVal a_Parent As Control, ByVal LayoutManager As ClassLayoutManager)
        MyBase.New(LayoutManager)

        ' PictureBox設定
        With pictureBox1
            .Location = Pos
            .Name = "PictureBox"
            .SizeMode = PictureBoxSizeMode.StretchImage
            If SaveData Is Nothing AndAlso .Image IsNot Nothing Then .Size = .Image.Size
        End With

        ' 親コントロールに追加
        a_Parent.Controls.Add(pictureBox1)

        ' 基本initialization
        Init(pictureBox1, EnumLayoutPartsType.PictureBox, CreateData, SaveData, ClassFormControl.EnumAttribute.AutoSizeEnable Or ClassFormControl.EnumAttribute.DispPartsMenu)

        ' オーナさんデータが残っているのは、バックグラウンド参照のとき
        Dim a_fileName As String
        ' On new placement CreateData is the file path; otherwise the name is read from
        ' pictureBox1.Text after Init.
        If SaveData Is Nothing Then
            ' データが無いときは、新規配置時なので、ファイル名はCreateData
            a_fileName = CreateData ' strFullName
            _imageFilePath = CreateData
            _autoRefresh = False
            _refreshIntervalSec = 0
            _changeimageFilePath = String.Empty
        Else
            ' データがあるのは、ロード時やバックグラウンド参照で位置戻した時のみなので、ファイル名を取得して設定
            a_fileName = pictureBox1.Text
            ' Saved data without a PictureItem gets the same defaults as a new placement, so
            ' auto-refresh starts off.
            If SaveData.PictureItem Is Nothing Then
                _imageFilePath = a_fileName
                _autoRefresh = False
                _refreshIntervalSec = 0
                _changeimageFilePath = String.Empty
            Else
                _imageFilePath = SaveData.PictureItem.ImageFileFullPath
                _autoRefresh = SaveData.PictureItem.AutoRefresh
                _refreshIntervalSec = SaveData.PictureItem.RefreshIntervalSec
                _changeimageFilePath = SaveData.PictureItem.changeImageFileFullPath
            End If
        End If

        ' With auto-refresh on, the full path is drawn directly without copying and recorded in
        ' Tag so the timer can alternate; otherwise the name is drawn without setting Tag.
        If _autoRefresh Then
            LayManager.InitSetupImageFile(_imageFilePath)
            changePicture(_imageFilePath, True)
        Else
            LayManager.InitSetupImageFile(a_fileName)
            DrawImageFile(a_fileName)
        End If

        ' メニュー追加
        Dim menuItemChangePicture As New MenuItem _
            (My.Resources.Res_ClassLayout.Res_ChangePicture, AddressOf ChangePicture_Click)
        ' Indices 0 and 1 place the change and update entries ahead of the existing menu entries.
        Context.MenuItems.Add(0, menuItemChangePicture)

        Dim menuItemUpdatePicture As New MenuItem _
            (My.Resources.Res_ClassLayout.Res_UpdatePicture, AddressOf UpdatePicture_Click)
        Context.MenuItems.Add(1, menuItemUpdatePicture)

        ' ForeColorでセットするので、この設定は無効
        DispMenuFont(False)
        DispMenuForeColor(False)
        ' BackColorでセットするので、この設定は無効
        DispMenuBackColor(False)
        ' ボーダーカラーでセットするので、この設定は無効
        DispMenuColorBar(False)
    End Sub

    ''' <summary>
    ''' Dispose時の処理
    ''' </summary>
    Protected Overrides Sub DisposeFunc()
        ' 画面から消すときは、オブジェクトをDispose
        If pictureBox1.Image IsNot Nothing Then pictureBox1.Image.Dispose()
        pictureBox1.Dispose()
    End Sub

    ''' <summary>
    ''' ピクチャ更新をクリック
    ''' </summary>
    Private Sub UpdatePicture_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' オーナさんのファイルを更新
        If LayManager.ChangeBackGroundImage(pictureBox1.Text, pictureBox1.Location, pictureBox1.Size) Then
            ' 自身の削除
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' 背景写真の指定をクリック
    ''' </summary>
    Private Sub ChangePicture_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' An empty string from the dialog means nothing was chosen, and the current picture stays.
        Dim a_imageFileFullPath As String = ClassLayoutManager.OpenPictureFileDialog()
        If a_imageFileFullPath <> String.Empty Then
            _imageFilePath = a_imageFileFullPath
            changePicture(a_imageFileFullPath)
        End If
    End Sub

    ''' <summary>
    ''' 画像切り替え
    ''' </summary>
    ''' <param name="a_imageFileFullPath">画像ファイルのフルパス</param>
    ''' <param name="a_directDraw">ファイルをコピーせず表示する場合、Trueを指定します。</param>
    Private Sub changePicture(ByVal a_imageFileFullPath As String, Optional ByVal a_directDraw As Boolean = False)
        ' Clears the box first, then copies the file unless drawing directly. Tag records the full
        ' path so that RefreshTimerFunc can compare it against the two configured paths.
        LayManager.DrawImageFile(pictureBox1, Nothing, New Point, New Size, False)
        If Not a_directDraw Then LayManager.CopyImageFile(a_imageFileFullPath)
        pictureBox1.Tag = a_imageFileFullPath
        DrawImageFile(a_imageFileFullPath, a_directDraw)
    End Sub

    ''' <summary>
    ''' 遅延時間の設定をクリック
    ''' </summary>
    Private Sub ConfigAutoRefresh_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Auto-refresh is re-armed only when the dialog returns OK with auto-refresh checked; an
        ' unchecked box changes the flag without resetting the counter.
        Dim dlg As New DialogLayoutPictureSetting(_autoRefresh, _refreshIntervalSec, _changeimageFilePath)
        dlg.ShowDialog()
        If dlg.DialogResult = DialogResult.OK Then
            _autoRefresh = dlg.chkAutoRefresh.Checked
            _refreshIntervalSec = dlg.IntervalSec
            _changeimageFilePath = dlg.TextFile.Text
            If _autoRefresh Then
                changePicture(_changeimageFilePath)
                Me.autoRefreshEnabled = True
            End If
        End If
        dlg.Dispose()
    End Sub

    Private Property autoRefreshEnabled() As Boolean
        Get
            Return _autoRefresh
        End Get
        ' カウンターの調整を行う
        Set(ByVal value As Boolean)
            ' Setting -1 makes the next tick reload the counter rather than switch. For example,
            ' with interval 3 the first switch comes on the fourth tick after enabling, and then
            ' every third tick.
            If value Then
                ' 有効にする際は直ぐにRefreshTimerが呼ばれるようカウンターを0に近づけておきます。
                refresh_counter = -1
            Else
                ' 無効にする際は次回有効になったときに変に気にさせないようカウンターをリセットしておきます。
                refresh_counter = _refreshIntervalSec
            End If
            _autoRefresh = value
        End Set
    End Property

    ''' <summary>
    ''' Refreshタイマーコール処理
    ''' </summary>
    Public Overrides Sub RefreshTimerFunc()
        ' Ticks count down from _refreshIntervalSec and switch when the counter drops below 1. An
        ' interval of 0 or 1 switches on every tick, and a freshly loaded control (counter 0)
        ' switches on its first tick.
        If _autoRefresh Then
            If refresh_counter < 0 Then
                refresh_counter = _refreshIntervalSec
                Return
            End If

            refresh_counter -= 1
            If refresh_counter < 1 Then
                refresh_counter = _refreshIntervalSec ' カウンター再セット

                ' タグに切り替え設定されたファイルパスが登録されている場合、初期設定のイメージに切り替え
                If pictureBox1.Tag IsNot Nothing AndAlso CStr(pictureBox1.Tag) = _changeimageFilePath Then
                    ' Comparing Tag with both paths makes the two images alternate; when both
                    ' paths are equal the first branch always wins and the image path is redrawn
                    ' each cycle.
                    changePicture(_imageFilePath, True)
                ElseIf pictureBox1.Tag IsNot Nothing AndAlso CStr(pictureBox1.Tag) = _imageFilePath Then
                    ' タグに初期設定のイメージが登録されている場合、切り替え設定のイメージに切り替え
                    changePicture(_changeimageFilePath, True)
                Else
                    ' タグ情報がnull, _imageFilePath, _changeimageFilePath以外の場合の処理
                    ' _imageFilePathのイメージに切り替え
                    changePicture(_imageFilePath, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 写真ファイルの描画
    ''' </summary>
    ''' <param name="fileName"></param>
    Private Sub DrawImageFile(ByVal fileName As String, Optional ByVal a_directDraw As Boolean = False)
        ' Text keeps only the file name, or an empty string when nothing loaded; the constructor
        ' reads it back on reload, and UpdatePicture_Click passes it to the layout manager.
        LayManager.DrawImageFile(pictureBox1, fileName, New Point, New Size, a_directDraw)

        ' とりあえず、PictureBoxのTextプロパティにファイル名を保存。使い道があるか？
        If pictureBox1.Image Is Nothing Then
            pictureBox1.Text = String.Empty
        Else
            pictureBox1.Text = IO.Path.GetFileName(fileName)
        End If
    End Sub

    ''' <summary>
    ''' ControlSave作成処理
    ''' </summary>
    ''' <param name="c"></param>
    Protected Overrides Sub ToControlSaveEach(ByVal c As ControlSave)
        ' A fresh PictureItem is written on each save, replacing whatever the ControlSave held.
        c.PictureItem = New PictureItem

        With c.PictureItem
            .AutoRefresh = _autoRefresh ' 自動更新
            .RefreshIntervalSec = _refreshIntervalSec ' 自動更新時間（秒）
            .ImageFileFullPath = _imageFilePath ' ファイルフルパス
            .changeImageFileFullPath = _changeimageFilePath ' 初期表示以外のファイルフルパス
        End With
    End Sub
End Class
