' A modeless, single-instance tool window that shows the current sizes of the main window and the
' layout area, and switches the operation mode of every ON/OFF indicator picture in the layout.
' ShowForm creates the one shared instance and shows it, or only changes the owner if the instance
' already exists. The shared Disposed handler clears the instance, so the next ShowForm builds a
' new one. While open, the dialog listens to the main form's ResizeEnd and the layout owner
' control's SizeChanged, and refreshes its four size boxes through DispSize.
Option Strict On

Imports Brilavel.SmartSite
Imports Brilavel.SmartSite.Lib

Public Class DialogLayoutTool
    ''' <summary>
    ''' このダイアログのインスタンス
    ''' </summary>
    Private Shared Instance As DialogLayoutTool
    ''' <summary>
    ''' システムマネージャーへの参照
    ''' </summary>
    Private SysManager As MainObject.ClassSystemManager
    ''' <summary>
    ''' Source of the parts that the ON/OFF apply button walks through. It is kept for the dialog's
    ''' whole lifetime.
    ''' </summary>
    Private LayoutManager As LibLayout.ClassLayoutManager


    ''' <summary>
    ''' ダイアログ表示
    ''' </summary>
    ''' <param name="Owner">所有者</param>
    ''' <param name="SysM">システムマネージャー</param>
    ''' <param name="LayM">レイアウトマネージャー</param>
    ''' <remarks></remarks>
    Public Shared Sub ShowForm(Owner As Form, SysM As MainObject.ClassSystemManager, LayM As LibLayout.ClassLayoutManager)
        ' When the dialog is already open, the SysM and LayM passed to this call are ignored and
        ' the existing managers stay in use.
        If (Not Instance Is Nothing) Then
            'インスタンスがある場合はオーナーを変更するだけ
            Instance.Owner = Owner
            Exit Sub
        End If
        'インスタンス生成
        Instance = New DialogLayoutTool(SysM, LayM)
        'ディスポーズイベントハンドラ追加
        AddHandler Instance.Disposed, AddressOf Instance_Disposed
        'ダイアログ表示
        Instance.Show(Owner)
    End Sub
    ''' <summary>
    ''' ダイアログアンロード時の処理
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Shared Sub Instance_Disposed(sender As Object, e As EventArgs)
        ' Clearing the shared reference makes IsInstance return False and lets the next ShowForm
        ' create a new dialog.
        RemoveHandler Instance.Disposed, AddressOf Instance_Disposed
        Instance = Nothing
    End Sub
    ''' <summary>
    ''' インスタンスが生成されているか
    ''' </summary>
    ''' <returns>True:有 False:無</returns>
    ''' <remarks></remarks>
    Public Shared Function IsInstance() As Boolean
        If (Instance Is Nothing) Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' フォームを閉じる
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub CloseForm()
        'Close処理は非同期なので、ここでのインスタンス存在確認を行う
        If (Instance Is Nothing) Then Exit Sub
        ' The dialog was shown modelessly with Show, so Close also disposes it, which runs
        ' Instance_Disposed and clears Instance.
        Instance.Close()
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New(SysM As MainObject.ClassSystemManager, LayM As LibLayout.ClassLayoutManager)
        ' この呼び出しは Windows フォーム デザイナで必要です。
        AutoScaleModeSetting(Me)
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        DefaultFontSetting(Me)

        'リソース反映
        InitResource()

        ' The managers must be assigned before the handlers are added and before DispSize runs,
        ' because both dereference SysManager.
        SysManager = SysM
        LayoutManager = LayM

        'メインフォームのサイズ変更処理追加
        AddHandler SysManager.GetMainForm().ResizeEnd, AddressOf Target_SizeChanged
        'レイアウトコントロールのサイズ変更処理追加
        AddHandler SysManager.LayoutOwnerControl.SizeChanged, AddressOf Target_SizeChanged

        ' Fills the boxes once at startup, so they show the current sizes before any resize event
        ' arrives.
        DispSize()
    End Sub
    ''' <summary>
    ''' ダイアログ アンロード時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DialogLayoutTool_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        'メインフォームのサイズ変更処理解除
        RemoveHandler SysManager.GetMainForm().ResizeEnd, AddressOf Target_SizeChanged
        'レイアウトコントロールのサイズ変更処理解除
        RemoveHandler SysManager.LayoutOwnerControl.SizeChanged, AddressOf Target_SizeChanged
        ' Runs after both handlers are removed, so no later resize event can reach DispSize with a
        ' cleared SysManager.
        SysManager = Nothing
    End Sub
    ''' <summary>
    ''' サイズ変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Target_SizeChanged(sender As Object, e As System.EventArgs)
        ' Shared by both subscriptions. The main form reports only when a resize drag ends, while
        ' the layout control reports every size change.
        DispSize()
    End Sub
    ''' <summary>
    ''' サイズ表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispSize()
        Dim form = SysManager.GetMainForm()
        Try
            'コントロール値設定
            Me.NumWindowHeight.Value = form.Height
            Me.NumWindowWidth.Value = form.Width
            Me.NumLayoutHeight.Value = SysManager.LayoutOwnerControl.Height
            Me.NumLayoutWidth.Value = SysManager.LayoutOwnerControl.Width
        Catch ex As Exception

        End Try
        form = Nothing
    End Sub
    ''' <summary>
    ''' 閉じるボタン処理
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 全てのON/OFF表示器のモードを変更する
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles ButtonAllOnOffDisplay.Click
        'レイアウトコントロールを取得
        For Each part In LayoutManager.GetAllLayoutParts
            ' Parts of any other type are skipped and keep their current mode.
            If (TypeOf (part) Is LibLayout.ClassIoPicture) Then
                ' The two checked states select the mode. With RadioOpeJudge selected and the
                ' other two clear, both arguments are False.
                CType(part, LibLayout.ClassIoPicture).SetOperationMode(Me.RadioOpeRecognize.Checked, Me.RadioOpeConnect.Checked)
            End If
        Next
        ' Shown after the loop in every case, even when the layout contained no indicator
        ' pictures.
        MsgBox(My.Resources.Res_DialogLayoutTool.Res_Setting)
    End Sub

    ''' <summary>
    ''' リソース反映
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitResource()
        ' All captions come from the resource file rather than the designer, so each language only
        ' needs its own resource strings.
        Me.Text = My.Resources.Res_DialogLayoutTool.Res_TopText
        Me.TabPage1.Text = My.Resources.Res_DialogLayoutTool.Res_Display
        Me.TabPage2.Text = My.Resources.Res_DialogLayoutTool.Res_OnOff
        Me.GroupBox1.Text = My.Resources.Res_DialogLayoutTool.Res_DisplaySize
        Me.Label1.Text = My.Resources.Res_DialogLayoutTool.Res_WindowWidth
        Me.Label2.Text = My.Resources.Res_DialogLayoutTool.Res_WindowHeight
        Me.Label3.Text = My.Resources.Res_DialogLayoutTool.Res_DisplayWidth
        Me.Label4.Text = My.Resources.Res_DialogLayoutTool.Res_DisplayHeight
        Me.Button3.Text = My.Resources.Res_DialogLayoutTool.Res_ButtonSetting
        Me.Label5.Text = My.Resources.Res_DialogLayoutTool.Res_IndicatorInfo
        Me.GroupOpe.Text = My.Resources.Res_DialogLayoutTool.Res_OpeSetting

        Me.RadioOpeJudge.Text = My.Resources.Res_DialogLayoutTool.Res_JudgeText
        Me.LabelOpeJudge.Text = My.Resources.Res_DialogLayoutTool.Res_JudgeInfo
        Me.RadioOpeRecognize.Text = My.Resources.Res_DialogLayoutTool.Res_RecognizeText
        Me.LabelOpeRecognize.Text = My.Resources.Res_DialogLayoutTool.Res_RecognizeInfo
        Me.RadioOpeConnect.Text = My.Resources.Res_DialogLayoutTool.Res_ConnectText
        Me.LabelOpeConnect.Text = My.Resources.Res_DialogLayoutTool.Res_ConnectInfo
        ' Shares its caption resource with Button3 on the display tab.
        Me.ButtonAllOnOffDisplay.Text = My.Resources.Res_DialogLayoutTool.Res_ButtonSetting

        Me.ButtonClose.Text = My.Resources.Res_DialogLayoutTool.Res_ButtonClose
    End Sub

End Class
